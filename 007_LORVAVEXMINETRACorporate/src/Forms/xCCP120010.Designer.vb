Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCP120010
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
        Me.components = New System.ComponentModel.Container()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP120010))
        Me.UsuariosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.uIdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uLoginGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uInicialesGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uNombreGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uEmailGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uTelefonoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uPuestoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DataGridControl = New DevExpress.XtraGrid.GridControl()
        Me.DataGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IDGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NombreGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DescripcionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.AddBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.EditBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DeleteBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ProjectsPermissionsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsuariosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.AddBarButtonItem, Me.EditBarButtonItem, Me.DeleteBarButtonItem, Me.ProjectsPermissionsBarButtonItem})
        Me.RibbonControl.LargeImages = Me.LargeImageCollection
        Me.RibbonControl.MaxItemId = 13
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.Size = New System.Drawing.Size(790, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(790, 289)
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
        'UsuariosGridView
        '
        Me.UsuariosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.uIdGridColumn, Me.uLoginGridColumn, Me.uInicialesGridColumn, Me.uNombreGridColumn, Me.uEmailGridColumn, Me.uTelefonoGridColumn, Me.uPuestoGridColumn})
        Me.UsuariosGridView.GridControl = Me.DataGridControl
        Me.UsuariosGridView.Name = "UsuariosGridView"
        Me.UsuariosGridView.OptionsBehavior.Editable = False
        Me.UsuariosGridView.OptionsBehavior.ReadOnly = True
        Me.UsuariosGridView.OptionsView.ShowGroupPanel = False
        '
        'uIdGridColumn
        '
        Me.uIdGridColumn.Caption = "Id"
        Me.uIdGridColumn.FieldName = "ID"
        Me.uIdGridColumn.Name = "uIdGridColumn"
        Me.uIdGridColumn.Visible = True
        Me.uIdGridColumn.VisibleIndex = 0
        '
        'uLoginGridColumn
        '
        Me.uLoginGridColumn.Caption = "Login"
        Me.uLoginGridColumn.FieldName = "LOGIN"
        Me.uLoginGridColumn.Name = "uLoginGridColumn"
        Me.uLoginGridColumn.Visible = True
        Me.uLoginGridColumn.VisibleIndex = 1
        '
        'uInicialesGridColumn
        '
        Me.uInicialesGridColumn.Caption = "Iniciales"
        Me.uInicialesGridColumn.FieldName = "INICPW"
        Me.uInicialesGridColumn.Name = "uInicialesGridColumn"
        Me.uInicialesGridColumn.Visible = True
        Me.uInicialesGridColumn.VisibleIndex = 2
        '
        'uNombreGridColumn
        '
        Me.uNombreGridColumn.Caption = "Nombre"
        Me.uNombreGridColumn.FieldName = "NOMBREPW"
        Me.uNombreGridColumn.Name = "uNombreGridColumn"
        Me.uNombreGridColumn.Visible = True
        Me.uNombreGridColumn.VisibleIndex = 3
        '
        'uEmailGridColumn
        '
        Me.uEmailGridColumn.Caption = "Correo"
        Me.uEmailGridColumn.FieldName = "EMAIL"
        Me.uEmailGridColumn.Name = "uEmailGridColumn"
        Me.uEmailGridColumn.Visible = True
        Me.uEmailGridColumn.VisibleIndex = 4
        '
        'uTelefonoGridColumn
        '
        Me.uTelefonoGridColumn.Caption = "Teléfono"
        Me.uTelefonoGridColumn.FieldName = "TELEFONO"
        Me.uTelefonoGridColumn.Name = "uTelefonoGridColumn"
        Me.uTelefonoGridColumn.Visible = True
        Me.uTelefonoGridColumn.VisibleIndex = 5
        '
        'uPuestoGridColumn
        '
        Me.uPuestoGridColumn.Caption = "Puesto"
        Me.uPuestoGridColumn.FieldName = "PUESTO"
        Me.uPuestoGridColumn.Name = "uPuestoGridColumn"
        Me.uPuestoGridColumn.Visible = True
        Me.uPuestoGridColumn.VisibleIndex = 6
        '
        'DataGridControl
        '
        GridLevelNode1.LevelTemplate = Me.UsuariosGridView
        GridLevelNode1.RelationName = "Usuarios"
        Me.DataGridControl.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.DataGridControl.Location = New System.Drawing.Point(12, 12)
        Me.DataGridControl.MainView = Me.DataGridView
        Me.DataGridControl.MenuManager = Me.RibbonControl
        Me.DataGridControl.Name = "DataGridControl"
        Me.DataGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.DataGridControl.Size = New System.Drawing.Size(766, 265)
        Me.DataGridControl.TabIndex = 5
        Me.DataGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DataGridView, Me.UsuariosGridView})
        '
        'DataGridView
        '
        Me.DataGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IDGridColumn, Me.NombreGridColumn, Me.DescripcionGridColumn})
        Me.DataGridView.GridControl = Me.DataGridControl
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.DataGridView.OptionsBehavior.Editable = False
        Me.DataGridView.OptionsBehavior.ReadOnly = True
        Me.DataGridView.OptionsFind.AlwaysVisible = True
        Me.DataGridView.OptionsView.ShowViewCaption = True
        Me.DataGridView.ViewCaption = "Grupos"
        '
        'IDGridColumn
        '
        Me.IDGridColumn.Caption = "Id"
        Me.IDGridColumn.FieldName = "ID"
        Me.IDGridColumn.Name = "IDGridColumn"
        '
        'NombreGridColumn
        '
        Me.NombreGridColumn.Caption = "Nombre"
        Me.NombreGridColumn.FieldName = "GROUP_NAME"
        Me.NombreGridColumn.Name = "NombreGridColumn"
        Me.NombreGridColumn.Visible = True
        Me.NombreGridColumn.VisibleIndex = 0
        '
        'DescripcionGridColumn
        '
        Me.DescripcionGridColumn.Caption = "Descripción"
        Me.DescripcionGridColumn.FieldName = "GROUP_DESCRIPTION"
        Me.DescripcionGridColumn.Name = "DescripcionGridColumn"
        Me.DescripcionGridColumn.Visible = True
        Me.DescripcionGridColumn.VisibleIndex = 1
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
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.DataGridControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(790, 289)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(790, 289)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.DataGridControl
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(770, 269)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LargeImageCollection
        '
        Me.LargeImageCollection.ImageSize = New System.Drawing.Size(32, 32)
        Me.LargeImageCollection.ImageStream = CType(resources.GetObject("LargeImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImageCollection.Images.SetKeyName(0, "Group Add.png")
        Me.LargeImageCollection.Images.SetKeyName(1, "Group Delete.png")
        Me.LargeImageCollection.Images.SetKeyName(2, "Group Edit 2.png")
        Me.LargeImageCollection.Images.SetKeyName(3, "excelicon.png")
        Me.LargeImageCollection.Images.SetKeyName(4, "Printer.png")
        Me.LargeImageCollection.Images.SetKeyName(5, "Search.png")
        Me.LargeImageCollection.Images.SetKeyName(6, "Excel.png")
        Me.LargeImageCollection.Images.SetKeyName(7, "Printer.png")
        Me.LargeImageCollection.Images.SetKeyName(8, "Contact.png")
        Me.LargeImageCollection.Images.SetKeyName(9, "Menu.png")
        Me.LargeImageCollection.Images.SetKeyName(10, "Group.png")
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Grupos"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.AddBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.EditBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.DeleteBarButtonItem)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "ABC"
        '
        'AddBarButtonItem
        '
        Me.AddBarButtonItem.Caption = "Agregar"
        Me.AddBarButtonItem.Id = 9
        Me.AddBarButtonItem.ImageOptions.LargeImageIndex = 0
        Me.AddBarButtonItem.Name = "AddBarButtonItem"
        '
        'EditBarButtonItem
        '
        Me.EditBarButtonItem.Caption = "Editar"
        Me.EditBarButtonItem.Id = 10
        Me.EditBarButtonItem.ImageOptions.LargeImageIndex = 2
        Me.EditBarButtonItem.Name = "EditBarButtonItem"
        '
        'DeleteBarButtonItem
        '
        Me.DeleteBarButtonItem.Caption = "Eliminar"
        Me.DeleteBarButtonItem.Id = 11
        Me.DeleteBarButtonItem.ImageOptions.LargeImageIndex = 1
        Me.DeleteBarButtonItem.Name = "DeleteBarButtonItem"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.ProjectsPermissionsBarButtonItem)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Herramientas"
        '
        'ProjectsPermissionsBarButtonItem
        '
        Me.ProjectsPermissionsBarButtonItem.Caption = "Permisos de proyectos"
        Me.ProjectsPermissionsBarButtonItem.Id = 12
        Me.ProjectsPermissionsBarButtonItem.ImageOptions.Image = CType(resources.GetObject("ProjectsPermissionsBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.ProjectsPermissionsBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("ProjectsPermissionsBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.ProjectsPermissionsBarButtonItem.Name = "ProjectsPermissionsBarButtonItem"
        '
        'xCCP120010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 450)
        Me.Name = "xCCP120010"
        Me.Text = "Grupos"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsuariosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents DataGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents DataGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents IDGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents NombreGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DescripcionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents UsuariosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents uIdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uInicialesGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uNombreGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uLoginGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uEmailGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uTelefonoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uPuestoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents AddBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents EditBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DeleteBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ProjectsPermissionsBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
End Class
End Namespace
