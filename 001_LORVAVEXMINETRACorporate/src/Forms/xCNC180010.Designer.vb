Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCNC180010
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCNC180010))
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem7 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem7 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem4 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem8 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem1 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem2 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem3 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem9 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem5 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem10 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem12 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem6 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem11 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem6 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem7 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem15 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem8 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem8 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem16 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.ProjetsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.ProjectsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectKeyGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CreationDateGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductVersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ExistsInDbMinetraGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection()
        Me.ProjectsRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.ProjectsRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.SelectProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ConsultProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.CreateProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DeleteProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.CopyProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.RestoreDatabaseBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ToolsRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.PluginsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BackupProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ProjectsToggleSwitch = New DevExpress.XtraEditors.ToggleSwitch()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjetsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ProjectsToggleSwitch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.SelectProjectBarButtonItem, Me.ConsultProjectBarButtonItem, Me.CreateProjectBarButtonItem, Me.DeleteProjectBarButtonItem, Me.BackupProjectBarButtonItem, Me.PluginsBarButtonItem, Me.CopyProjectBarButtonItem, Me.RestoreDatabaseBarButtonItem})
        Me.RibbonControl.LargeImages = Me.LargeImageCollection
        Me.RibbonControl.MaxItemId = 15
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.ProjectsRibbonPage})
        Me.RibbonControl.Size = New System.Drawing.Size(776, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(776, 418)
        '
        'GeneralSmallImageCollection
        '
        Me.GeneralSmallImageCollection.ImageStream = CType(resources.GetObject("GeneralSmallImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.GeneralSmallImageCollection.Images.SetKeyName(0, "exit_24_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(1, "user_32.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(2, "win_32_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(3, "Help.png")
        '
        'ProjetsGridControl
        '
        Me.ProjetsGridControl.Location = New System.Drawing.Point(12, 40)
        Me.ProjetsGridControl.MainView = Me.ProjectsGridView
        Me.ProjetsGridControl.MenuManager = Me.RibbonControl
        Me.ProjetsGridControl.Name = "ProjetsGridControl"
        Me.ProjetsGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.ProjetsGridControl.Size = New System.Drawing.Size(752, 366)
        Me.ProjetsGridControl.TabIndex = 2
        Me.ProjetsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ProjectsGridView})
        '
        'ProjectsGridView
        '
        Me.ProjectsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IdGridColumn, Me.ProjectKeyGridColumn, Me.ProjectNameGridColumn, Me.CreationDateGridColumn, Me.ProductVersionGridColumn, Me.ExistsInDbMinetraGridColumn})
        Me.ProjectsGridView.GridControl = Me.ProjetsGridControl
        Me.ProjectsGridView.GroupPanelText = "Arrastre una columna aqui para agrupar en base a esa columna"
        Me.ProjectsGridView.GroupSummary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridGroupSummaryItem(DevExpress.Data.SummaryItemType.Count, "ConfigurationName", Me.ProjectNameGridColumn, "Proyectos: {0}")})
        Me.ProjectsGridView.Name = "ProjectsGridView"
        Me.ProjectsGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.ProjectsGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.ProjectsGridView.OptionsBehavior.Editable = False
        Me.ProjectsGridView.OptionsFind.AlwaysVisible = True
        Me.ProjectsGridView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.ProjectsGridView.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.ProjectsGridView.OptionsView.ShowFooter = True
        Me.ProjectsGridView.OptionsView.ShowGroupPanel = False
        '
        'IdGridColumn
        '
        Me.IdGridColumn.Caption = "Id"
        Me.IdGridColumn.FieldName = "Id"
        Me.IdGridColumn.Name = "IdGridColumn"
        Me.IdGridColumn.ToolTip = "Id del proyecto"
        Me.IdGridColumn.Visible = True
        Me.IdGridColumn.VisibleIndex = 0
        Me.IdGridColumn.Width = 268
        '
        'ProjectKeyGridColumn
        '
        Me.ProjectKeyGridColumn.Caption = "Clave"
        Me.ProjectKeyGridColumn.FieldName = "ProjectKey"
        Me.ProjectKeyGridColumn.Name = "ProjectKeyGridColumn"
        Me.ProjectKeyGridColumn.ToolTip = "Clave del Proyecto"
        Me.ProjectKeyGridColumn.Visible = True
        Me.ProjectKeyGridColumn.VisibleIndex = 1
        Me.ProjectKeyGridColumn.Width = 268
        '
        'ProjectNameGridColumn
        '
        Me.ProjectNameGridColumn.Caption = "Nombre Proyecto"
        Me.ProjectNameGridColumn.FieldName = "ConfigurationName"
        Me.ProjectNameGridColumn.Name = "ProjectNameGridColumn"
        Me.ProjectNameGridColumn.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Count, "ConfigurationName", "Proyectos: {0}")})
        Me.ProjectNameGridColumn.ToolTip = "Nombre del proyecto de minetra"
        Me.ProjectNameGridColumn.Visible = True
        Me.ProjectNameGridColumn.VisibleIndex = 2
        Me.ProjectNameGridColumn.Width = 268
        '
        'CreationDateGridColumn
        '
        Me.CreationDateGridColumn.Caption = "Fecha Creación"
        Me.CreationDateGridColumn.FieldName = "CreationDate"
        Me.CreationDateGridColumn.Name = "CreationDateGridColumn"
        Me.CreationDateGridColumn.ToolTip = "Fecha de creación del proyecto"
        Me.CreationDateGridColumn.Visible = True
        Me.CreationDateGridColumn.VisibleIndex = 3
        Me.CreationDateGridColumn.Width = 268
        '
        'ProductVersionGridColumn
        '
        Me.ProductVersionGridColumn.Caption = "Version"
        Me.ProductVersionGridColumn.FieldName = "Exe_Version"
        Me.ProductVersionGridColumn.Name = "ProductVersionGridColumn"
        Me.ProductVersionGridColumn.ToolTip = "Version del producto"
        Me.ProductVersionGridColumn.Visible = True
        Me.ProductVersionGridColumn.VisibleIndex = 4
        Me.ProductVersionGridColumn.Width = 438
        '
        'ExistsInDbMinetraGridColumn
        '
        Me.ExistsInDbMinetraGridColumn.Caption = "En TorsaVex"
        Me.ExistsInDbMinetraGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.ExistsInDbMinetraGridColumn.FieldName = "ExistsInDbMinetra"
        Me.ExistsInDbMinetraGridColumn.Name = "ExistsInDbMinetraGridColumn"
        Me.ExistsInDbMinetraGridColumn.Width = 50
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style16
        Me.RepositoryItemCheckEdit1.DisplayValueChecked = "Si"
        Me.RepositoryItemCheckEdit1.DisplayValueGrayed = "Sin definir"
        Me.RepositoryItemCheckEdit1.DisplayValueUnchecked = "No"
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageGrayed = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageGrayed"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'LargeImageCollection
        '
        Me.LargeImageCollection.ImageSize = New System.Drawing.Size(32, 32)
        Me.LargeImageCollection.ImageStream = CType(resources.GetObject("LargeImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImageCollection.Images.SetKeyName(0, "Cabinet 2 Add.png")
        Me.LargeImageCollection.Images.SetKeyName(1, "Cabinet 2 Check.png")
        Me.LargeImageCollection.Images.SetKeyName(2, "Cabinet 2 Delete.png")
        Me.LargeImageCollection.Images.SetKeyName(3, "Cabinet 2 Information.png")
        Me.LargeImageCollection.Images.SetKeyName(4, "Data 1 Process 1.png")
        Me.LargeImageCollection.Images.SetKeyName(5, "Help Index Results.png")
        Me.LargeImageCollection.Images.SetKeyName(6, "Cabinet 2 Storage.png")
        '
        'ProjectsRibbonPage
        '
        Me.ProjectsRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.ProjectsRibbonPageGroup, Me.ToolsRibbonPageGroup})
        Me.ProjectsRibbonPage.Name = "ProjectsRibbonPage"
        Me.ProjectsRibbonPage.Text = "Proyectos"
        '
        'ProjectsRibbonPageGroup
        '
        Me.ProjectsRibbonPageGroup.ItemLinks.Add(Me.SelectProjectBarButtonItem)
        Me.ProjectsRibbonPageGroup.ItemLinks.Add(Me.ConsultProjectBarButtonItem)
        Me.ProjectsRibbonPageGroup.ItemLinks.Add(Me.CreateProjectBarButtonItem)
        Me.ProjectsRibbonPageGroup.ItemLinks.Add(Me.DeleteProjectBarButtonItem)
        Me.ProjectsRibbonPageGroup.ItemLinks.Add(Me.CopyProjectBarButtonItem)
        Me.ProjectsRibbonPageGroup.ItemLinks.Add(Me.RestoreDatabaseBarButtonItem)
        Me.ProjectsRibbonPageGroup.Name = "ProjectsRibbonPageGroup"
        Me.ProjectsRibbonPageGroup.Text = "Administracion de Proyectos"
        '
        'SelectProjectBarButtonItem
        '
        Me.SelectProjectBarButtonItem.Caption = "Seleccionar Proyecto"
        Me.SelectProjectBarButtonItem.Id = 7
        Me.SelectProjectBarButtonItem.ImageOptions.LargeImageIndex = 1
        Me.SelectProjectBarButtonItem.Name = "SelectProjectBarButtonItem"
        ToolTipTitleItem7.Text = "Seleccionar Proyecto"
        ToolTipItem7.LeftIndent = 6
        ToolTipItem7.Text = "Seleccione el proyecto para que el minetra trabaje con esa area de datos."
        ToolTipTitleItem8.LeftIndent = 6
        ToolTipTitleItem8.Text = "RalleNia"
        SuperToolTip4.Items.Add(ToolTipTitleItem7)
        SuperToolTip4.Items.Add(ToolTipItem7)
        SuperToolTip4.Items.Add(ToolTipSeparatorItem4)
        SuperToolTip4.Items.Add(ToolTipTitleItem8)
        Me.SelectProjectBarButtonItem.SuperTip = SuperToolTip4
        '
        'ConsultProjectBarButtonItem
        '
        Me.ConsultProjectBarButtonItem.Caption = "Consultar Proyecto"
        Me.ConsultProjectBarButtonItem.Id = 8
        Me.ConsultProjectBarButtonItem.ImageOptions.LargeImageIndex = 3
        Me.ConsultProjectBarButtonItem.Name = "ConsultProjectBarButtonItem"
        ToolTipTitleItem1.Text = "Consultar Proyecto"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Consulte los datos de conexión al proyecto."
        ToolTipTitleItem2.LeftIndent = 6
        ToolTipTitleItem2.Text = "RalleNia"
        SuperToolTip5.Items.Add(ToolTipTitleItem1)
        SuperToolTip5.Items.Add(ToolTipItem1)
        SuperToolTip5.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip5.Items.Add(ToolTipTitleItem2)
        Me.ConsultProjectBarButtonItem.SuperTip = SuperToolTip5
        '
        'CreateProjectBarButtonItem
        '
        Me.CreateProjectBarButtonItem.Caption = "Crear Proyecto"
        Me.CreateProjectBarButtonItem.Id = 9
        Me.CreateProjectBarButtonItem.ImageOptions.LargeImageIndex = 0
        Me.CreateProjectBarButtonItem.Name = "CreateProjectBarButtonItem"
        ToolTipTitleItem3.Text = "Crear Proyecto"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Crear un nuevo proyecto de minetra."
        ToolTipTitleItem4.LeftIndent = 6
        ToolTipTitleItem4.Text = "RalleNia"
        SuperToolTip6.Items.Add(ToolTipTitleItem3)
        SuperToolTip6.Items.Add(ToolTipItem2)
        SuperToolTip6.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip6.Items.Add(ToolTipTitleItem4)
        Me.CreateProjectBarButtonItem.SuperTip = SuperToolTip6
        '
        'DeleteProjectBarButtonItem
        '
        Me.DeleteProjectBarButtonItem.Caption = "Borrar Proyecto"
        Me.DeleteProjectBarButtonItem.Id = 10
        Me.DeleteProjectBarButtonItem.ImageOptions.LargeImageIndex = 2
        Me.DeleteProjectBarButtonItem.Name = "DeleteProjectBarButtonItem"
        ToolTipTitleItem5.Text = "Borrar Proyecto"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Borra el proyecto especificado y todos los datos que este contiene."
        ToolTipTitleItem6.LeftIndent = 6
        ToolTipTitleItem6.Text = "RalleNia"
        SuperToolTip7.Items.Add(ToolTipTitleItem5)
        SuperToolTip7.Items.Add(ToolTipItem3)
        SuperToolTip7.Items.Add(ToolTipSeparatorItem3)
        SuperToolTip7.Items.Add(ToolTipTitleItem6)
        Me.DeleteProjectBarButtonItem.SuperTip = SuperToolTip7
        '
        'CopyProjectBarButtonItem
        '
        Me.CopyProjectBarButtonItem.Caption = "Copiar Proyecto"
        Me.CopyProjectBarButtonItem.Id = 13
        Me.CopyProjectBarButtonItem.ImageOptions.LargeImageIndex = 6
        Me.CopyProjectBarButtonItem.Name = "CopyProjectBarButtonItem"
        ToolTipTitleItem9.Text = "Copiar Proyecto"
        ToolTipItem4.LeftIndent = 6
        ToolTipItem4.Text = "Copia la base de datos del proyecto seleccionado a una nueva base de datos y gene" & _
    "ra un nuevo proyecto."
        ToolTipTitleItem10.LeftIndent = 6
        ToolTipTitleItem10.Text = "RalleNia"
        SuperToolTip8.Items.Add(ToolTipTitleItem9)
        SuperToolTip8.Items.Add(ToolTipItem4)
        SuperToolTip8.Items.Add(ToolTipSeparatorItem5)
        SuperToolTip8.Items.Add(ToolTipTitleItem10)
        Me.CopyProjectBarButtonItem.SuperTip = SuperToolTip8
        '
        'RestoreDatabaseBarButtonItem
        '
        Me.RestoreDatabaseBarButtonItem.Caption = "Restaurar Proyecto"
        Me.RestoreDatabaseBarButtonItem.Id = 14
        Me.RestoreDatabaseBarButtonItem.ImageOptions.LargeImageIndex = 6
        Me.RestoreDatabaseBarButtonItem.Name = "RestoreDatabaseBarButtonItem"
        ToolTipTitleItem12.Text = "Restaurar Proyecto"
        ToolTipItem5.LeftIndent = 6
        ToolTipItem5.Text = "Esta opción le permite restaurar un proyecto en base a archivos de respaldo .bak"
        ToolTipTitleItem13.LeftIndent = 6
        ToolTipTitleItem13.Text = "RalleNia"
        SuperToolTip9.Items.Add(ToolTipTitleItem12)
        SuperToolTip9.Items.Add(ToolTipItem5)
        SuperToolTip9.Items.Add(ToolTipSeparatorItem6)
        SuperToolTip9.Items.Add(ToolTipTitleItem13)
        Me.RestoreDatabaseBarButtonItem.SuperTip = SuperToolTip9
        '
        'ToolsRibbonPageGroup
        '
        Me.ToolsRibbonPageGroup.ItemLinks.Add(Me.PluginsBarButtonItem)
        Me.ToolsRibbonPageGroup.ItemLinks.Add(Me.BackupProjectBarButtonItem)
        Me.ToolsRibbonPageGroup.Name = "ToolsRibbonPageGroup"
        Me.ToolsRibbonPageGroup.Text = "Otras Herramientas"
        '
        'PluginsBarButtonItem
        '
        Me.PluginsBarButtonItem.Caption = "Programas Prefabricados"
        Me.PluginsBarButtonItem.Id = 12
        Me.PluginsBarButtonItem.ImageOptions.LargeImageIndex = 5
        Me.PluginsBarButtonItem.Name = "PluginsBarButtonItem"
        ToolTipTitleItem11.Text = "Programas prefabricados"
        ToolTipItem6.LeftIndent = 6
        ToolTipItem6.Text = "Puedes instalar en tu proyecto alguno de nuestros sistemas que hemos desarrollado " & _
    "para que unicamente lo instales y empieces a utilizarlo."
        ToolTipTitleItem14.LeftIndent = 6
        ToolTipTitleItem14.Text = "RalleNia"
        SuperToolTip10.Items.Add(ToolTipTitleItem11)
        SuperToolTip10.Items.Add(ToolTipItem6)
        SuperToolTip10.Items.Add(ToolTipSeparatorItem7)
        SuperToolTip10.Items.Add(ToolTipTitleItem14)
        Me.PluginsBarButtonItem.SuperTip = SuperToolTip10
        '
        'BackupProjectBarButtonItem
        '
        Me.BackupProjectBarButtonItem.Caption = "Respaldar Proyecto"
        Me.BackupProjectBarButtonItem.Id = 11
        Me.BackupProjectBarButtonItem.ImageOptions.LargeImageIndex = 4
        Me.BackupProjectBarButtonItem.Name = "BackupProjectBarButtonItem"
        ToolTipTitleItem15.Text = "Respaldar Proyecto"
        ToolTipItem8.LeftIndent = 6
        ToolTipItem8.Text = "Respaldar las bases de datos de un proyecto, en el directorio especificado en la " & _
    "configuración general del mismo. Esta opcion solo se puede ejecutar en el mismo " & _
    "servidor de la base de datos."
        ToolTipTitleItem16.LeftIndent = 6
        ToolTipTitleItem16.Text = "RalleNia"
        SuperToolTip11.Items.Add(ToolTipTitleItem15)
        SuperToolTip11.Items.Add(ToolTipItem8)
        SuperToolTip11.Items.Add(ToolTipSeparatorItem8)
        SuperToolTip11.Items.Add(ToolTipTitleItem16)
        Me.BackupProjectBarButtonItem.SuperTip = SuperToolTip11
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Blue"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ProjectsToggleSwitch)
        Me.LayoutControl1.Controls.Add(Me.ProjetsGridControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(776, 418)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ProjectsToggleSwitch
        '
        Me.ProjectsToggleSwitch.Location = New System.Drawing.Point(12, 12)
        Me.ProjectsToggleSwitch.MenuManager = Me.RibbonControl
        Me.ProjectsToggleSwitch.Name = "ProjectsToggleSwitch"
        Me.ProjectsToggleSwitch.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ProjectsToggleSwitch.Properties.Appearance.ForeColor = System.Drawing.Color.DimGray
        Me.ProjectsToggleSwitch.Properties.Appearance.Options.UseFont = True
        Me.ProjectsToggleSwitch.Properties.Appearance.Options.UseForeColor = True
        Me.ProjectsToggleSwitch.Properties.OffText = "Proyectos en TorsaVex"
        Me.ProjectsToggleSwitch.Properties.OnText = "Todos los proyectos"
        Me.ProjectsToggleSwitch.Size = New System.Drawing.Size(752, 24)
        Me.ProjectsToggleSwitch.StyleController = Me.LayoutControl1
        Me.ProjectsToggleSwitch.TabIndex = 0
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(776, 418)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.ProjetsGridControl
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 28)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(756, 370)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.ProjectsToggleSwitch
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(756, 28)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'xCNC180010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(776, 579)
        Me.Name = "xCNC180010"
        Me.Text = "ADMINISTRACIÓN DE PROYECTOS"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjetsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ProjectsToggleSwitch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProjetsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents ProjectsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents IdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectKeyGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CreationDateGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductVersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents SelectProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ProjectsRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents ProjectsRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ConsultProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents CreateProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DeleteProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BackupProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PluginsBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ToolsRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents CopyProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents RestoreDatabaseBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ProjectsToggleSwitch As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ExistsInDbMinetraGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
End Class
End Namespace
