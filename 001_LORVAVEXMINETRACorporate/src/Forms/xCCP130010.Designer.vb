Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class xCCP130010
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
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP130010))
        Me.UsuariosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.uIdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uLoginGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uInicialesGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uNombreGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uCorreoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uTelefonoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DataGridControl = New DevExpress.XtraGrid.GridControl()
        Me.DataGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IDGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ClaveGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DescripcionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.AddBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.EditBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DeleteBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection()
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
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.AddBarButtonItem, Me.EditBarButtonItem, Me.DeleteBarButtonItem})
        Me.RibbonControl.LargeImages = Me.LargeImageCollection
        Me.RibbonControl.MaxItemId = 12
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
        Me.UsuariosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.uIdGridColumn, Me.uLoginGridColumn, Me.uInicialesGridColumn, Me.uNombreGridColumn, Me.uCorreoGridColumn, Me.uTelefonoGridColumn})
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
        'uCorreoGridColumn
        '
        Me.uCorreoGridColumn.Caption = "Correo"
        Me.uCorreoGridColumn.FieldName = "EMAIL"
        Me.uCorreoGridColumn.Name = "uCorreoGridColumn"
        Me.uCorreoGridColumn.Visible = True
        Me.uCorreoGridColumn.VisibleIndex = 4
        '
        'uTelefonoGridColumn
        '
        Me.uTelefonoGridColumn.Caption = "Teléfono"
        Me.uTelefonoGridColumn.FieldName = "TELEFONO"
        Me.uTelefonoGridColumn.Name = "uTelefonoGridColumn"
        Me.uTelefonoGridColumn.Visible = True
        Me.uTelefonoGridColumn.VisibleIndex = 5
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
        Me.DataGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IDGridColumn, Me.ClaveGridColumn, Me.DescripcionGridColumn})
        Me.DataGridView.GridControl = Me.DataGridControl
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.DataGridView.OptionsBehavior.Editable = False
        Me.DataGridView.OptionsBehavior.ReadOnly = True
        Me.DataGridView.OptionsFind.AlwaysVisible = True
        Me.DataGridView.OptionsView.ShowViewCaption = True
        Me.DataGridView.ViewCaption = "Puestos"
        '
        'IDGridColumn
        '
        Me.IDGridColumn.Caption = "Id"
        Me.IDGridColumn.FieldName = "ID"
        Me.IDGridColumn.Name = "IDGridColumn"
        '
        'ClaveGridColumn
        '
        Me.ClaveGridColumn.Caption = "Clave"
        Me.ClaveGridColumn.FieldName = "CVEPUESS"
        Me.ClaveGridColumn.Name = "ClaveGridColumn"
        Me.ClaveGridColumn.Visible = True
        Me.ClaveGridColumn.VisibleIndex = 0
        '
        'DescripcionGridColumn
        '
        Me.DescripcionGridColumn.Caption = "Descripción"
        Me.DescripcionGridColumn.FieldName = "DESPUESS"
        Me.DescripcionGridColumn.Name = "DescripcionGridColumn"
        Me.DescripcionGridColumn.Visible = True
        Me.DescripcionGridColumn.VisibleIndex = 1
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style14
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
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Puestos"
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
        Me.AddBarButtonItem.ImageOptions.LargeImageIndex = 5
        Me.AddBarButtonItem.Name = "AddBarButtonItem"
        '
        'EditBarButtonItem
        '
        Me.EditBarButtonItem.Caption = "Editar"
        Me.EditBarButtonItem.Id = 10
        Me.EditBarButtonItem.ImageOptions.LargeImageIndex = 7
        Me.EditBarButtonItem.Name = "EditBarButtonItem"
        '
        'DeleteBarButtonItem
        '
        Me.DeleteBarButtonItem.Caption = "Eliminar"
        Me.DeleteBarButtonItem.Id = 11
        Me.DeleteBarButtonItem.ImageOptions.LargeImageIndex = 6
        Me.DeleteBarButtonItem.Name = "DeleteBarButtonItem"
        '
        'LargeImageCollection
        '
        Me.LargeImageCollection.ImageSize = New System.Drawing.Size(32, 32)
        Me.LargeImageCollection.ImageStream = CType(resources.GetObject("LargeImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImageCollection.Images.SetKeyName(0, "Group 2 Add.png")
        Me.LargeImageCollection.Images.SetKeyName(1, "Group 2 Delete.png")
        Me.LargeImageCollection.Images.SetKeyName(2, "Group 6 Edit 2.png")
        Me.LargeImageCollection.Images.SetKeyName(3, "ExcelIcon64.png")
        Me.LargeImageCollection.Images.SetKeyName(4, "Printer.png")
        Me.LargeImageCollection.Images.SetKeyName(5, "Security 2 Add.png")
        Me.LargeImageCollection.Images.SetKeyName(6, "Security 2 Delete.png")
        Me.LargeImageCollection.Images.SetKeyName(7, "Security 2 Rating.png")
        Me.LargeImageCollection.Images.SetKeyName(8, "Search.png")
        Me.LargeImageCollection.Images.SetKeyName(9, "Excel.png")
        Me.LargeImageCollection.Images.SetKeyName(10, "Printer.png")
        Me.LargeImageCollection.Images.SetKeyName(11, "Menu.png")
        Me.LargeImageCollection.Images.SetKeyName(12, "Group 2.png")
        Me.LargeImageCollection.Images.SetKeyName(13, "Group.png")
        '
        'xCCP130010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 450)
        Me.Name = "xCCP130010"
        Me.Text = "Puestos"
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
    Friend WithEvents ClaveGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DescripcionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents UsuariosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents uIdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uLoginGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uInicialesGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uNombreGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uCorreoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uTelefonoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents AddBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents EditBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DeleteBarButtonItem As DevExpress.XtraBars.BarButtonItem
End Class
End Namespace
