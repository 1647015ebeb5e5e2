Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCP240010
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP240010))
        Me.TabPane1 = New DevExpress.XtraBars.Navigation.TabPane()
        Me.ProjectsTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.ProjectsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.ProjectsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnProjectId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.UsersTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.UsersGridControl = New DevExpress.XtraGrid.GridControl()
        Me.UsersGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnUserId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupsTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.GroupsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GroupsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnGroupId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestosTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.PuestosGridControl = New DevExpress.XtraGrid.GridControl()
        Me.PuestosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnPuestoId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductsTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.ProductsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.ProductsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ProductIdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductImportedGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabPane1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPane1.SuspendLayout()
        Me.ProjectsTabNavigationPage.SuspendLayout()
        CType(Me.ProjectsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UsersTabNavigationPage.SuspendLayout()
        CType(Me.UsersGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsersGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupsTabNavigationPage.SuspendLayout()
        CType(Me.GroupsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PuestosTabNavigationPage.SuspendLayout()
        CType(Me.PuestosGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProductsTabNavigationPage.SuspendLayout()
        CType(Me.ProductsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProductsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Size = New System.Drawing.Size(798, 49)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.TabPane1)
        Me.ClientPanel.Size = New System.Drawing.Size(798, 370)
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
        'TabPane1
        '
        Me.TabPane1.AllowCollapse = DevExpress.Utils.DefaultBoolean.[Default]
        Me.TabPane1.Controls.Add(Me.ProjectsTabNavigationPage)
        Me.TabPane1.Controls.Add(Me.UsersTabNavigationPage)
        Me.TabPane1.Controls.Add(Me.GroupsTabNavigationPage)
        Me.TabPane1.Controls.Add(Me.PuestosTabNavigationPage)
        Me.TabPane1.Controls.Add(Me.ProductsTabNavigationPage)
        Me.TabPane1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPane1.Location = New System.Drawing.Point(0, 0)
        Me.TabPane1.Name = "TabPane1"
        Me.TabPane1.Pages.AddRange(New DevExpress.XtraBars.Navigation.NavigationPageBase() {Me.ProjectsTabNavigationPage, Me.UsersTabNavigationPage, Me.GroupsTabNavigationPage, Me.PuestosTabNavigationPage, Me.ProductsTabNavigationPage})
        Me.TabPane1.RegularSize = New System.Drawing.Size(798, 370)
        Me.TabPane1.SelectedPage = Me.ProjectsTabNavigationPage
        Me.TabPane1.Size = New System.Drawing.Size(798, 370)
        Me.TabPane1.TabIndex = 1
        Me.TabPane1.Text = "TabPane1"
        '
        'ProjectsTabNavigationPage
        '
        Me.ProjectsTabNavigationPage.Caption = "Proyectos"
        Me.ProjectsTabNavigationPage.Controls.Add(Me.ProjectsGridControl)
        Me.ProjectsTabNavigationPage.Name = "ProjectsTabNavigationPage"
        Me.ProjectsTabNavigationPage.Size = New System.Drawing.Size(798, 343)
        '
        'ProjectsGridControl
        '
        Me.ProjectsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectsGridControl.Location = New System.Drawing.Point(0, 0)
        Me.ProjectsGridControl.MainView = Me.ProjectsGridView
        Me.ProjectsGridControl.MenuManager = Me.RibbonControl
        Me.ProjectsGridControl.Name = "ProjectsGridControl"
        Me.ProjectsGridControl.Size = New System.Drawing.Size(798, 343)
        Me.ProjectsGridControl.TabIndex = 0
        Me.ProjectsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ProjectsGridView})
        '
        'ProjectsGridView
        '
        Me.ProjectsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnProjectId, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5})
        Me.ProjectsGridView.GridControl = Me.ProjectsGridControl
        Me.ProjectsGridView.Name = "ProjectsGridView"
        Me.ProjectsGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.ProjectsGridView.OptionsBehavior.Editable = False
        Me.ProjectsGridView.OptionsView.ShowGroupPanel = False
        Me.ProjectsGridView.OptionsView.ShowIndicator = False
        '
        'GridColumnProjectId
        '
        Me.GridColumnProjectId.Caption = "Id"
        Me.GridColumnProjectId.FieldName = "CONSECUTIVO"
        Me.GridColumnProjectId.Name = "GridColumnProjectId"
        Me.GridColumnProjectId.Visible = True
        Me.GridColumnProjectId.VisibleIndex = 0
        Me.GridColumnProjectId.Width = 80
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Fecha Creación"
        Me.GridColumn2.FieldName = "FHA_ALTA"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 139
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Clave"
        Me.GridColumn3.FieldName = "PROJECTKEY"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        Me.GridColumn3.Width = 112
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Nombre"
        Me.GridColumn4.FieldName = "PROJECTNAME"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 3
        Me.GridColumn4.Width = 292
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Versión"
        Me.GridColumn5.FieldName = "EXE_VERSION"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 4
        Me.GridColumn5.Width = 175
        '
        'UsersTabNavigationPage
        '
        Me.UsersTabNavigationPage.Caption = "Usuarios"
        Me.UsersTabNavigationPage.Controls.Add(Me.UsersGridControl)
        Me.UsersTabNavigationPage.Name = "UsersTabNavigationPage"
        Me.UsersTabNavigationPage.Size = New System.Drawing.Size(798, 343)
        '
        'UsersGridControl
        '
        Me.UsersGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsersGridControl.Location = New System.Drawing.Point(0, 0)
        Me.UsersGridControl.MainView = Me.UsersGridView
        Me.UsersGridControl.MenuManager = Me.RibbonControl
        Me.UsersGridControl.Name = "UsersGridControl"
        Me.UsersGridControl.Size = New System.Drawing.Size(798, 343)
        Me.UsersGridControl.TabIndex = 1
        Me.UsersGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.UsersGridView})
        '
        'UsersGridView
        '
        Me.UsersGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnUserId, Me.GridColumn7, Me.GridColumn8, Me.GridColumn9})
        Me.UsersGridView.GridControl = Me.UsersGridControl
        Me.UsersGridView.Name = "UsersGridView"
        Me.UsersGridView.OptionsBehavior.Editable = False
        Me.UsersGridView.OptionsView.ShowGroupPanel = False
        Me.UsersGridView.OptionsView.ShowIndicator = False
        Me.UsersGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumnUserId, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumnUserId
        '
        Me.GridColumnUserId.Caption = "Id"
        Me.GridColumnUserId.FieldName = "NewId"
        Me.GridColumnUserId.Name = "GridColumnUserId"
        Me.GridColumnUserId.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        Me.GridColumnUserId.Visible = True
        Me.GridColumnUserId.VisibleIndex = 0
        Me.GridColumnUserId.Width = 80
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Iniciales"
        Me.GridColumn7.FieldName = "INICPW"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 1
        Me.GridColumn7.Width = 100
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "Nombre"
        Me.GridColumn8.FieldName = "NOMBREPW"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 2
        Me.GridColumn8.Width = 306
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "Correo"
        Me.GridColumn9.FieldName = "EMAIL"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 3
        Me.GridColumn9.Width = 312
        '
        'GroupsTabNavigationPage
        '
        Me.GroupsTabNavigationPage.Caption = "Grupos"
        Me.GroupsTabNavigationPage.Controls.Add(Me.GroupsGridControl)
        Me.GroupsTabNavigationPage.Name = "GroupsTabNavigationPage"
        Me.GroupsTabNavigationPage.Size = New System.Drawing.Size(798, 343)
        '
        'GroupsGridControl
        '
        Me.GroupsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupsGridControl.Location = New System.Drawing.Point(0, 0)
        Me.GroupsGridControl.MainView = Me.GroupsGridView
        Me.GroupsGridControl.MenuManager = Me.RibbonControl
        Me.GroupsGridControl.Name = "GroupsGridControl"
        Me.GroupsGridControl.Size = New System.Drawing.Size(798, 343)
        Me.GroupsGridControl.TabIndex = 1
        Me.GroupsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GroupsGridView})
        '
        'GroupsGridView
        '
        Me.GroupsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnGroupId, Me.GridColumn11, Me.GridColumn12})
        Me.GroupsGridView.GridControl = Me.GroupsGridControl
        Me.GroupsGridView.Name = "GroupsGridView"
        Me.GroupsGridView.OptionsBehavior.Editable = False
        Me.GroupsGridView.OptionsView.ShowGroupPanel = False
        Me.GroupsGridView.OptionsView.ShowIndicator = False
        Me.GroupsGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumnGroupId, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumnGroupId
        '
        Me.GridColumnGroupId.Caption = "Id"
        Me.GridColumnGroupId.FieldName = "NewId"
        Me.GridColumnGroupId.Name = "GridColumnGroupId"
        Me.GridColumnGroupId.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        Me.GridColumnGroupId.Visible = True
        Me.GridColumnGroupId.VisibleIndex = 0
        Me.GridColumnGroupId.Width = 80
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "Nombre"
        Me.GridColumn11.FieldName = "GROUP_NAME"
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.Visible = True
        Me.GridColumn11.VisibleIndex = 1
        Me.GridColumn11.Width = 359
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "Descripción"
        Me.GridColumn12.FieldName = "GROUP_DESCRIPTION"
        Me.GridColumn12.Name = "GridColumn12"
        Me.GridColumn12.Visible = True
        Me.GridColumn12.VisibleIndex = 2
        Me.GridColumn12.Width = 359
        '
        'PuestosTabNavigationPage
        '
        Me.PuestosTabNavigationPage.Caption = "Puestos"
        Me.PuestosTabNavigationPage.Controls.Add(Me.PuestosGridControl)
        Me.PuestosTabNavigationPage.Name = "PuestosTabNavigationPage"
        Me.PuestosTabNavigationPage.Size = New System.Drawing.Size(798, 343)
        '
        'PuestosGridControl
        '
        Me.PuestosGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PuestosGridControl.Location = New System.Drawing.Point(0, 0)
        Me.PuestosGridControl.MainView = Me.PuestosGridView
        Me.PuestosGridControl.MenuManager = Me.RibbonControl
        Me.PuestosGridControl.Name = "PuestosGridControl"
        Me.PuestosGridControl.Size = New System.Drawing.Size(798, 343)
        Me.PuestosGridControl.TabIndex = 1
        Me.PuestosGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.PuestosGridView})
        '
        'PuestosGridView
        '
        Me.PuestosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnPuestoId, Me.GridColumn14, Me.GridColumn15})
        Me.PuestosGridView.GridControl = Me.PuestosGridControl
        Me.PuestosGridView.Name = "PuestosGridView"
        Me.PuestosGridView.OptionsBehavior.Editable = False
        Me.PuestosGridView.OptionsView.ShowGroupPanel = False
        Me.PuestosGridView.OptionsView.ShowIndicator = False
        Me.PuestosGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumnPuestoId, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumnPuestoId
        '
        Me.GridColumnPuestoId.Caption = "Id"
        Me.GridColumnPuestoId.FieldName = "NewId"
        Me.GridColumnPuestoId.Name = "GridColumnPuestoId"
        Me.GridColumnPuestoId.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        Me.GridColumnPuestoId.Visible = True
        Me.GridColumnPuestoId.VisibleIndex = 0
        Me.GridColumnPuestoId.Width = 80
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "Nombre"
        Me.GridColumn14.FieldName = "CVEPUESS"
        Me.GridColumn14.Name = "GridColumn14"
        Me.GridColumn14.Visible = True
        Me.GridColumn14.VisibleIndex = 1
        Me.GridColumn14.Width = 359
        '
        'GridColumn15
        '
        Me.GridColumn15.Caption = "Descripción"
        Me.GridColumn15.FieldName = "DESPUESS"
        Me.GridColumn15.Name = "GridColumn15"
        Me.GridColumn15.Visible = True
        Me.GridColumn15.VisibleIndex = 2
        Me.GridColumn15.Width = 359
        '
        'ProductsTabNavigationPage
        '
        Me.ProductsTabNavigationPage.Caption = "Productos"
        Me.ProductsTabNavigationPage.Controls.Add(Me.ProductsGridControl)
        Me.ProductsTabNavigationPage.Name = "ProductsTabNavigationPage"
        Me.ProductsTabNavigationPage.Size = New System.Drawing.Size(798, 343)
        '
        'ProductsGridControl
        '
        Me.ProductsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductsGridControl.Location = New System.Drawing.Point(0, 0)
        Me.ProductsGridControl.MainView = Me.ProductsGridView
        Me.ProductsGridControl.MenuManager = Me.RibbonControl
        Me.ProductsGridControl.Name = "ProductsGridControl"
        Me.ProductsGridControl.Size = New System.Drawing.Size(798, 343)
        Me.ProductsGridControl.TabIndex = 0
        Me.ProductsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ProductsGridView})
        '
        'ProductsGridView
        '
        Me.ProductsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ProductIdGridColumn, Me.GridColumn6, Me.GridColumn10, Me.GridColumn1, Me.ProductImportedGridColumn})
        Me.ProductsGridView.GridControl = Me.ProductsGridControl
        Me.ProductsGridView.GroupCount = 1
        Me.ProductsGridView.Name = "ProductsGridView"
        Me.ProductsGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.ProductsGridView.OptionsBehavior.Editable = False
        Me.ProductsGridView.OptionsView.ShowGroupPanel = False
        Me.ProductsGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn6, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'ProductIdGridColumn
        '
        Me.ProductIdGridColumn.Caption = "ID"
        Me.ProductIdGridColumn.FieldName = "ID"
        Me.ProductIdGridColumn.Name = "ProductIdGridColumn"
        Me.ProductIdGridColumn.Visible = True
        Me.ProductIdGridColumn.VisibleIndex = 0
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Proyecto"
        Me.GridColumn6.FieldName = "PROJECTNAME"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 1
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "Producto"
        Me.GridColumn10.FieldName = "Name"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 1
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Versión"
        Me.GridColumn1.FieldName = "Version"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 2
        '
        'ProductImportedGridColumn
        '
        Me.ProductImportedGridColumn.AppearanceCell.Options.UseTextOptions = True
        Me.ProductImportedGridColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ProductImportedGridColumn.Caption = "Importado"
        Me.ProductImportedGridColumn.FieldName = "Imported"
        Me.ProductImportedGridColumn.Name = "ProductImportedGridColumn"
        Me.ProductImportedGridColumn.UnboundType = DevExpress.Data.UnboundColumnType.[Integer]
        Me.ProductImportedGridColumn.Visible = True
        Me.ProductImportedGridColumn.VisibleIndex = 3
        '
        'xCNC360010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 450)
        Me.DescripcionFormulario = "Muestra el resultado de todos los datos importados "
        Me.FechaCreacionFormulario = New Date(2020, 3, 6, 14, 47, 1, 0)
        Me.KeyPreview = True
        Me.Name = "xCNC360010"
        Me.ProgramadorAutor = "JUAN PEREZ LOPEZ"
        Me.Text = "Resultado de Importación"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabPane1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPane1.ResumeLayout(False)
        Me.ProjectsTabNavigationPage.ResumeLayout(False)
        CType(Me.ProjectsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UsersTabNavigationPage.ResumeLayout(False)
        CType(Me.UsersGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsersGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupsTabNavigationPage.ResumeLayout(False)
        CType(Me.GroupsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PuestosTabNavigationPage.ResumeLayout(False)
        CType(Me.PuestosGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProductsTabNavigationPage.ResumeLayout(False)
        CType(Me.ProductsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProductsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabPane1 As DevExpress.XtraBars.Navigation.TabPane
    Friend WithEvents ProjectsTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents ProjectsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents ProjectsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents UsersTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents UsersGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents UsersGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupsTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents GroupsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GroupsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PuestosTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents PuestosGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents PuestosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnProjectId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnUserId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnGroupId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnPuestoId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn14 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn15 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductsTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents ProductsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents ProductsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ProductIdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductImportedGridColumn As DevExpress.XtraGrid.Columns.GridColumn
End Class
End Namespace
