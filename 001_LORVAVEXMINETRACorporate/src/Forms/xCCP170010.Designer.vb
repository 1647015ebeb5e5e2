Imports DevExpress.XtraBars.Ribbon

Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCP170010
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP170010))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.DataGridControl = New DevExpress.XtraGrid.GridControl()
        Me.DataGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LicenseGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ExpirationDateGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.VersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LicenseStatusGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.StatusImageCollection = New DevExpress.Utils.ImageCollection()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.DataGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Size = New System.Drawing.Size(790, 49)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 49)
        Me.ClientPanel.Size = New System.Drawing.Size(790, 370)
        '
        'GeneralSmallImageCollection
        '
        Me.GeneralSmallImageCollection.ImageStream = CType(resources.GetObject("GeneralSmallImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.GeneralSmallImageCollection.Images.SetKeyName(0, "exit_24_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(1, "user_32.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(2, "win_32_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(3, "Help.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(4, "1412975925_Revert.png")
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.DataGridControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(790, 370)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'DataGridControl
        '
        Me.DataGridControl.Location = New System.Drawing.Point(12, 12)
        Me.DataGridControl.MainView = Me.DataGridView
        Me.DataGridControl.MenuManager = Me.RibbonControl
        Me.DataGridControl.Name = "DataGridControl"
        Me.DataGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemImageComboBox1})
        Me.DataGridControl.Size = New System.Drawing.Size(766, 346)
        Me.DataGridControl.TabIndex = 5
        Me.DataGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DataGridView})
        '
        'DataGridView
        '
        Me.DataGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.LicenseGridColumn, Me.ExpirationDateGridColumn, Me.ProjectGridColumn, Me.ProductGridColumn, Me.VersionGridColumn, Me.LicenseStatusGridColumn})
        Me.DataGridView.GridControl = Me.DataGridControl
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.DataGridView.OptionsBehavior.Editable = False
        Me.DataGridView.OptionsBehavior.ReadOnly = True
        Me.DataGridView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.DataGridView.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.DataGridView.OptionsView.ShowViewCaption = True
        Me.DataGridView.ViewCaption = "Licencias"
        '
        'LicenseGridColumn
        '
        Me.LicenseGridColumn.Caption = "Licencia"
        Me.LicenseGridColumn.FieldName = "PRODUCTLICENSE"
        Me.LicenseGridColumn.Name = "LicenseGridColumn"
        Me.LicenseGridColumn.Visible = True
        Me.LicenseGridColumn.VisibleIndex = 0
        '
        'ExpirationDateGridColumn
        '
        Me.ExpirationDateGridColumn.Caption = "Fecha de expiración"
        Me.ExpirationDateGridColumn.FieldName = "EXPIRATIONDATE"
        Me.ExpirationDateGridColumn.Name = "ExpirationDateGridColumn"
        Me.ExpirationDateGridColumn.Visible = True
        Me.ExpirationDateGridColumn.VisibleIndex = 1
        '
        'ProjectGridColumn
        '
        Me.ProjectGridColumn.Caption = "Proyecto"
        Me.ProjectGridColumn.FieldName = "PROJECTFULLNAME"
        Me.ProjectGridColumn.Name = "ProjectGridColumn"
        Me.ProjectGridColumn.Visible = True
        Me.ProjectGridColumn.VisibleIndex = 2
        '
        'ProductGridColumn
        '
        Me.ProductGridColumn.Caption = "Producto"
        Me.ProductGridColumn.FieldName = "PROGRAMCODE"
        Me.ProductGridColumn.Name = "ProductGridColumn"
        Me.ProductGridColumn.Visible = True
        Me.ProductGridColumn.VisibleIndex = 3
        '
        'VersionGridColumn
        '
        Me.VersionGridColumn.Caption = "Versión del producto"
        Me.VersionGridColumn.FieldName = "VERSION"
        Me.VersionGridColumn.Name = "VersionGridColumn"
        Me.VersionGridColumn.Visible = True
        Me.VersionGridColumn.VisibleIndex = 4
        '
        'LicenseStatusGridColumn
        '
        Me.LicenseStatusGridColumn.Caption = "Estatus de licencia"
        Me.LicenseStatusGridColumn.ColumnEdit = Me.RepositoryItemImageComboBox1
        Me.LicenseStatusGridColumn.FieldName = "LICENSESTATUS"
        Me.LicenseStatusGridColumn.Name = "LicenseStatusGridColumn"
        Me.LicenseStatusGridColumn.Visible = True
        Me.LicenseStatusGridColumn.VisibleIndex = 5
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Desconocido", 0, 0), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Vigente", 1, 1), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Cerca de expirar", 2, 2), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Expirado", 3, 3)})
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        Me.RepositoryItemImageComboBox1.SmallImages = Me.StatusImageCollection
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
        Me.RepositoryItemCheckEdit1.DisplayValueChecked = "Si"
        Me.RepositoryItemCheckEdit1.DisplayValueGrayed = "Sin definir"
        Me.RepositoryItemCheckEdit1.DisplayValueUnchecked = "No"
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageGrayed = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageGrayed"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(790, 370)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.DataGridControl
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(770, 350)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'StatusImageCollection
        '
        Me.StatusImageCollection.ImageStream = CType(resources.GetObject("StatusImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.StatusImageCollection.Images.SetKeyName(0, "Desconocido")
        Me.StatusImageCollection.InsertImage(My.Resources.Resources.accept_16px, "Vigente", GetType(My.Resources.Resources), 1, "accept_16px")
        Me.StatusImageCollection.Images.SetKeyName(1, "Vigente")
        Me.StatusImageCollection.InsertImage(My.Resources.Resources.info_16px, "CercaDeExpirar", GetType(My.Resources.Resources), 2, "info_16px")
        Me.StatusImageCollection.Images.SetKeyName(2, "CercaDeExpirar")
        Me.StatusImageCollection.InsertImage(My.Resources.Resources.error_16px, "Expirado", GetType(My.Resources.Resources), 3, "error_16px")
        Me.StatusImageCollection.Images.SetKeyName(3, "Expirado")
        '
        'xCCP170010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 450)
        Me.Name = "xCCP170010"
        Me.Text = "Licencias"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.DataGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents DataGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents DataGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LicenseGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ExpirationDateGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents VersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LicenseStatusGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Private WithEvents StatusImageCollection As DevExpress.Utils.ImageCollection
End Class
End Namespace
