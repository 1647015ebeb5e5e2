Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Namespace ABCP.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xPWC180011
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HeaderPanelControl = New DevExpress.XtraEditors.PanelControl()
        Me.UserLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.GroupsLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.PermissionsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.PermissionsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CodeGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DirectGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.AdminGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.AccessGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeaderPanelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderPanelControl.SuspendLayout()
        CType(Me.PermissionsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermissionsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.MaxItemId = 9
        Me.RibbonControl.Size = New System.Drawing.Size(780, 50)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.PermissionsGridControl)
        Me.ClientPanel.Controls.Add(Me.HeaderPanelControl)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 50)
        Me.ClientPanel.Size = New System.Drawing.Size(780, 420)
        '
        'HeaderPanelControl
        '
        Me.HeaderPanelControl.Controls.Add(Me.UserLabelControl)
        Me.HeaderPanelControl.Controls.Add(Me.GroupsLabelControl)
        Me.HeaderPanelControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanelControl.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanelControl.Name = "HeaderPanelControl"
        Me.HeaderPanelControl.Size = New System.Drawing.Size(780, 52)
        Me.HeaderPanelControl.TabIndex = 0
        '
        'UserLabelControl
        '
        Me.UserLabelControl.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.UserLabelControl.Appearance.Options.UseFont = True
        Me.UserLabelControl.Location = New System.Drawing.Point(12, 9)
        Me.UserLabelControl.Name = "UserLabelControl"
        Me.UserLabelControl.Size = New System.Drawing.Size(700, 13)
        Me.UserLabelControl.TabIndex = 0
        Me.UserLabelControl.Text = "Usuario:"
        '
        'GroupsLabelControl
        '
        Me.GroupsLabelControl.Location = New System.Drawing.Point(12, 30)
        Me.GroupsLabelControl.Name = "GroupsLabelControl"
        Me.GroupsLabelControl.Size = New System.Drawing.Size(700, 13)
        Me.GroupsLabelControl.TabIndex = 1
        Me.GroupsLabelControl.Text = "Grupos:"
        '
        'PermissionsGridControl
        '
        Me.PermissionsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PermissionsGridControl.Location = New System.Drawing.Point(0, 52)
        Me.PermissionsGridControl.MainView = Me.PermissionsGridView
        Me.PermissionsGridControl.MenuManager = Me.RibbonControl
        Me.PermissionsGridControl.Name = "PermissionsGridControl"
        Me.PermissionsGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.PermissionsGridControl.Size = New System.Drawing.Size(780, 368)
        Me.PermissionsGridControl.TabIndex = 1
        Me.PermissionsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.PermissionsGridView})
        '
        'PermissionsGridView
        '
        Me.PermissionsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CodeGridColumn, Me.ProjectNameGridColumn, Me.DirectGridColumn, Me.GroupGridColumn, Me.AdminGridColumn, Me.AccessGridColumn})
        Me.PermissionsGridView.GridControl = Me.PermissionsGridControl
        Me.PermissionsGridView.Name = "PermissionsGridView"
        Me.PermissionsGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.PermissionsGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.PermissionsGridView.OptionsBehavior.Editable = False
        Me.PermissionsGridView.OptionsBehavior.ReadOnly = True
        Me.PermissionsGridView.OptionsView.ShowGroupPanel = False
        Me.PermissionsGridView.OptionsView.ShowViewCaption = True
        Me.PermissionsGridView.ViewCaption = "Permisos por proyecto"
        '
        'CodeGridColumn
        '
        Me.CodeGridColumn.Caption = "Clave"
        Me.CodeGridColumn.FieldName = "ProjectKey"
        Me.CodeGridColumn.Name = "CodeGridColumn"
        Me.CodeGridColumn.Visible = True
        Me.CodeGridColumn.VisibleIndex = 0
        Me.CodeGridColumn.Width = 100
        '
        'ProjectNameGridColumn
        '
        Me.ProjectNameGridColumn.Caption = "Nombre del proyecto"
        Me.ProjectNameGridColumn.FieldName = "ConfigurationName"
        Me.ProjectNameGridColumn.Name = "ProjectNameGridColumn"
        Me.ProjectNameGridColumn.Visible = True
        Me.ProjectNameGridColumn.VisibleIndex = 1
        Me.ProjectNameGridColumn.Width = 250
        '
        'DirectGridColumn
        '
        Me.DirectGridColumn.Caption = "Permiso del usuario"
        Me.DirectGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.DirectGridColumn.FieldName = "Direct"
        Me.DirectGridColumn.Name = "DirectGridColumn"
        Me.DirectGridColumn.Visible = True
        Me.DirectGridColumn.VisibleIndex = 2
        '
        'GroupGridColumn
        '
        Me.GroupGridColumn.Caption = "Permiso por grupo"
        Me.GroupGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GroupGridColumn.FieldName = "ByGroup"
        Me.GroupGridColumn.Name = "GroupGridColumn"
        Me.GroupGridColumn.Visible = True
        Me.GroupGridColumn.VisibleIndex = 3
        '
        'AdminGridColumn
        '
        Me.AdminGridColumn.Caption = "Administrador"
        Me.AdminGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.AdminGridColumn.FieldName = "Admin"
        Me.AdminGridColumn.Name = "AdminGridColumn"
        Me.AdminGridColumn.Visible = True
        Me.AdminGridColumn.VisibleIndex = 4
        '
        'AccessGridColumn
        '
        Me.AccessGridColumn.Caption = "Acceso"
        Me.AccessGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.AccessGridColumn.FieldName = "Access"
        Me.AccessGridColumn.Name = "AccessGridColumn"
        Me.AccessGridColumn.Visible = True
        Me.AccessGridColumn.VisibleIndex = 5
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'xPWC180011
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 500)
        Me.DescripcionFormulario = "Resumen de los permisos de un usuario en los proyectos"
        Me.Name = "xPWC180011"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RESUMEN DE PERMISOS"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeaderPanelControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderPanelControl.ResumeLayout(False)
        Me.HeaderPanelControl.PerformLayout()
        CType(Me.PermissionsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermissionsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HeaderPanelControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents UserLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupsLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PermissionsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents PermissionsGridView As GridView
    Friend WithEvents CodeGridColumn As GridColumn
    Friend WithEvents ProjectNameGridColumn As GridColumn
    Friend WithEvents DirectGridColumn As GridColumn
    Friend WithEvents GroupGridColumn As GridColumn
    Friend WithEvents AdminGridColumn As GridColumn
    Friend WithEvents AccessGridColumn As GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

End Class
End Namespace
