Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Namespace ABCP.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xPWC320010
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
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GroupsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupDescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PrincipalRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.PrincipalRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.AcceptBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeaderPanelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderPanelControl.SuspendLayout()
        CType(Me.GroupsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.AcceptBarButtonItem})
        Me.RibbonControl.MaxItemId = 10
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.PrincipalRibbonPage})
        Me.RibbonControl.Size = New System.Drawing.Size(560, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.GroupsGridControl)
        Me.ClientPanel.Controls.Add(Me.HeaderPanelControl)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(560, 320)
        '
        'HeaderPanelControl
        '
        Me.HeaderPanelControl.Controls.Add(Me.LabelControl1)
        Me.HeaderPanelControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanelControl.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanelControl.Name = "HeaderPanelControl"
        Me.HeaderPanelControl.Size = New System.Drawing.Size(560, 37)
        Me.HeaderPanelControl.TabIndex = 0
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(12, 11)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(300, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Marque los grupos a los que pertenece el usuario"
        '
        'GroupsGridControl
        '
        Me.GroupsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupsGridControl.Location = New System.Drawing.Point(0, 37)
        Me.GroupsGridControl.MainView = Me.GroupsGridView
        Me.GroupsGridControl.MenuManager = Me.RibbonControl
        Me.GroupsGridControl.Name = "GroupsGridControl"
        Me.GroupsGridControl.Size = New System.Drawing.Size(560, 283)
        Me.GroupsGridControl.TabIndex = 1
        Me.GroupsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GroupsGridView})
        '
        'GroupsGridView
        '
        Me.GroupsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IdGridColumn, Me.GroupNameGridColumn, Me.GroupDescriptionGridColumn})
        Me.GroupsGridView.GridControl = Me.GroupsGridControl
        Me.GroupsGridView.Name = "GroupsGridView"
        Me.GroupsGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GroupsGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GroupsGridView.OptionsCustomization.AllowGroup = False
        Me.GroupsGridView.OptionsSelection.CheckBoxSelectorField = "Select"
        Me.GroupsGridView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GroupsGridView.OptionsSelection.MultiSelect = True
        Me.GroupsGridView.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.GroupsGridView.OptionsView.ShowGroupPanel = False
        Me.GroupsGridView.OptionsView.ShowViewCaption = True
        Me.GroupsGridView.ViewCaption = "Grupos"
        '
        'IdGridColumn
        '
        Me.IdGridColumn.Caption = "Id"
        Me.IdGridColumn.FieldName = "ID"
        Me.IdGridColumn.Name = "IdGridColumn"
        Me.IdGridColumn.OptionsColumn.AllowEdit = False
        Me.IdGridColumn.OptionsColumn.ReadOnly = True
        '
        'GroupNameGridColumn
        '
        Me.GroupNameGridColumn.Caption = "Grupo"
        Me.GroupNameGridColumn.FieldName = "GROUP_NAME"
        Me.GroupNameGridColumn.Name = "GroupNameGridColumn"
        Me.GroupNameGridColumn.OptionsColumn.AllowEdit = False
        Me.GroupNameGridColumn.OptionsColumn.ReadOnly = True
        Me.GroupNameGridColumn.Visible = True
        Me.GroupNameGridColumn.VisibleIndex = 1
        Me.GroupNameGridColumn.Width = 150
        '
        'GroupDescriptionGridColumn
        '
        Me.GroupDescriptionGridColumn.Caption = "Descripción"
        Me.GroupDescriptionGridColumn.FieldName = "GROUP_DESCRIPTION"
        Me.GroupDescriptionGridColumn.Name = "GroupDescriptionGridColumn"
        Me.GroupDescriptionGridColumn.OptionsColumn.AllowEdit = False
        Me.GroupDescriptionGridColumn.OptionsColumn.ReadOnly = True
        Me.GroupDescriptionGridColumn.Visible = True
        Me.GroupDescriptionGridColumn.VisibleIndex = 2
        Me.GroupDescriptionGridColumn.Width = 300
        '
        'PrincipalRibbonPage
        '
        Me.PrincipalRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.PrincipalRibbonPageGroup})
        Me.PrincipalRibbonPage.Name = "PrincipalRibbonPage"
        Me.PrincipalRibbonPage.Text = "Principal"
        '
        'PrincipalRibbonPageGroup
        '
        Me.PrincipalRibbonPageGroup.ItemLinks.Add(Me.AcceptBarButtonItem)
        Me.PrincipalRibbonPageGroup.Name = "PrincipalRibbonPageGroup"
        Me.PrincipalRibbonPageGroup.Text = "Principal"
        '
        'AcceptBarButtonItem
        '
        Me.AcceptBarButtonItem.Caption = "Aceptar"
        Me.AcceptBarButtonItem.Id = 9
        Me.AcceptBarButtonItem.Name = "AcceptBarButtonItem"
        '
        'xPWC320010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 480)
        Me.DescripcionFormulario = "Selección de varios grupos para un usuario"
        Me.Name = "xPWC320010"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GRUPOS DEL USUARIO"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeaderPanelControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderPanelControl.ResumeLayout(False)
        Me.HeaderPanelControl.PerformLayout()
        CType(Me.GroupsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HeaderPanelControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GroupsGridView As GridView
    Friend WithEvents IdGridColumn As GridColumn
    Friend WithEvents GroupNameGridColumn As GridColumn
    Friend WithEvents GroupDescriptionGridColumn As GridColumn
    Friend WithEvents PrincipalRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents PrincipalRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents AcceptBarButtonItem As DevExpress.XtraBars.BarButtonItem

End Class
End Namespace
