Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class xCCP250010
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP250010))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.ProductsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ProductNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductExpirationGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductNewVersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductStatusGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.StatusImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ProductVersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.ProjectsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ProjectGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectKeyGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectVersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectStatusGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.UpdateProductsWizardControl = New DevExpress.XtraWizard.WizardControl()
        Me.MessageLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.ProductDownloadWizardPage = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ProcessGridControl = New DevExpress.XtraGrid.GridControl()
        Me.ProcessGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.StepIndicatorGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.TareaGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EstatusGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.ProcesoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemProgressBar2 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.MensajeGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.VersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NombreLargoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.CompletionWizardPage1 = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.UpdateProductsWizardPage = New DevExpress.XtraWizard.WizardPage()
        Me.UpdateGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemPictureEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemProgressBar3 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectIdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.UpdateResultWizardPage = New DevExpress.XtraWizard.WizardPage()
        Me.RequerimientosWizardPage = New DevExpress.XtraWizard.WizardPage()
        Me.VerifyGridControl = New DevExpress.XtraGrid.GridControl()
        Me.VerifyGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.NoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RequerimientoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.StatusGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemPictureEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.ComentarioGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.KeepDownloadedFileCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProductsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpdateProductsWizardControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UpdateProductsWizardControl.SuspendLayout()
        Me.ProductDownloadWizardPage.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ProcessGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProcessGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UpdateProductsWizardPage.SuspendLayout()
        CType(Me.UpdateGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UpdateResultWizardPage.SuspendLayout()
        Me.RequerimientosWizardPage.SuspendLayout()
        CType(Me.VerifyGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VerifyGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KeepDownloadedFileCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Size = New System.Drawing.Size(800, 49)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.UpdateProductsWizardControl)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 49)
        Me.ClientPanel.Size = New System.Drawing.Size(800, 470)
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
        'ProductsGridView
        '
        Me.ProductsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ProductNameGridColumn, Me.ProductExpirationGridColumn, Me.ProductNewVersionGridColumn, Me.ProductStatusGridColumn, Me.ProductVersionGridColumn})
        Me.ProductsGridView.GridControl = Me.ProjectsGridControl
        Me.ProductsGridView.Name = "ProductsGridView"
        Me.ProductsGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.ProductsGridView.OptionsBehavior.Editable = False
        Me.ProductsGridView.OptionsView.ShowGroupPanel = False
        '
        'ProductNameGridColumn
        '
        Me.ProductNameGridColumn.Caption = "Producto"
        Me.ProductNameGridColumn.FieldName = "Name"
        Me.ProductNameGridColumn.Name = "ProductNameGridColumn"
        Me.ProductNameGridColumn.Visible = True
        Me.ProductNameGridColumn.VisibleIndex = 0
        Me.ProductNameGridColumn.Width = 150
        '
        'ProductExpirationGridColumn
        '
        Me.ProductExpirationGridColumn.Caption = "Expiración"
        Me.ProductExpirationGridColumn.FieldName = "ExpirationDate"
        Me.ProductExpirationGridColumn.Name = "ProductExpirationGridColumn"
        Me.ProductExpirationGridColumn.Visible = True
        Me.ProductExpirationGridColumn.VisibleIndex = 1
        Me.ProductExpirationGridColumn.Width = 150
        '
        'ProductNewVersionGridColumn
        '
        Me.ProductNewVersionGridColumn.Caption = "Versión Nueva"
        Me.ProductNewVersionGridColumn.FieldName = "NewVersion"
        Me.ProductNewVersionGridColumn.Name = "ProductNewVersionGridColumn"
        Me.ProductNewVersionGridColumn.Visible = True
        Me.ProductNewVersionGridColumn.VisibleIndex = 3
        Me.ProductNewVersionGridColumn.Width = 150
        '
        'ProductStatusGridColumn
        '
        Me.ProductStatusGridColumn.Caption = "Estado"
        Me.ProductStatusGridColumn.ColumnEdit = Me.RepositoryItemImageComboBox1
        Me.ProductStatusGridColumn.FieldName = "UpdateCompleted"
        Me.ProductStatusGridColumn.ImageOptions.Alignment = System.Drawing.StringAlignment.Center
        Me.ProductStatusGridColumn.Name = "ProductStatusGridColumn"
        Me.ProductStatusGridColumn.UnboundType = DevExpress.Data.UnboundColumnType.[Integer]
        Me.ProductStatusGridColumn.Visible = True
        Me.ProductStatusGridColumn.VisibleIndex = 4
        Me.ProductStatusGridColumn.Width = 150
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.GlyphAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 0, 0), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 1, 1), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 2, 2), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 3, 3)})
        Me.RepositoryItemImageComboBox1.LargeImages = Me.StatusImageCollection
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        Me.RepositoryItemImageComboBox1.SmallImages = Me.StatusImageCollection
        '
        'StatusImageCollection
        '
        Me.StatusImageCollection.ImageStream = CType(resources.GetObject("StatusImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.StatusImageCollection.Images.SetKeyName(0, "if_None.png")
        Me.StatusImageCollection.Images.SetKeyName(1, "if_Wait.png")
        Me.StatusImageCollection.Images.SetKeyName(2, "if_Chek.png")
        Me.StatusImageCollection.Images.SetKeyName(3, "if_Error.png")
        '
        'ProductVersionGridColumn
        '
        Me.ProductVersionGridColumn.Caption = "Versión Anterior"
        Me.ProductVersionGridColumn.FieldName = "Version"
        Me.ProductVersionGridColumn.Name = "ProductVersionGridColumn"
        Me.ProductVersionGridColumn.Visible = True
        Me.ProductVersionGridColumn.VisibleIndex = 2
        Me.ProductVersionGridColumn.Width = 150
        '
        'ProjectsGridControl
        '
        Me.ProjectsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        GridLevelNode1.LevelTemplate = Me.ProductsGridView
        GridLevelNode1.RelationName = "ProductsListInfo"
        Me.ProjectsGridControl.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.ProjectsGridControl.Location = New System.Drawing.Point(0, 0)
        Me.ProjectsGridControl.MainView = Me.ProjectsGridView
        Me.ProjectsGridControl.MenuManager = Me.RibbonControl
        Me.ProjectsGridControl.Name = "ProjectsGridControl"
        Me.ProjectsGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemImageComboBox1})
        Me.ProjectsGridControl.Size = New System.Drawing.Size(768, 325)
        Me.ProjectsGridControl.TabIndex = 0
        Me.ProjectsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ProjectsGridView, Me.ProductsGridView})
        '
        'ProjectsGridView
        '
        Me.ProjectsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ProjectGridColumn, Me.ProjectKeyGridColumn, Me.ProjectVersionGridColumn, Me.ProjectStatusGridColumn})
        Me.ProjectsGridView.GridControl = Me.ProjectsGridControl
        Me.ProjectsGridView.GroupCount = 1
        Me.ProjectsGridView.Name = "ProjectsGridView"
        Me.ProjectsGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.ProjectsGridView.OptionsBehavior.Editable = False
        Me.ProjectsGridView.OptionsView.ShowGroupPanel = False
        Me.ProjectsGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.ProjectGridColumn, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'ProjectGridColumn
        '
        Me.ProjectGridColumn.Caption = "Proyecto"
        Me.ProjectGridColumn.FieldName = "ConfigurationName"
        Me.ProjectGridColumn.Name = "ProjectGridColumn"
        Me.ProjectGridColumn.Visible = True
        Me.ProjectGridColumn.VisibleIndex = 0
        '
        'ProjectKeyGridColumn
        '
        Me.ProjectKeyGridColumn.Caption = "Clave"
        Me.ProjectKeyGridColumn.FieldName = "ProjectKey"
        Me.ProjectKeyGridColumn.Name = "ProjectKeyGridColumn"
        Me.ProjectKeyGridColumn.Visible = True
        Me.ProjectKeyGridColumn.VisibleIndex = 0
        Me.ProjectKeyGridColumn.Width = 286
        '
        'ProjectVersionGridColumn
        '
        Me.ProjectVersionGridColumn.Caption = "Versión"
        Me.ProjectVersionGridColumn.FieldName = "Exe_Version"
        Me.ProjectVersionGridColumn.Name = "ProjectVersionGridColumn"
        Me.ProjectVersionGridColumn.Visible = True
        Me.ProjectVersionGridColumn.VisibleIndex = 1
        Me.ProjectVersionGridColumn.Width = 286
        '
        'ProjectStatusGridColumn
        '
        Me.ProjectStatusGridColumn.Caption = "Estado"
        Me.ProjectStatusGridColumn.ColumnEdit = Me.RepositoryItemImageComboBox1
        Me.ProjectStatusGridColumn.FieldName = "UpdateCompleted"
        Me.ProjectStatusGridColumn.ImageOptions.Alignment = System.Drawing.StringAlignment.Center
        Me.ProjectStatusGridColumn.Name = "ProjectStatusGridColumn"
        Me.ProjectStatusGridColumn.UnboundType = DevExpress.Data.UnboundColumnType.[Integer]
        Me.ProjectStatusGridColumn.Visible = True
        Me.ProjectStatusGridColumn.VisibleIndex = 2
        Me.ProjectStatusGridColumn.Width = 150
        '
        'UpdateProductsWizardControl
        '
        Me.UpdateProductsWizardControl.Controls.Add(Me.MessageLabelControl)
        Me.UpdateProductsWizardControl.Controls.Add(Me.WelcomeWizardPage1)
        Me.UpdateProductsWizardControl.Controls.Add(Me.ProductDownloadWizardPage)
        Me.UpdateProductsWizardControl.Controls.Add(Me.CompletionWizardPage1)
        Me.UpdateProductsWizardControl.Controls.Add(Me.UpdateProductsWizardPage)
        Me.UpdateProductsWizardControl.Controls.Add(Me.UpdateResultWizardPage)
        Me.UpdateProductsWizardControl.Controls.Add(Me.RequerimientosWizardPage)
        Me.UpdateProductsWizardControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UpdateProductsWizardControl.Location = New System.Drawing.Point(0, 0)
        Me.UpdateProductsWizardControl.Name = "UpdateProductsWizardControl"
        Me.UpdateProductsWizardControl.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.RequerimientosWizardPage, Me.ProductDownloadWizardPage, Me.UpdateProductsWizardPage, Me.UpdateResultWizardPage, Me.CompletionWizardPage1})
        Me.UpdateProductsWizardControl.Size = New System.Drawing.Size(800, 470)
        '
        'MessageLabelControl
        '
        Me.MessageLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MessageLabelControl.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.MessageLabelControl.Appearance.Options.UseFont = True
        Me.MessageLabelControl.Appearance.Options.UseTextOptions = True
        Me.MessageLabelControl.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.MessageLabelControl.Location = New System.Drawing.Point(19, 439)
        Me.MessageLabelControl.Name = "MessageLabelControl"
        Me.MessageLabelControl.Size = New System.Drawing.Size(48, 13)
        Me.MessageLabelControl.TabIndex = 12
        Me.MessageLabelControl.Text = "Mensaje"
        Me.MessageLabelControl.Visible = False
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.IntroductionText = "Este asistente lo guiara en la actualización de sus productos instalados."
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(583, 337)
        Me.WelcomeWizardPage1.Text = "Bienvenido al asistente de actualización"
        '
        'ProductDownloadWizardPage
        '
        Me.ProductDownloadWizardPage.Controls.Add(Me.LayoutControl1)
        Me.ProductDownloadWizardPage.DescriptionText = "Se descargarán las diferentes versiones de los productos asosiados al proyecto."
        Me.ProductDownloadWizardPage.Name = "ProductDownloadWizardPage"
        Me.ProductDownloadWizardPage.Size = New System.Drawing.Size(768, 325)
        Me.ProductDownloadWizardPage.Text = "Productos a descargar"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ProcessGridControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsView.RightToLeftMirroringApplied = True
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(768, 325)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ProcessGridControl
        '
        Me.ProcessGridControl.Location = New System.Drawing.Point(2, 2)
        Me.ProcessGridControl.MainView = Me.ProcessGridView
        Me.ProcessGridControl.Name = "ProcessGridControl"
        Me.ProcessGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemProgressBar2, Me.RepositoryItemPictureEdit1})
        Me.ProcessGridControl.Size = New System.Drawing.Size(764, 321)
        Me.ProcessGridControl.TabIndex = 4
        Me.ProcessGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ProcessGridView})
        '
        'ProcessGridView
        '
        Me.ProcessGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IdGridColumn, Me.StepIndicatorGridColumn, Me.TareaGridColumn, Me.EstatusGridColumn, Me.ProcesoGridColumn, Me.MensajeGridColumn, Me.ProductoGridColumn, Me.VersionGridColumn, Me.NombreLargoGridColumn})
        Me.ProcessGridView.GridControl = Me.ProcessGridControl
        Me.ProcessGridView.GroupCount = 1
        Me.ProcessGridView.Name = "ProcessGridView"
        Me.ProcessGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.ProcessGridView.OptionsView.ShowGroupPanel = False
        Me.ProcessGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.NombreLargoGridColumn, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'IdGridColumn
        '
        Me.IdGridColumn.Caption = "No."
        Me.IdGridColumn.FieldName = "ID"
        Me.IdGridColumn.Name = "IdGridColumn"
        Me.IdGridColumn.OptionsColumn.AllowEdit = False
        Me.IdGridColumn.OptionsColumn.ReadOnly = True
        Me.IdGridColumn.Width = 62
        '
        'StepIndicatorGridColumn
        '
        Me.StepIndicatorGridColumn.Caption = "No."
        Me.StepIndicatorGridColumn.FieldName = "StepIndicator"
        Me.StepIndicatorGridColumn.Name = "StepIndicatorGridColumn"
        Me.StepIndicatorGridColumn.Visible = True
        Me.StepIndicatorGridColumn.VisibleIndex = 0
        Me.StepIndicatorGridColumn.Width = 60
        '
        'TareaGridColumn
        '
        Me.TareaGridColumn.Caption = "Tarea"
        Me.TareaGridColumn.FieldName = "Tarea"
        Me.TareaGridColumn.Name = "TareaGridColumn"
        Me.TareaGridColumn.OptionsColumn.AllowEdit = False
        Me.TareaGridColumn.OptionsColumn.ReadOnly = True
        Me.TareaGridColumn.Visible = True
        Me.TareaGridColumn.VisibleIndex = 1
        Me.TareaGridColumn.Width = 250
        '
        'EstatusGridColumn
        '
        Me.EstatusGridColumn.Caption = "Estatus"
        Me.EstatusGridColumn.ColumnEdit = Me.RepositoryItemPictureEdit1
        Me.EstatusGridColumn.FieldName = "Estatus"
        Me.EstatusGridColumn.Name = "EstatusGridColumn"
        Me.EstatusGridColumn.OptionsColumn.AllowEdit = False
        Me.EstatusGridColumn.OptionsColumn.ReadOnly = True
        Me.EstatusGridColumn.Visible = True
        Me.EstatusGridColumn.VisibleIndex = 2
        Me.EstatusGridColumn.Width = 250
        '
        'RepositoryItemPictureEdit1
        '
        Me.RepositoryItemPictureEdit1.Name = "RepositoryItemPictureEdit1"
        '
        'ProcesoGridColumn
        '
        Me.ProcesoGridColumn.Caption = "Proceso"
        Me.ProcesoGridColumn.ColumnEdit = Me.RepositoryItemProgressBar2
        Me.ProcesoGridColumn.FieldName = "Proceso"
        Me.ProcesoGridColumn.Name = "ProcesoGridColumn"
        Me.ProcesoGridColumn.OptionsColumn.AllowEdit = False
        Me.ProcesoGridColumn.OptionsColumn.ReadOnly = True
        Me.ProcesoGridColumn.Visible = True
        Me.ProcesoGridColumn.VisibleIndex = 3
        Me.ProcesoGridColumn.Width = 250
        '
        'RepositoryItemProgressBar2
        '
        Me.RepositoryItemProgressBar2.Name = "RepositoryItemProgressBar2"
        Me.RepositoryItemProgressBar2.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
        Me.RepositoryItemProgressBar2.ShowTitle = True
        '
        'MensajeGridColumn
        '
        Me.MensajeGridColumn.Caption = "Mensaje"
        Me.MensajeGridColumn.FieldName = "Mensaje"
        Me.MensajeGridColumn.Name = "MensajeGridColumn"
        Me.MensajeGridColumn.OptionsColumn.AllowEdit = False
        Me.MensajeGridColumn.OptionsColumn.ReadOnly = True
        Me.MensajeGridColumn.Visible = True
        Me.MensajeGridColumn.VisibleIndex = 4
        Me.MensajeGridColumn.Width = 258
        '
        'ProductoGridColumn
        '
        Me.ProductoGridColumn.Caption = "ProductoNombre"
        Me.ProductoGridColumn.FieldName = "Producto"
        Me.ProductoGridColumn.Name = "ProductoGridColumn"
        '
        'VersionGridColumn
        '
        Me.VersionGridColumn.Caption = "Version"
        Me.VersionGridColumn.FieldName = "Version"
        Me.VersionGridColumn.Name = "VersionGridColumn"
        '
        'NombreLargoGridColumn
        '
        Me.NombreLargoGridColumn.Caption = "Producto"
        Me.NombreLargoGridColumn.FieldName = "NombreLargo"
        Me.NombreLargoGridColumn.Name = "NombreLargoGridColumn"
        Me.NombreLargoGridColumn.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.NombreLargoGridColumn.Visible = True
        Me.NombreLargoGridColumn.VisibleIndex = 5
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(768, 325)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.ProcessGridControl
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(768, 325)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'CompletionWizardPage1
        '
        Me.CompletionWizardPage1.Name = "CompletionWizardPage1"
        Me.CompletionWizardPage1.Size = New System.Drawing.Size(583, 337)
        '
        'UpdateProductsWizardPage
        '
        Me.UpdateProductsWizardPage.Controls.Add(Me.UpdateGridControl)
        Me.UpdateProductsWizardPage.DescriptionText = "Se ejecutara la verificación de tablas para los productos a actualizar."
        Me.UpdateProductsWizardPage.Name = "UpdateProductsWizardPage"
        Me.UpdateProductsWizardPage.Size = New System.Drawing.Size(768, 325)
        Me.UpdateProductsWizardPage.Text = "Actualización de productos"
        '
        'UpdateGridControl
        '
        Me.UpdateGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UpdateGridControl.Location = New System.Drawing.Point(0, 0)
        Me.UpdateGridControl.MainView = Me.GridView1
        Me.UpdateGridControl.Name = "UpdateGridControl"
        Me.UpdateGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemProgressBar3, Me.RepositoryItemPictureEdit3})
        Me.UpdateGridControl.Size = New System.Drawing.Size(768, 325)
        Me.UpdateGridControl.TabIndex = 7
        Me.UpdateGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.ProjectIdGridColumn})
        Me.GridView1.GridControl = Me.UpdateGridControl
        Me.GridView1.GroupCount = 1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AutoExpandAllGroups = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn6, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "No."
        Me.GridColumn1.FieldName = "ID"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 62
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Tarea"
        Me.GridColumn2.FieldName = "Tarea"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 183
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Estatus"
        Me.GridColumn3.ColumnEdit = Me.RepositoryItemPictureEdit3
        Me.GridColumn3.FieldName = "Estatus"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        Me.GridColumn3.Width = 183
        '
        'RepositoryItemPictureEdit3
        '
        Me.RepositoryItemPictureEdit3.Name = "RepositoryItemPictureEdit3"
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Proceso"
        Me.GridColumn4.ColumnEdit = Me.RepositoryItemProgressBar3
        Me.GridColumn4.FieldName = "Proceso"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.OptionsColumn.ReadOnly = True
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 3
        Me.GridColumn4.Width = 183
        '
        'RepositoryItemProgressBar3
        '
        Me.RepositoryItemProgressBar3.Name = "RepositoryItemProgressBar3"
        Me.RepositoryItemProgressBar3.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
        Me.RepositoryItemProgressBar3.ShowTitle = True
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Mensaje"
        Me.GridColumn5.FieldName = "Mensaje"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.OptionsColumn.ReadOnly = True
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 4
        Me.GridColumn5.Width = 184
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Nombre"
        Me.GridColumn6.FieldName = "NombreLargo"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.OptionsColumn.ReadOnly = True
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 6
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Producto"
        Me.GridColumn7.FieldName = "Producto"
        Me.GridColumn7.Name = "GridColumn7"
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "Version"
        Me.GridColumn8.FieldName = "Version"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'ProjectIdGridColumn
        '
        Me.ProjectIdGridColumn.Caption = "ProyectoId"
        Me.ProjectIdGridColumn.FieldName = "ProyectoId"
        Me.ProjectIdGridColumn.Name = "ProjectIdGridColumn"
        '
        'UpdateResultWizardPage
        '
        Me.UpdateResultWizardPage.Controls.Add(Me.ProjectsGridControl)
        Me.UpdateResultWizardPage.DescriptionText = "Resumen de los resultados de actualización de los productos."
        Me.UpdateResultWizardPage.Name = "UpdateResultWizardPage"
        Me.UpdateResultWizardPage.Size = New System.Drawing.Size(768, 325)
        Me.UpdateResultWizardPage.Text = "Resultado de actualización"
        '
        'RequerimientosWizardPage
        '
        Me.RequerimientosWizardPage.Controls.Add(Me.LayoutControl2)
        Me.RequerimientosWizardPage.DescriptionText = "Se validaran los requerimientos necesarios antes de continuar con la actualizacióm"
        Me.RequerimientosWizardPage.Name = "RequerimientosWizardPage"
        Me.RequerimientosWizardPage.Size = New System.Drawing.Size(768, 325)
        Me.RequerimientosWizardPage.Text = "Requerimientos"
        '
        'VerifyGridControl
        '
        Me.VerifyGridControl.Location = New System.Drawing.Point(2, 2)
        Me.VerifyGridControl.MainView = Me.VerifyGridView
        Me.VerifyGridControl.MenuManager = Me.RibbonControl
        Me.VerifyGridControl.Name = "VerifyGridControl"
        Me.VerifyGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemPictureEdit2})
        Me.VerifyGridControl.Size = New System.Drawing.Size(764, 298)
        Me.VerifyGridControl.TabIndex = 1
        Me.VerifyGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VerifyGridView})
        '
        'VerifyGridView
        '
        Me.VerifyGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.NoGridColumn, Me.RequerimientoGridColumn, Me.StatusGridColumn, Me.ComentarioGridColumn})
        Me.VerifyGridView.GridControl = Me.VerifyGridControl
        Me.VerifyGridView.Name = "VerifyGridView"
        Me.VerifyGridView.OptionsView.ShowGroupPanel = False
        '
        'NoGridColumn
        '
        Me.NoGridColumn.Caption = "No."
        Me.NoGridColumn.FieldName = "ID"
        Me.NoGridColumn.Name = "NoGridColumn"
        Me.NoGridColumn.OptionsColumn.AllowEdit = False
        Me.NoGridColumn.OptionsColumn.ReadOnly = True
        Me.NoGridColumn.Visible = True
        Me.NoGridColumn.VisibleIndex = 0
        Me.NoGridColumn.Width = 73
        '
        'RequerimientoGridColumn
        '
        Me.RequerimientoGridColumn.Caption = "Requerimiento"
        Me.RequerimientoGridColumn.FieldName = "Tarea"
        Me.RequerimientoGridColumn.Name = "RequerimientoGridColumn"
        Me.RequerimientoGridColumn.OptionsColumn.AllowEdit = False
        Me.RequerimientoGridColumn.OptionsColumn.ReadOnly = True
        Me.RequerimientoGridColumn.Visible = True
        Me.RequerimientoGridColumn.VisibleIndex = 1
        Me.RequerimientoGridColumn.Width = 152
        '
        'StatusGridColumn
        '
        Me.StatusGridColumn.Caption = "Estado"
        Me.StatusGridColumn.ColumnEdit = Me.RepositoryItemPictureEdit2
        Me.StatusGridColumn.FieldName = "Estatus"
        Me.StatusGridColumn.Name = "StatusGridColumn"
        Me.StatusGridColumn.OptionsColumn.AllowEdit = False
        Me.StatusGridColumn.OptionsColumn.ReadOnly = True
        Me.StatusGridColumn.Visible = True
        Me.StatusGridColumn.VisibleIndex = 2
        Me.StatusGridColumn.Width = 67
        '
        'RepositoryItemPictureEdit2
        '
        Me.RepositoryItemPictureEdit2.Name = "RepositoryItemPictureEdit2"
        '
        'ComentarioGridColumn
        '
        Me.ComentarioGridColumn.Caption = "Comentarios"
        Me.ComentarioGridColumn.FieldName = "Mensaje"
        Me.ComentarioGridColumn.Name = "ComentarioGridColumn"
        Me.ComentarioGridColumn.OptionsColumn.AllowEdit = False
        Me.ComentarioGridColumn.OptionsColumn.ReadOnly = True
        Me.ComentarioGridColumn.Visible = True
        Me.ComentarioGridColumn.VisibleIndex = 3
        Me.ComentarioGridColumn.Width = 400
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.KeepDownloadedFileCheckEdit)
        Me.LayoutControl2.Controls.Add(Me.VerifyGridControl)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl2.Root = Me.LayoutControlGroup2
        Me.LayoutControl2.Size = New System.Drawing.Size(768, 325)
        Me.LayoutControl2.TabIndex = 2
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem3})
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(768, 325)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'KeepDownloadedFileCheckEdit
        '
        Me.KeepDownloadedFileCheckEdit.EditValue = True
        Me.KeepDownloadedFileCheckEdit.Location = New System.Drawing.Point(2, 304)
        Me.KeepDownloadedFileCheckEdit.MenuManager = Me.RibbonControl
        Me.KeepDownloadedFileCheckEdit.Name = "KeepDownloadedFileCheckEdit"
        Me.KeepDownloadedFileCheckEdit.Properties.Caption = "Mantener archivos descargados"
        Me.KeepDownloadedFileCheckEdit.Size = New System.Drawing.Size(764, 19)
        Me.KeepDownloadedFileCheckEdit.StyleController = Me.LayoutControl2
        Me.KeepDownloadedFileCheckEdit.TabIndex = 6
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.VerifyGridControl
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(768, 302)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.KeepDownloadedFileCheckEdit
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 302)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(768, 23)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'xCCP250010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 550)
        Me.DescripcionFormulario = "Asistente para actulización de productos por proyecto"
        Me.FechaCreacionFormulario = New Date(2020, 3, 31, 12, 37, 28, 0)
        Me.KeyPreview = True
        Me.Name = "xCCP250010"
        Me.ProgramadorAutor = "JUAN PEREZ LOPEZ"
        Me.Text = "Actualización de productos"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProductsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpdateProductsWizardControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UpdateProductsWizardControl.ResumeLayout(False)
        Me.UpdateProductsWizardControl.PerformLayout()
        Me.ProductDownloadWizardPage.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ProcessGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProcessGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UpdateProductsWizardPage.ResumeLayout(False)
        CType(Me.UpdateGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UpdateResultWizardPage.ResumeLayout(False)
        Me.RequerimientosWizardPage.ResumeLayout(False)
        CType(Me.VerifyGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VerifyGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KeepDownloadedFileCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UpdateProductsWizardControl As DevExpress.XtraWizard.WizardControl
    Friend WithEvents WelcomeWizardPage1 As DevExpress.XtraWizard.WelcomeWizardPage
    Friend WithEvents ProductDownloadWizardPage As DevExpress.XtraWizard.WizardPage
    Friend WithEvents CompletionWizardPage1 As DevExpress.XtraWizard.CompletionWizardPage
    Friend WithEvents UpdateProductsWizardPage As DevExpress.XtraWizard.WizardPage
    Friend WithEvents UpdateResultWizardPage As DevExpress.XtraWizard.WizardPage
    Friend WithEvents RequerimientosWizardPage As DevExpress.XtraWizard.WizardPage
    Friend WithEvents VerifyGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents VerifyGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents NoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RequerimientoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents StatusGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemPictureEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents ComentarioGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents StatusImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents UpdateGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemPictureEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemProgressBar3 As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectIdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ProcessGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents ProcessGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents IdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents StepIndicatorGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents TareaGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EstatusGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemPictureEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents ProcesoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemProgressBar2 As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents MensajeGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents VersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NombreLargoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ProjectsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents ProjectsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ProjectGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectKeyGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectVersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectStatusGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ProductNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductExpirationGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductNewVersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductStatusGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents ProductVersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MessageLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents KeepDownloadedFileCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
End Class
End Namespace
