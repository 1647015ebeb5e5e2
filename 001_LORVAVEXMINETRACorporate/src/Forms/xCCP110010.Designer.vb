Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class xCCP110010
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP110010))
        Me.GruposGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gIdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gDescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DataGridControl = New DevExpress.XtraGrid.GridControl()
        Me.DataGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IDGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.InicpwGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LoginGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NombreGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EmailGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.AddBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.EditBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DeleteBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ProjectsPermissionsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GruposGridView, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.AddBarButtonItem, Me.BarButtonItem1, Me.EditBarButtonItem, Me.DeleteBarButtonItem, Me.ProjectsPermissionsBarButtonItem})
        Me.RibbonControl.LargeImages = Me.LargeImageCollection
        Me.RibbonControl.MaxItemId = 14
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
        'GruposGridView
        '
        Me.GruposGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.gIdGridColumn, Me.gNameGridColumn, Me.gDescriptionGridColumn})
        Me.GruposGridView.GridControl = Me.DataGridControl
        Me.GruposGridView.Name = "GruposGridView"
        Me.GruposGridView.OptionsBehavior.Editable = False
        Me.GruposGridView.OptionsBehavior.ReadOnly = True
        Me.GruposGridView.OptionsView.ShowGroupPanel = False
        '
        'gIdGridColumn
        '
        Me.gIdGridColumn.Caption = "Id"
        Me.gIdGridColumn.FieldName = "ID"
        Me.gIdGridColumn.Name = "gIdGridColumn"
        Me.gIdGridColumn.Visible = True
        Me.gIdGridColumn.VisibleIndex = 0
        '
        'gNameGridColumn
        '
        Me.gNameGridColumn.Caption = "Nombre"
        Me.gNameGridColumn.FieldName = "GROUP_NAME"
        Me.gNameGridColumn.Name = "gNameGridColumn"
        Me.gNameGridColumn.Visible = True
        Me.gNameGridColumn.VisibleIndex = 1
        '
        'gDescriptionGridColumn
        '
        Me.gDescriptionGridColumn.Caption = "Descripción"
        Me.gDescriptionGridColumn.FieldName = "GROUP_DESCRIPTION"
        Me.gDescriptionGridColumn.Name = "gDescriptionGridColumn"
        Me.gDescriptionGridColumn.Visible = True
        Me.gDescriptionGridColumn.VisibleIndex = 2
        '
        'DataGridControl
        '
        GridLevelNode1.LevelTemplate = Me.GruposGridView
        GridLevelNode1.RelationName = "Grupos"
        Me.DataGridControl.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.DataGridControl.Location = New System.Drawing.Point(12, 12)
        Me.DataGridControl.MainView = Me.DataGridView
        Me.DataGridControl.MenuManager = Me.RibbonControl
        Me.DataGridControl.Name = "DataGridControl"
        Me.DataGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.DataGridControl.Size = New System.Drawing.Size(766, 265)
        Me.DataGridControl.TabIndex = 4
        Me.DataGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DataGridView, Me.GruposGridView})
        '
        'DataGridView
        '
        Me.DataGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IDGridColumn, Me.InicpwGridColumn, Me.LoginGridColumn, Me.NombreGridColumn, Me.EmailGridColumn, Me.PuestoGridColumn})
        Me.DataGridView.GridControl = Me.DataGridControl
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.DataGridView.OptionsBehavior.Editable = False
        Me.DataGridView.OptionsBehavior.ReadOnly = True
        Me.DataGridView.OptionsFind.AlwaysVisible = True
        Me.DataGridView.OptionsView.ShowViewCaption = True
        Me.DataGridView.ViewCaption = "Usuarios"
        '
        'IDGridColumn
        '
        Me.IDGridColumn.Caption = "Id"
        Me.IDGridColumn.FieldName = "ID"
        Me.IDGridColumn.Name = "IDGridColumn"
        '
        'InicpwGridColumn
        '
        Me.InicpwGridColumn.Caption = "Iniciales"
        Me.InicpwGridColumn.FieldName = "INICPW"
        Me.InicpwGridColumn.Name = "InicpwGridColumn"
        Me.InicpwGridColumn.Visible = True
        Me.InicpwGridColumn.VisibleIndex = 1
        '
        'LoginGridColumn
        '
        Me.LoginGridColumn.Caption = "Login"
        Me.LoginGridColumn.FieldName = "LOGIN"
        Me.LoginGridColumn.Name = "LoginGridColumn"
        Me.LoginGridColumn.Visible = True
        Me.LoginGridColumn.VisibleIndex = 0
        '
        'NombreGridColumn
        '
        Me.NombreGridColumn.Caption = "Nombre"
        Me.NombreGridColumn.FieldName = "NOMBREPW"
        Me.NombreGridColumn.Name = "NombreGridColumn"
        Me.NombreGridColumn.Visible = True
        Me.NombreGridColumn.VisibleIndex = 2
        '
        'EmailGridColumn
        '
        Me.EmailGridColumn.Caption = "Email"
        Me.EmailGridColumn.FieldName = "EMAIL"
        Me.EmailGridColumn.Name = "EmailGridColumn"
        Me.EmailGridColumn.Visible = True
        Me.EmailGridColumn.VisibleIndex = 3
        '
        'PuestoGridColumn
        '
        Me.PuestoGridColumn.Caption = "Puesto"
        Me.PuestoGridColumn.FieldName = "DESPUESS"
        Me.PuestoGridColumn.Name = "PuestoGridColumn"
        Me.PuestoGridColumn.Visible = True
        Me.PuestoGridColumn.VisibleIndex = 4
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
        Me.LayoutControl1.TabIndex = 0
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
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Usuarios"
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
        Me.EditBarButtonItem.Id = 11
        Me.EditBarButtonItem.ImageOptions.LargeImageIndex = 2
        Me.EditBarButtonItem.Name = "EditBarButtonItem"
        '
        'DeleteBarButtonItem
        '
        Me.DeleteBarButtonItem.Caption = "Eliminar"
        Me.DeleteBarButtonItem.Id = 12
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
        Me.ProjectsPermissionsBarButtonItem.Caption = "Permisos de Proyectos"
        Me.ProjectsPermissionsBarButtonItem.Id = 13
        Me.ProjectsPermissionsBarButtonItem.ImageOptions.LargeImageIndex = 10
        Me.ProjectsPermissionsBarButtonItem.Name = "ProjectsPermissionsBarButtonItem"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "BarButtonItem1"
        Me.BarButtonItem1.Id = 10
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'LargeImageCollection
        '
        Me.LargeImageCollection.ImageSize = New System.Drawing.Size(32, 32)
        Me.LargeImageCollection.ImageStream = CType(resources.GetObject("LargeImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImageCollection.Images.SetKeyName(0, "Accountant 2 Add.png")
        Me.LargeImageCollection.Images.SetKeyName(1, "Accountant 2 Delete.png")
        Me.LargeImageCollection.Images.SetKeyName(2, "Accountant 2 Edit 1.png")
        Me.LargeImageCollection.Images.SetKeyName(3, "excelicon.png")
        Me.LargeImageCollection.Images.SetKeyName(4, "Printer.png")
        Me.LargeImageCollection.Images.SetKeyName(5, "Search.png")
        Me.LargeImageCollection.Images.SetKeyName(6, "Excel.png")
        Me.LargeImageCollection.Images.SetKeyName(7, "Printer.png")
        Me.LargeImageCollection.Images.SetKeyName(8, "Contact.png")
        Me.LargeImageCollection.Images.SetKeyName(9, "Menu.png")
        Me.LargeImageCollection.Images.SetKeyName(10, "Money Box In.png")
        '
        'xCCP110010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 450)
        Me.Name = "xCCP110010"
        Me.Text = "Usuarios"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GruposGridView, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents DataGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents DataGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents IDGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents InicpwGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LoginGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NombreGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EmailGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PuestoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GruposGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gIdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gDescriptionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents AddBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents EditBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DeleteBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ProjectsPermissionsBarButtonItem As DevExpress.XtraBars.BarButtonItem
End Class
End Namespace
