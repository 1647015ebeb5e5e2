Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCP190011
    Inherits WinForms.eBookGeneralRibbonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP190011))
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.SaveBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ContainerXtraTabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.UsersXtraTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.uProjectsConflictGridControl = New DevExpress.XtraGrid.GridControl()
        Me.uProjectsConflictGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.uProjectKeyGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uProjectNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uInitialsGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uUserNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uUserLoginGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uSelectGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.UsersGridControl = New DevExpress.XtraGrid.GridControl()
        Me.UsersGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.InitialsGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EmailGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LoginGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uResilvedGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.GroupsXtraTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.gProjectsConflictGridControl = New DevExpress.XtraGrid.GridControl()
        Me.gProjectsConflictGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gSelectGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gProjectKeyGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gProjectNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gGroupNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gGroupDescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GroupsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CveGroupGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupDescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GrupoResolvedGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem2 = New DevExpress.XtraLayout.SplitterItem()
        Me.PuestosXtraTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.pProjectsConflictGridControl = New DevExpress.XtraGrid.GridControl()
        Me.pProjectsConflictGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pProjectKeyGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pConfigurationNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pPuestoNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pPuestoDescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pSelectGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestosGridControl = New DevExpress.XtraGrid.GridControl()
        Me.PuestosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CvePuessGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DesPuessGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pResolvedGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem3 = New DevExpress.XtraLayout.SplitterItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection()
        Me.AdornerUIManager1 = New DevExpress.Utils.VisualEffects.AdornerUIManager()
        Me.UsersConflictsCounterBadge = New DevExpress.Utils.VisualEffects.Badge()
        Me.GroupsConflictsCounterBadge = New DevExpress.Utils.VisualEffects.Badge()
        Me.PuestosConflictsCounterBadge = New DevExpress.Utils.VisualEffects.Badge()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContainerXtraTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContainerXtraTabControl.SuspendLayout()
        Me.UsersXtraTabPage.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.uProjectsConflictGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uProjectsConflictGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsersGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsersGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupsXtraTabPage.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.gProjectsConflictGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gProjectsConflictGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PuestosXtraTabPage.SuspendLayout()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.pProjectsConflictGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pProjectsConflictGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PuestosGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdornerUIManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.SaveBarButtonItem})
        Me.RibbonControl.MaxItemId = 10
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.Size = New System.Drawing.Size(790, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.ContainerXtraTabControl)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(790, 338)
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
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Opciones"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.SaveBarButtonItem)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        '
        'SaveBarButtonItem
        '
        Me.SaveBarButtonItem.Caption = "Guardar"
        Me.SaveBarButtonItem.Id = 9
        Me.SaveBarButtonItem.ImageOptions.Image = CType(resources.GetObject("SaveBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.SaveBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("SaveBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.SaveBarButtonItem.Name = "SaveBarButtonItem"
        '
        'ContainerXtraTabControl
        '
        Me.ContainerXtraTabControl.AppearancePage.HeaderActive.FontStyleDelta = System.Drawing.FontStyle.Bold
        Me.ContainerXtraTabControl.AppearancePage.HeaderActive.Options.UseFont = True
        Me.ContainerXtraTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContainerXtraTabControl.Location = New System.Drawing.Point(0, 0)
        Me.ContainerXtraTabControl.Name = "ContainerXtraTabControl"
        Me.ContainerXtraTabControl.SelectedTabPage = Me.UsersXtraTabPage
        Me.ContainerXtraTabControl.Size = New System.Drawing.Size(790, 338)
        Me.ContainerXtraTabControl.TabIndex = 0
        Me.ContainerXtraTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.UsersXtraTabPage, Me.GroupsXtraTabPage, Me.PuestosXtraTabPage})
        '
        'UsersXtraTabPage
        '
        Me.UsersXtraTabPage.Controls.Add(Me.LayoutControl1)
        Me.UsersXtraTabPage.ImageOptions.Image = CType(resources.GetObject("UsersXtraTabPage.ImageOptions.Image"), System.Drawing.Image)
        Me.UsersXtraTabPage.Name = "UsersXtraTabPage"
        Me.UsersXtraTabPage.Size = New System.Drawing.Size(784, 307)
        Me.UsersXtraTabPage.Text = "Usuarios"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.uProjectsConflictGridControl)
        Me.LayoutControl1.Controls.Add(Me.UsersGridControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(837, 184, 650, 400))
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(784, 307)
        Me.LayoutControl1.TabIndex = 2
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'uProjectsConflictGridControl
        '
        Me.uProjectsConflictGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.uProjectsConflictGridControl.Location = New System.Drawing.Point(399, 10)
        Me.uProjectsConflictGridControl.MainView = Me.uProjectsConflictGridView
        Me.uProjectsConflictGridControl.MenuManager = Me.RibbonControl
        Me.uProjectsConflictGridControl.Name = "uProjectsConflictGridControl"
        Me.uProjectsConflictGridControl.Size = New System.Drawing.Size(375, 287)
        Me.uProjectsConflictGridControl.TabIndex = 1
        Me.uProjectsConflictGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.uProjectsConflictGridView})
        '
        'uProjectsConflictGridView
        '
        Me.uProjectsConflictGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.uProjectKeyGridColumn, Me.uProjectNameGridColumn, Me.uInitialsGridColumn, Me.uUserNameGridColumn, Me.uUserLoginGridColumn, Me.uSelectGridColumn})
        Me.uProjectsConflictGridView.GridControl = Me.uProjectsConflictGridControl
        Me.uProjectsConflictGridView.Name = "uProjectsConflictGridView"
        Me.uProjectsConflictGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.uProjectsConflictGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.uProjectsConflictGridView.OptionsBehavior.Editable = False
        Me.uProjectsConflictGridView.OptionsBehavior.[ReadOnly] = True
        Me.uProjectsConflictGridView.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.uProjectsConflictGridView.OptionsView.ShowGroupPanel = False
        Me.uProjectsConflictGridView.OptionsView.ShowViewCaption = True
        Me.uProjectsConflictGridView.ViewCaption = "Seleccione un usuario para corregir el conflicto"
        '
        'uProjectKeyGridColumn
        '
        Me.uProjectKeyGridColumn.Caption = "Clave de proyecto"
        Me.uProjectKeyGridColumn.FieldName = "ProjectKey"
        Me.uProjectKeyGridColumn.Name = "uProjectKeyGridColumn"
        Me.uProjectKeyGridColumn.Visible = True
        Me.uProjectKeyGridColumn.VisibleIndex = 5
        Me.uProjectKeyGridColumn.Width = 72
        '
        'uProjectNameGridColumn
        '
        Me.uProjectNameGridColumn.Caption = "Proyecto"
        Me.uProjectNameGridColumn.FieldName = "ConfigurationName"
        Me.uProjectNameGridColumn.Name = "uProjectNameGridColumn"
        Me.uProjectNameGridColumn.Visible = True
        Me.uProjectNameGridColumn.VisibleIndex = 4
        Me.uProjectNameGridColumn.Width = 79
        '
        'uInitialsGridColumn
        '
        Me.uInitialsGridColumn.Caption = "Iniciales"
        Me.uInitialsGridColumn.FieldName = "INICPW"
        Me.uInitialsGridColumn.Name = "uInitialsGridColumn"
        Me.uInitialsGridColumn.Visible = True
        Me.uInitialsGridColumn.VisibleIndex = 1
        Me.uInitialsGridColumn.Width = 44
        '
        'uUserNameGridColumn
        '
        Me.uUserNameGridColumn.Caption = "Nombre"
        Me.uUserNameGridColumn.FieldName = "NOMBREPW"
        Me.uUserNameGridColumn.Name = "uUserNameGridColumn"
        Me.uUserNameGridColumn.Visible = True
        Me.uUserNameGridColumn.VisibleIndex = 3
        Me.uUserNameGridColumn.Width = 44
        '
        'uUserLoginGridColumn
        '
        Me.uUserLoginGridColumn.Caption = "Login"
        Me.uUserLoginGridColumn.FieldName = "LOGIN"
        Me.uUserLoginGridColumn.Name = "uUserLoginGridColumn"
        Me.uUserLoginGridColumn.Visible = True
        Me.uUserLoginGridColumn.VisibleIndex = 2
        Me.uUserLoginGridColumn.Width = 44
        '
        'uSelectGridColumn
        '
        Me.uSelectGridColumn.Caption = "Selección"
        Me.uSelectGridColumn.FieldName = "Select"
        Me.uSelectGridColumn.MaxWidth = 60
        Me.uSelectGridColumn.Name = "uSelectGridColumn"
        Me.uSelectGridColumn.Visible = True
        Me.uSelectGridColumn.VisibleIndex = 0
        Me.uSelectGridColumn.Width = 60
        '
        'UsersGridControl
        '
        Me.UsersGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.UsersGridControl.Location = New System.Drawing.Point(10, 10)
        Me.UsersGridControl.MainView = Me.UsersGridView
        Me.UsersGridControl.MenuManager = Me.RibbonControl
        Me.UsersGridControl.Name = "UsersGridControl"
        Me.UsersGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.UsersGridControl.Size = New System.Drawing.Size(374, 287)
        Me.UsersGridControl.TabIndex = 0
        Me.UsersGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.UsersGridView})
        '
        'UsersGridView
        '
        Me.UsersGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.InitialsGridColumn, Me.EmailGridColumn, Me.NameGridColumn, Me.LoginGridColumn, Me.uResilvedGridColumn})
        Me.UsersGridView.GridControl = Me.UsersGridControl
        Me.UsersGridView.Name = "UsersGridView"
        Me.UsersGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.UsersGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.UsersGridView.OptionsBehavior.Editable = False
        Me.UsersGridView.OptionsBehavior.[ReadOnly] = True
        Me.UsersGridView.OptionsView.ShowGroupPanel = False
        Me.UsersGridView.OptionsView.ShowViewCaption = True
        Me.UsersGridView.ViewCaption = "Usuarios en conflicto"
        '
        'InitialsGridColumn
        '
        Me.InitialsGridColumn.Caption = "Iniciales"
        Me.InitialsGridColumn.FieldName = "INICPW"
        Me.InitialsGridColumn.Name = "InitialsGridColumn"
        Me.InitialsGridColumn.Visible = True
        Me.InitialsGridColumn.VisibleIndex = 0
        Me.InitialsGridColumn.Width = 60
        '
        'EmailGridColumn
        '
        Me.EmailGridColumn.Caption = "Correo"
        Me.EmailGridColumn.FieldName = "EMAIL"
        Me.EmailGridColumn.Name = "EmailGridColumn"
        Me.EmailGridColumn.Visible = True
        Me.EmailGridColumn.VisibleIndex = 3
        Me.EmailGridColumn.Width = 163
        '
        'NameGridColumn
        '
        Me.NameGridColumn.Caption = "Nombre"
        Me.NameGridColumn.FieldName = "NOMBREPW"
        Me.NameGridColumn.Name = "NameGridColumn"
        Me.NameGridColumn.Visible = True
        Me.NameGridColumn.VisibleIndex = 2
        Me.NameGridColumn.Width = 154
        '
        'LoginGridColumn
        '
        Me.LoginGridColumn.Caption = "Login"
        Me.LoginGridColumn.FieldName = "LOGIN"
        Me.LoginGridColumn.Name = "LoginGridColumn"
        Me.LoginGridColumn.Visible = True
        Me.LoginGridColumn.VisibleIndex = 1
        Me.LoginGridColumn.Width = 70
        '
        'uResilvedGridColumn
        '
        Me.uResilvedGridColumn.Caption = "Resuelto"
        Me.uResilvedGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.uResilvedGridColumn.FieldName = "Resolved"
        Me.uResilvedGridColumn.MaxWidth = 60
        Me.uResilvedGridColumn.Name = "uResilvedGridColumn"
        Me.uResilvedGridColumn.UnboundType = DevExpress.Data.UnboundColumnType.[Boolean]
        Me.uResilvedGridColumn.Visible = True
        Me.uResilvedGridColumn.VisibleIndex = 4
        Me.uResilvedGridColumn.Width = 60
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.CheckStyle = CType(16, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.SplitterItem1})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(8, 8, 8, 8)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(784, 307)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.UsersGridControl
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 5, 2, 2)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(381, 291)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.uProjectsConflictGridControl
        Me.LayoutControlItem2.Location = New System.Drawing.Point(386, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 2, 2, 2)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(382, 291)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        Me.SplitterItem1.Location = New System.Drawing.Point(381, 0)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.Size = New System.Drawing.Size(5, 291)
        '
        'GroupsXtraTabPage
        '
        Me.GroupsXtraTabPage.Controls.Add(Me.LayoutControl2)
        Me.GroupsXtraTabPage.ImageOptions.Image = CType(resources.GetObject("GroupsXtraTabPage.ImageOptions.Image"), System.Drawing.Image)
        Me.GroupsXtraTabPage.Name = "GroupsXtraTabPage"
        Me.GroupsXtraTabPage.Size = New System.Drawing.Size(784, 307)
        Me.GroupsXtraTabPage.Text = "Grupos"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.gProjectsConflictGridControl)
        Me.LayoutControl2.Controls.Add(Me.GroupsGridControl)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(837, 184, 650, 400))
        Me.LayoutControl2.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl2.Root = Me.LayoutControlGroup2
        Me.LayoutControl2.Size = New System.Drawing.Size(784, 307)
        Me.LayoutControl2.TabIndex = 4
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'gProjectsConflictGridControl
        '
        Me.gProjectsConflictGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gProjectsConflictGridControl.Location = New System.Drawing.Point(399, 10)
        Me.gProjectsConflictGridControl.MainView = Me.gProjectsConflictGridView
        Me.gProjectsConflictGridControl.MenuManager = Me.RibbonControl
        Me.gProjectsConflictGridControl.Name = "gProjectsConflictGridControl"
        Me.gProjectsConflictGridControl.Size = New System.Drawing.Size(375, 287)
        Me.gProjectsConflictGridControl.TabIndex = 3
        Me.gProjectsConflictGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gProjectsConflictGridView})
        '
        'gProjectsConflictGridView
        '
        Me.gProjectsConflictGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.gSelectGridColumn, Me.gProjectKeyGridColumn, Me.gProjectNameGridColumn, Me.gGroupNameGridColumn, Me.gGroupDescriptionGridColumn})
        Me.gProjectsConflictGridView.GridControl = Me.gProjectsConflictGridControl
        Me.gProjectsConflictGridView.Name = "gProjectsConflictGridView"
        Me.gProjectsConflictGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gProjectsConflictGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gProjectsConflictGridView.OptionsBehavior.Editable = False
        Me.gProjectsConflictGridView.OptionsBehavior.[ReadOnly] = True
        Me.gProjectsConflictGridView.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.gProjectsConflictGridView.OptionsView.ShowGroupPanel = False
        Me.gProjectsConflictGridView.OptionsView.ShowViewCaption = True
        Me.gProjectsConflictGridView.ViewCaption = "Seleccione un grupo  para corregir el conflicto"
        '
        'gSelectGridColumn
        '
        Me.gSelectGridColumn.Caption = "Selección"
        Me.gSelectGridColumn.FieldName = "Select"
        Me.gSelectGridColumn.MaxWidth = 60
        Me.gSelectGridColumn.MinWidth = 30
        Me.gSelectGridColumn.Name = "gSelectGridColumn"
        Me.gSelectGridColumn.Visible = True
        Me.gSelectGridColumn.VisibleIndex = 0
        Me.gSelectGridColumn.Width = 60
        '
        'gProjectKeyGridColumn
        '
        Me.gProjectKeyGridColumn.Caption = "Clave de proyecto"
        Me.gProjectKeyGridColumn.FieldName = "ProjectKey"
        Me.gProjectKeyGridColumn.Name = "gProjectKeyGridColumn"
        Me.gProjectKeyGridColumn.Visible = True
        Me.gProjectKeyGridColumn.VisibleIndex = 4
        Me.gProjectKeyGridColumn.Width = 56
        '
        'gProjectNameGridColumn
        '
        Me.gProjectNameGridColumn.Caption = "Proyecto"
        Me.gProjectNameGridColumn.FieldName = "ConfigurationName"
        Me.gProjectNameGridColumn.Name = "gProjectNameGridColumn"
        Me.gProjectNameGridColumn.Visible = True
        Me.gProjectNameGridColumn.VisibleIndex = 3
        Me.gProjectNameGridColumn.Width = 103
        '
        'gGroupNameGridColumn
        '
        Me.gGroupNameGridColumn.Caption = "Clave"
        Me.gGroupNameGridColumn.FieldName = "GROUP_NAME"
        Me.gGroupNameGridColumn.Name = "gGroupNameGridColumn"
        Me.gGroupNameGridColumn.Visible = True
        Me.gGroupNameGridColumn.VisibleIndex = 1
        Me.gGroupNameGridColumn.Width = 103
        '
        'gGroupDescriptionGridColumn
        '
        Me.gGroupDescriptionGridColumn.Caption = "Descripción"
        Me.gGroupDescriptionGridColumn.FieldName = "GROUP_DESCRIPTION"
        Me.gGroupDescriptionGridColumn.Name = "gGroupDescriptionGridColumn"
        Me.gGroupDescriptionGridColumn.Visible = True
        Me.gGroupDescriptionGridColumn.VisibleIndex = 2
        Me.gGroupDescriptionGridColumn.Width = 121
        '
        'GroupsGridControl
        '
        Me.GroupsGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupsGridControl.Location = New System.Drawing.Point(10, 10)
        Me.GroupsGridControl.MainView = Me.GroupsGridView
        Me.GroupsGridControl.MenuManager = Me.RibbonControl
        Me.GroupsGridControl.Name = "GroupsGridControl"
        Me.GroupsGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit2})
        Me.GroupsGridControl.Size = New System.Drawing.Size(374, 287)
        Me.GroupsGridControl.TabIndex = 2
        Me.GroupsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GroupsGridView})
        '
        'GroupsGridView
        '
        Me.GroupsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CveGroupGridColumn, Me.GroupDescriptionGridColumn, Me.GrupoResolvedGridColumn})
        Me.GroupsGridView.GridControl = Me.GroupsGridControl
        Me.GroupsGridView.Name = "GroupsGridView"
        Me.GroupsGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GroupsGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GroupsGridView.OptionsBehavior.Editable = False
        Me.GroupsGridView.OptionsBehavior.[ReadOnly] = True
        Me.GroupsGridView.OptionsView.ShowGroupPanel = False
        Me.GroupsGridView.OptionsView.ShowViewCaption = True
        Me.GroupsGridView.ViewCaption = "Grupos en conflicto"
        '
        'CveGroupGridColumn
        '
        Me.CveGroupGridColumn.Caption = "Clave"
        Me.CveGroupGridColumn.FieldName = "GROUP_NAME"
        Me.CveGroupGridColumn.Name = "CveGroupGridColumn"
        Me.CveGroupGridColumn.Visible = True
        Me.CveGroupGridColumn.VisibleIndex = 0
        '
        'GroupDescriptionGridColumn
        '
        Me.GroupDescriptionGridColumn.Caption = "Descripción"
        Me.GroupDescriptionGridColumn.FieldName = "GROUP_DESCRIPTION"
        Me.GroupDescriptionGridColumn.Name = "GroupDescriptionGridColumn"
        Me.GroupDescriptionGridColumn.Visible = True
        Me.GroupDescriptionGridColumn.VisibleIndex = 1
        '
        'GrupoResolvedGridColumn
        '
        Me.GrupoResolvedGridColumn.Caption = "Resuelto"
        Me.GrupoResolvedGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit2
        Me.GrupoResolvedGridColumn.FieldName = "Resolved"
        Me.GrupoResolvedGridColumn.MaxWidth = 60
        Me.GrupoResolvedGridColumn.Name = "GrupoResolvedGridColumn"
        Me.GrupoResolvedGridColumn.UnboundType = DevExpress.Data.UnboundColumnType.[Boolean]
        Me.GrupoResolvedGridColumn.Visible = True
        Me.GrupoResolvedGridColumn.VisibleIndex = 2
        Me.GrupoResolvedGridColumn.Width = 60
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.CheckStyle = CType(16, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.RepositoryItemCheckEdit2.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEdit2.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit2.ImageOptions.ImageUnchecked = CType(resources.GetObject("RepositoryItemCheckEdit2.ImageOptions.ImageUnchecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem4, Me.SplitterItem2})
        Me.LayoutControlGroup2.Name = "Root"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(8, 8, 8, 8)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(784, 307)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.GroupsGridControl
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 5, 2, 2)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(381, 291)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.gProjectsConflictGridControl
        Me.LayoutControlItem4.Location = New System.Drawing.Point(386, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 2, 2, 2)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(382, 291)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'SplitterItem2
        '
        Me.SplitterItem2.AllowHotTrack = True
        Me.SplitterItem2.Location = New System.Drawing.Point(381, 0)
        Me.SplitterItem2.Name = "SplitterItem2"
        Me.SplitterItem2.Size = New System.Drawing.Size(5, 291)
        '
        'PuestosXtraTabPage
        '
        Me.PuestosXtraTabPage.Controls.Add(Me.LayoutControl3)
        Me.PuestosXtraTabPage.ImageOptions.Image = CType(resources.GetObject("PuestosXtraTabPage.ImageOptions.Image"), System.Drawing.Image)
        Me.PuestosXtraTabPage.Name = "PuestosXtraTabPage"
        Me.PuestosXtraTabPage.Size = New System.Drawing.Size(784, 307)
        Me.PuestosXtraTabPage.Text = "Puestos"
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Controls.Add(Me.pProjectsConflictGridControl)
        Me.LayoutControl3.Controls.Add(Me.PuestosGridControl)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(837, 184, 650, 400))
        Me.LayoutControl3.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl3.Root = Me.LayoutControlGroup3
        Me.LayoutControl3.Size = New System.Drawing.Size(784, 307)
        Me.LayoutControl3.TabIndex = 4
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'pProjectsConflictGridControl
        '
        Me.pProjectsConflictGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pProjectsConflictGridControl.Location = New System.Drawing.Point(399, 10)
        Me.pProjectsConflictGridControl.MainView = Me.pProjectsConflictGridView
        Me.pProjectsConflictGridControl.MenuManager = Me.RibbonControl
        Me.pProjectsConflictGridControl.Name = "pProjectsConflictGridControl"
        Me.pProjectsConflictGridControl.Size = New System.Drawing.Size(375, 287)
        Me.pProjectsConflictGridControl.TabIndex = 3
        Me.pProjectsConflictGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.pProjectsConflictGridView})
        '
        'pProjectsConflictGridView
        '
        Me.pProjectsConflictGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.pProjectKeyGridColumn, Me.pConfigurationNameGridColumn, Me.pPuestoNameGridColumn, Me.pPuestoDescriptionGridColumn, Me.pSelectGridColumn})
        Me.pProjectsConflictGridView.GridControl = Me.pProjectsConflictGridControl
        Me.pProjectsConflictGridView.Name = "pProjectsConflictGridView"
        Me.pProjectsConflictGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.pProjectsConflictGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.pProjectsConflictGridView.OptionsBehavior.Editable = False
        Me.pProjectsConflictGridView.OptionsBehavior.[ReadOnly] = True
        Me.pProjectsConflictGridView.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.pProjectsConflictGridView.OptionsView.ShowGroupPanel = False
        Me.pProjectsConflictGridView.OptionsView.ShowViewCaption = True
        Me.pProjectsConflictGridView.ViewCaption = "Seleccione un puesto para corregir el conflicto"
        '
        'pProjectKeyGridColumn
        '
        Me.pProjectKeyGridColumn.Caption = "Clave de proyecto"
        Me.pProjectKeyGridColumn.FieldName = "ProjectKey"
        Me.pProjectKeyGridColumn.Name = "pProjectKeyGridColumn"
        Me.pProjectKeyGridColumn.Visible = True
        Me.pProjectKeyGridColumn.VisibleIndex = 4
        Me.pProjectKeyGridColumn.Width = 62
        '
        'pConfigurationNameGridColumn
        '
        Me.pConfigurationNameGridColumn.Caption = "Proyecto"
        Me.pConfigurationNameGridColumn.FieldName = "ConfigurationName"
        Me.pConfigurationNameGridColumn.Name = "pConfigurationNameGridColumn"
        Me.pConfigurationNameGridColumn.Visible = True
        Me.pConfigurationNameGridColumn.VisibleIndex = 3
        Me.pConfigurationNameGridColumn.Width = 106
        '
        'pPuestoNameGridColumn
        '
        Me.pPuestoNameGridColumn.Caption = "Clave"
        Me.pPuestoNameGridColumn.FieldName = "CVEPUESS"
        Me.pPuestoNameGridColumn.Name = "pPuestoNameGridColumn"
        Me.pPuestoNameGridColumn.Visible = True
        Me.pPuestoNameGridColumn.VisibleIndex = 1
        Me.pPuestoNameGridColumn.Width = 106
        '
        'pPuestoDescriptionGridColumn
        '
        Me.pPuestoDescriptionGridColumn.Caption = "Descripción"
        Me.pPuestoDescriptionGridColumn.FieldName = "DESPUESS"
        Me.pPuestoDescriptionGridColumn.Name = "pPuestoDescriptionGridColumn"
        Me.pPuestoDescriptionGridColumn.Visible = True
        Me.pPuestoDescriptionGridColumn.VisibleIndex = 2
        Me.pPuestoDescriptionGridColumn.Width = 109
        '
        'pSelectGridColumn
        '
        Me.pSelectGridColumn.Caption = "Selección"
        Me.pSelectGridColumn.FieldName = "Select"
        Me.pSelectGridColumn.MaxWidth = 60
        Me.pSelectGridColumn.Name = "pSelectGridColumn"
        Me.pSelectGridColumn.Visible = True
        Me.pSelectGridColumn.VisibleIndex = 0
        Me.pSelectGridColumn.Width = 60
        '
        'PuestosGridControl
        '
        Me.PuestosGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PuestosGridControl.Location = New System.Drawing.Point(10, 10)
        Me.PuestosGridControl.MainView = Me.PuestosGridView
        Me.PuestosGridControl.MenuManager = Me.RibbonControl
        Me.PuestosGridControl.Name = "PuestosGridControl"
        Me.PuestosGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit3})
        Me.PuestosGridControl.Size = New System.Drawing.Size(374, 287)
        Me.PuestosGridControl.TabIndex = 2
        Me.PuestosGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.PuestosGridView})
        '
        'PuestosGridView
        '
        Me.PuestosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CvePuessGridColumn, Me.DesPuessGridColumn, Me.pResolvedGridColumn})
        Me.PuestosGridView.GridControl = Me.PuestosGridControl
        Me.PuestosGridView.Name = "PuestosGridView"
        Me.PuestosGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.PuestosGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.PuestosGridView.OptionsBehavior.Editable = False
        Me.PuestosGridView.OptionsBehavior.[ReadOnly] = True
        Me.PuestosGridView.OptionsView.ShowGroupPanel = False
        Me.PuestosGridView.OptionsView.ShowViewCaption = True
        Me.PuestosGridView.ViewCaption = "Puestos en conflicto"
        '
        'CvePuessGridColumn
        '
        Me.CvePuessGridColumn.Caption = "Clave"
        Me.CvePuessGridColumn.FieldName = "CVEPUESS"
        Me.CvePuessGridColumn.Name = "CvePuessGridColumn"
        Me.CvePuessGridColumn.Visible = True
        Me.CvePuessGridColumn.VisibleIndex = 0
        '
        'DesPuessGridColumn
        '
        Me.DesPuessGridColumn.Caption = "Descripción"
        Me.DesPuessGridColumn.FieldName = "DESPUESS"
        Me.DesPuessGridColumn.Name = "DesPuessGridColumn"
        Me.DesPuessGridColumn.Visible = True
        Me.DesPuessGridColumn.VisibleIndex = 1
        '
        'pResolvedGridColumn
        '
        Me.pResolvedGridColumn.Caption = "Resuelto"
        Me.pResolvedGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit3
        Me.pResolvedGridColumn.FieldName = "Resolved"
        Me.pResolvedGridColumn.MaxWidth = 60
        Me.pResolvedGridColumn.Name = "pResolvedGridColumn"
        Me.pResolvedGridColumn.UnboundType = DevExpress.Data.UnboundColumnType.[Boolean]
        Me.pResolvedGridColumn.Visible = True
        Me.pResolvedGridColumn.VisibleIndex = 2
        Me.pResolvedGridColumn.Width = 60
        '
        'RepositoryItemCheckEdit3
        '
        Me.RepositoryItemCheckEdit3.AutoHeight = False
        Me.RepositoryItemCheckEdit3.CheckStyle = CType(16, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.RepositoryItemCheckEdit3.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEdit3.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit3.ImageOptions.ImageUnchecked = CType(resources.GetObject("RepositoryItemCheckEdit3.ImageOptions.ImageUnchecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup3.GroupBordersVisible = False
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem6, Me.SplitterItem3})
        Me.LayoutControlGroup3.Name = "Root"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(8, 8, 8, 8)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(784, 307)
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.PuestosGridControl
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 5, 2, 2)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(381, 291)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.pProjectsConflictGridControl
        Me.LayoutControlItem6.Location = New System.Drawing.Point(386, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 2, 2, 2)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(382, 291)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'SplitterItem3
        '
        Me.SplitterItem3.AllowHotTrack = True
        Me.SplitterItem3.Location = New System.Drawing.Point(381, 0)
        Me.SplitterItem3.Name = "SplitterItem3"
        Me.SplitterItem3.Size = New System.Drawing.Size(5, 291)
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageSize = New System.Drawing.Size(34, 34)
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "Customer_32x32_0.png")
        Me.ImageCollection1.Images.SetKeyName(1, "Customer_32x32_1.png")
        Me.ImageCollection1.Images.SetKeyName(2, "UserGroup_32x32_0.png")
        Me.ImageCollection1.Images.SetKeyName(3, "UserGroup_32x32_1.png")
        Me.ImageCollection1.Images.SetKeyName(4, "BOCustomer_32x32_0.png")
        Me.ImageCollection1.Images.SetKeyName(5, "BOCustomer_32x32_1.png")
        '
        'AdornerUIManager1
        '
        Me.AdornerUIManager1.BadgeProperties.PaintStyle = CType(3, DevExpress.Utils.VisualEffects.BadgePaintStyle)
        Me.AdornerUIManager1.Owner = Me
        '
        'UsersConflictsCounterBadge
        '
        Me.UsersConflictsCounterBadge.Appearance.Image = CType(resources.GetObject("UsersConflictsCounterBadge.Appearance.Image"), System.Drawing.Image)
        Me.UsersConflictsCounterBadge.Appearance.Options.UseImage = True
        Me.UsersConflictsCounterBadge.Properties.AllowImage = DevExpress.Utils.DefaultBoolean.[True]
        Me.UsersConflictsCounterBadge.Properties.Image = CType(resources.GetObject("UsersConflictsCounterBadge.Properties.Image"), System.Drawing.Image)
        Me.UsersConflictsCounterBadge.Properties.Location = New System.Nullable(Of System.Drawing.ContentAlignment)(System.Drawing.ContentAlignment.MiddleRight)
        Me.UsersConflictsCounterBadge.Properties.Offset = New System.Nullable(Of System.Drawing.Point)(New System.Drawing.Point(0, 0))
        Me.UsersConflictsCounterBadge.Properties.PaintStyle = New System.Nullable(Of DevExpress.Utils.VisualEffects.BadgePaintStyle)(CType(1, DevExpress.Utils.VisualEffects.BadgePaintStyle))
        Me.UsersConflictsCounterBadge.TargetElement = Me.UsersXtraTabPage
        Me.UsersConflictsCounterBadge.TargetElementRegion = CType(2, DevExpress.Utils.VisualEffects.TargetElementRegion)
        '
        'GroupsConflictsCounterBadge
        '
        Me.GroupsConflictsCounterBadge.Properties.Location = New System.Nullable(Of System.Drawing.ContentAlignment)(System.Drawing.ContentAlignment.MiddleRight)
        Me.GroupsConflictsCounterBadge.Properties.PaintStyle = New System.Nullable(Of DevExpress.Utils.VisualEffects.BadgePaintStyle)(CType(1, DevExpress.Utils.VisualEffects.BadgePaintStyle))
        Me.GroupsConflictsCounterBadge.TargetElement = Me.GroupsXtraTabPage
        Me.GroupsConflictsCounterBadge.TargetElementRegion = CType(2, DevExpress.Utils.VisualEffects.TargetElementRegion)
        '
        'PuestosConflictsCounterBadge
        '
        Me.PuestosConflictsCounterBadge.Properties.Location = New System.Nullable(Of System.Drawing.ContentAlignment)(System.Drawing.ContentAlignment.MiddleRight)
        Me.PuestosConflictsCounterBadge.Properties.PaintStyle = New System.Nullable(Of DevExpress.Utils.VisualEffects.BadgePaintStyle)(CType(1, DevExpress.Utils.VisualEffects.BadgePaintStyle))
        Me.PuestosConflictsCounterBadge.TargetElement = Me.PuestosXtraTabPage
        Me.PuestosConflictsCounterBadge.TargetElementRegion = CType(2, DevExpress.Utils.VisualEffects.TargetElementRegion)
        '
        'xCCP190011
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 499)
        Me.Name = "xCCP190011"
        Me.Text = "Resolución de conflictos"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContainerXtraTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContainerXtraTabControl.ResumeLayout(False)
        Me.UsersXtraTabPage.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.uProjectsConflictGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uProjectsConflictGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsersGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsersGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupsXtraTabPage.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.gProjectsConflictGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gProjectsConflictGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PuestosXtraTabPage.ResumeLayout(False)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.pProjectsConflictGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pProjectsConflictGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PuestosGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdornerUIManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents SaveBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ContainerXtraTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents UsersXtraTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupsXtraTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PuestosXtraTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents UsersGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents UsersGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents InitialsGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EmailGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LoginGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uProjectsConflictGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents uProjectsConflictGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gProjectsConflictGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gProjectsConflictGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GroupsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CveGroupGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupDescriptionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pProjectsConflictGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents pProjectsConflictGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PuestosGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents PuestosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CvePuessGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DesPuessGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uProjectKeyGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uProjectNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents gProjectKeyGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gGroupNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gProjectNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pProjectKeyGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pConfigurationNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gGroupDescriptionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uInitialsGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uUserNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uUserLoginGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pPuestoNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pPuestoDescriptionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GrupoResolvedGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uResilvedGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pResolvedGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents gSelectGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uSelectGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pSelectGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SplitterItem1 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents SplitterItem2 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents SplitterItem3 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents AdornerUIManager1 As DevExpress.Utils.VisualEffects.AdornerUIManager
    Friend WithEvents UsersConflictsCounterBadge As DevExpress.Utils.VisualEffects.Badge
    Friend WithEvents GroupsConflictsCounterBadge As DevExpress.Utils.VisualEffects.Badge
    Friend WithEvents PuestosConflictsCounterBadge As DevExpress.Utils.VisualEffects.Badge
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
End Class
End Namespace
