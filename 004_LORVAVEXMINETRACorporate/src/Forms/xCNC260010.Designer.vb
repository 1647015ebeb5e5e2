Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCNC260010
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
        Me.ProjectsLookUpEdit = New DevExpress.XtraEditors.LookUpEdit()
        Me.PasswordBackupButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.EstuderBackupButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.EbookBackupButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.RestoreSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ProjectLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PasswordBackupLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EstuderBackupLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EbookBackupLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.RestoreLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ProjectsLookUpEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordBackupButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EstuderBackupButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EbookBackupButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordBackupLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EstuderBackupLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EbookBackupLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RestoreLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Size = New System.Drawing.Size(523, 49)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 49)
        Me.ClientPanel.Size = New System.Drawing.Size(523, 160)
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ProjectsLookUpEdit)
        Me.LayoutControl1.Controls.Add(Me.PasswordBackupButtonEdit)
        Me.LayoutControl1.Controls.Add(Me.EstuderBackupButtonEdit)
        Me.LayoutControl1.Controls.Add(Me.EbookBackupButtonEdit)
        Me.LayoutControl1.Controls.Add(Me.RestoreSimpleButton)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(523, 160)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ProjectsLookUpEdit
        '
        Me.ProjectsLookUpEdit.Location = New System.Drawing.Point(130, 12)
        Me.ProjectsLookUpEdit.MenuManager = Me.RibbonControl
        Me.ProjectsLookUpEdit.Name = "ProjectsLookUpEdit"
        Me.ProjectsLookUpEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ProjectsLookUpEdit.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ConfigurationName", "Proyecto")})
        Me.ProjectsLookUpEdit.Size = New System.Drawing.Size(381, 20)
        Me.ProjectsLookUpEdit.StyleController = Me.LayoutControl1
        Me.ProjectsLookUpEdit.TabIndex = 1
        '
        'PasswordBackupButtonEdit
        '
        Me.PasswordBackupButtonEdit.Location = New System.Drawing.Point(130, 36)
        Me.PasswordBackupButtonEdit.MenuManager = Me.RibbonControl
        Me.PasswordBackupButtonEdit.Name = "PasswordBackupButtonEdit"
        Me.PasswordBackupButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.PasswordBackupButtonEdit.Size = New System.Drawing.Size(381, 20)
        Me.PasswordBackupButtonEdit.StyleController = Me.LayoutControl1
        Me.PasswordBackupButtonEdit.TabIndex = 2
        '
        'EstuderBackupButtonEdit
        '
        Me.EstuderBackupButtonEdit.Location = New System.Drawing.Point(130, 60)
        Me.EstuderBackupButtonEdit.MenuManager = Me.RibbonControl
        Me.EstuderBackupButtonEdit.Name = "EstuderBackupButtonEdit"
        Me.EstuderBackupButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.EstuderBackupButtonEdit.Size = New System.Drawing.Size(381, 20)
        Me.EstuderBackupButtonEdit.StyleController = Me.LayoutControl1
        Me.EstuderBackupButtonEdit.TabIndex = 3
        '
        'EbookBackupButtonEdit
        '
        Me.EbookBackupButtonEdit.Location = New System.Drawing.Point(130, 84)
        Me.EbookBackupButtonEdit.MenuManager = Me.RibbonControl
        Me.EbookBackupButtonEdit.Name = "EbookBackupButtonEdit"
        Me.EbookBackupButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.EbookBackupButtonEdit.Size = New System.Drawing.Size(381, 20)
        Me.EbookBackupButtonEdit.StyleController = Me.LayoutControl1
        Me.EbookBackupButtonEdit.TabIndex = 4
        '
        'RestoreSimpleButton
        '
        Me.RestoreSimpleButton.Location = New System.Drawing.Point(12, 108)
        Me.RestoreSimpleButton.Name = "RestoreSimpleButton"
        Me.RestoreSimpleButton.Size = New System.Drawing.Size(499, 22)
        Me.RestoreSimpleButton.StyleController = Me.LayoutControl1
        Me.RestoreSimpleButton.TabIndex = 5
        Me.RestoreSimpleButton.Text = "Restaurar Proyecto"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.ProjectLayoutControlItem, Me.PasswordBackupLayoutControlItem, Me.EstuderBackupLayoutControlItem, Me.EbookBackupLayoutControlItem, Me.RestoreLayoutControlItem})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(523, 160)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'ProjectLayoutControlItem
        '
        Me.ProjectLayoutControlItem.Control = Me.ProjectsLookUpEdit
        Me.ProjectLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.ProjectLayoutControlItem.Name = "ProjectLayoutControlItem"
        Me.ProjectLayoutControlItem.Size = New System.Drawing.Size(503, 24)
        Me.ProjectLayoutControlItem.Text = "Proyecto:"
        Me.ProjectLayoutControlItem.TextSize = New System.Drawing.Size(114, 13)
        '
        'PasswordBackupLayoutControlItem
        '
        Me.PasswordBackupLayoutControlItem.Control = Me.PasswordBackupButtonEdit
        Me.PasswordBackupLayoutControlItem.Location = New System.Drawing.Point(0, 24)
        Me.PasswordBackupLayoutControlItem.Name = "PasswordBackupLayoutControlItem"
        Me.PasswordBackupLayoutControlItem.Size = New System.Drawing.Size(503, 24)
        Me.PasswordBackupLayoutControlItem.Text = "Respaldo [Password]:"
        Me.PasswordBackupLayoutControlItem.TextSize = New System.Drawing.Size(114, 13)
        '
        'EstuderBackupLayoutControlItem
        '
        Me.EstuderBackupLayoutControlItem.Control = Me.EstuderBackupButtonEdit
        Me.EstuderBackupLayoutControlItem.Location = New System.Drawing.Point(0, 48)
        Me.EstuderBackupLayoutControlItem.Name = "EstuderBackupLayoutControlItem"
        Me.EstuderBackupLayoutControlItem.Size = New System.Drawing.Size(503, 24)
        Me.EstuderBackupLayoutControlItem.Text = "Respaldo [Estuder]:"
        Me.EstuderBackupLayoutControlItem.TextSize = New System.Drawing.Size(114, 13)
        '
        'EbookBackupLayoutControlItem
        '
        Me.EbookBackupLayoutControlItem.Control = Me.EbookBackupButtonEdit
        Me.EbookBackupLayoutControlItem.Location = New System.Drawing.Point(0, 72)
        Me.EbookBackupLayoutControlItem.Name = "EbookBackupLayoutControlItem"
        Me.EbookBackupLayoutControlItem.Size = New System.Drawing.Size(503, 24)
        Me.EbookBackupLayoutControlItem.Text = "Respaldo [Ebook]:"
        Me.EbookBackupLayoutControlItem.TextSize = New System.Drawing.Size(114, 13)
        '
        'RestoreLayoutControlItem
        '
        Me.RestoreLayoutControlItem.Control = Me.RestoreSimpleButton
        Me.RestoreLayoutControlItem.Location = New System.Drawing.Point(0, 96)
        Me.RestoreLayoutControlItem.Name = "RestoreLayoutControlItem"
        Me.RestoreLayoutControlItem.Size = New System.Drawing.Size(503, 44)
        Me.RestoreLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.RestoreLayoutControlItem.TextVisible = False
        '
        'xCNC260010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(523, 240)
        Me.Name = "xCNC260010"
        Me.Text = "RESTAURACION DE PROYECTO DE MINETRA"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ProjectsLookUpEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordBackupButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EstuderBackupButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EbookBackupButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordBackupLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EstuderBackupLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EbookBackupLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RestoreLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ProjectsLookUpEdit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents PasswordBackupButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents EstuderBackupButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents EbookBackupButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents RestoreSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ProjectLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PasswordBackupLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EstuderBackupLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EbookBackupLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RestoreLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
End Class
End Namespace
