Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCNC100014
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.StepsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.StepsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.StepDescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.StepMessageGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.StepResultGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.InstallSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.StepsLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.InstallLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.StepsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StepsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StepsLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InstallLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Size = New System.Drawing.Size(623, 49)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 49)
        Me.ClientPanel.Size = New System.Drawing.Size(623, 240)
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.StepsGridControl)
        Me.LayoutControl1.Controls.Add(Me.InstallSimpleButton)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(623, 240)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'StepsGridControl
        '
        Me.StepsGridControl.Location = New System.Drawing.Point(12, 12)
        Me.StepsGridControl.MainView = Me.StepsGridView
        Me.StepsGridControl.MenuManager = Me.RibbonControl
        Me.StepsGridControl.Name = "StepsGridControl"
        Me.StepsGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.StepsGridControl.Size = New System.Drawing.Size(599, 180)
        Me.StepsGridControl.TabIndex = 1
        Me.StepsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.StepsGridView})
        '
        'StepsGridView
        '
        Me.StepsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.StepDescriptionGridColumn, Me.StepMessageGridColumn, Me.StepResultGridColumn})
        Me.StepsGridView.GridControl = Me.StepsGridControl
        Me.StepsGridView.Name = "StepsGridView"
        Me.StepsGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.StepsGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.StepsGridView.OptionsBehavior.Editable = False
        Me.StepsGridView.OptionsView.ShowGroupPanel = False
        '
        'StepDescriptionGridColumn
        '
        Me.StepDescriptionGridColumn.Caption = "Paso"
        Me.StepDescriptionGridColumn.FieldName = "StepDescription"
        Me.StepDescriptionGridColumn.Name = "StepDescriptionGridColumn"
        Me.StepDescriptionGridColumn.Visible = True
        Me.StepDescriptionGridColumn.VisibleIndex = 0
        Me.StepDescriptionGridColumn.Width = 250
        '
        'StepMessageGridColumn
        '
        Me.StepMessageGridColumn.Caption = "Mensaje"
        Me.StepMessageGridColumn.FieldName = "StepMessage"
        Me.StepMessageGridColumn.Name = "StepMessageGridColumn"
        Me.StepMessageGridColumn.Visible = True
        Me.StepMessageGridColumn.VisibleIndex = 1
        Me.StepMessageGridColumn.Width = 250
        '
        'StepResultGridColumn
        '
        Me.StepResultGridColumn.Caption = "Correcto"
        Me.StepResultGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.StepResultGridColumn.FieldName = "StepResult"
        Me.StepResultGridColumn.Name = "StepResultGridColumn"
        Me.StepResultGridColumn.Visible = True
        Me.StepResultGridColumn.VisibleIndex = 2
        Me.StepResultGridColumn.Width = 80
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.DisplayValueChecked = "Si"
        Me.RepositoryItemCheckEdit1.DisplayValueGrayed = "Pendiente"
        Me.RepositoryItemCheckEdit1.DisplayValueUnchecked = "No"
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'InstallSimpleButton
        '
        Me.InstallSimpleButton.Location = New System.Drawing.Point(12, 196)
        Me.InstallSimpleButton.Name = "InstallSimpleButton"
        Me.InstallSimpleButton.Size = New System.Drawing.Size(599, 22)
        Me.InstallSimpleButton.StyleController = Me.LayoutControl1
        Me.InstallSimpleButton.TabIndex = 2
        Me.InstallSimpleButton.Text = "Instalar Programas Prefabricados"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.StepsLayoutControlItem, Me.InstallLayoutControlItem})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(623, 240)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'StepsLayoutControlItem
        '
        Me.StepsLayoutControlItem.Control = Me.StepsGridControl
        Me.StepsLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.StepsLayoutControlItem.Name = "StepsLayoutControlItem"
        Me.StepsLayoutControlItem.Size = New System.Drawing.Size(603, 184)
        Me.StepsLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.StepsLayoutControlItem.TextVisible = False
        '
        'InstallLayoutControlItem
        '
        Me.InstallLayoutControlItem.Control = Me.InstallSimpleButton
        Me.InstallLayoutControlItem.Location = New System.Drawing.Point(0, 184)
        Me.InstallLayoutControlItem.Name = "InstallLayoutControlItem"
        Me.InstallLayoutControlItem.Size = New System.Drawing.Size(603, 36)
        Me.InstallLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.InstallLayoutControlItem.TextVisible = False
        '
        'xCNC100014
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(623, 320)
        Me.Name = "xCNC100014"
        Me.Text = "PROGRAMAS PREFABRICADOS"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.StepsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StepsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StepsLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InstallLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents StepsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents StepsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents StepDescriptionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents StepMessageGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents StepResultGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents InstallSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents StepsLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents InstallLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
End Class
End Namespace
