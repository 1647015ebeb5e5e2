Imports System.ComponentModel

Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCP160010
    Inherits WinForms.eBookGeneralRibbonForm

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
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
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(xCCP160010))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode2 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode3 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode4 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.UsuariosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LoginGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.InicialesGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NombreGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CorreoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.UsuarioMigradoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.DataGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GruposGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GrupoNombreGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GrupoDescripcionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GrupoMigradoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PuestoClaveGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestoDescripcionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestoMigradoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ProductoCodeGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProdutoExpiracionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductoVersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductoMigradoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProyectosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ProjectIdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MessajeGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MigradoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.UsuariosCompletosGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GruposCompletosGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestosCompletosGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProductosCompletosGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MigracionCompletaGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsuariosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GruposGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProductosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProyectosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'UsuariosGridView
        '
        Me.UsuariosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.LoginGridColumn, Me.InicialesGridColumn, Me.NombreGridColumn, Me.CorreoGridColumn, Me.UsuarioMigradoGridColumn})
        Me.UsuariosGridView.GridControl = Me.DataGridControl
        Me.UsuariosGridView.Name = "UsuariosGridView"
        Me.UsuariosGridView.OptionsBehavior.Editable = False
        Me.UsuariosGridView.OptionsBehavior.ReadOnly = True
        Me.UsuariosGridView.OptionsView.ShowGroupPanel = False
        '
        'LoginGridColumn
        '
        Me.LoginGridColumn.Caption = "Login"
        Me.LoginGridColumn.FieldName = "LOGIN"
        Me.LoginGridColumn.Name = "LoginGridColumn"
        Me.LoginGridColumn.Visible = True
        Me.LoginGridColumn.VisibleIndex = 0
        '
        'InicialesGridColumn
        '
        Me.InicialesGridColumn.Caption = "Iniciales"
        Me.InicialesGridColumn.FieldName = "INICPW"
        Me.InicialesGridColumn.Name = "InicialesGridColumn"
        Me.InicialesGridColumn.Visible = True
        Me.InicialesGridColumn.VisibleIndex = 1
        '
        'NombreGridColumn
        '
        Me.NombreGridColumn.Caption = "Nombre"
        Me.NombreGridColumn.FieldName = "NOMBREPW"
        Me.NombreGridColumn.Name = "NombreGridColumn"
        Me.NombreGridColumn.Visible = True
        Me.NombreGridColumn.VisibleIndex = 2
        '
        'CorreoGridColumn
        '
        Me.CorreoGridColumn.Caption = "Correo"
        Me.CorreoGridColumn.FieldName = "EMAIL"
        Me.CorreoGridColumn.Name = "CorreoGridColumn"
        Me.CorreoGridColumn.Visible = True
        Me.CorreoGridColumn.VisibleIndex = 3
        '
        'UsuarioMigradoGridColumn
        '
        Me.UsuarioMigradoGridColumn.Caption = "Migrado"
        Me.UsuarioMigradoGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.UsuarioMigradoGridColumn.FieldName = "MIGRADO"
        Me.UsuarioMigradoGridColumn.Name = "UsuarioMigradoGridColumn"
        Me.UsuarioMigradoGridColumn.Visible = True
        Me.UsuarioMigradoGridColumn.VisibleIndex = 4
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
        'DataGridControl
        '
        GridLevelNode1.LevelTemplate = Me.UsuariosGridView
        GridLevelNode1.RelationName = "Usuarios"
        GridLevelNode2.LevelTemplate = Me.GruposGridView
        GridLevelNode2.RelationName = "Grupos"
        GridLevelNode3.LevelTemplate = Me.PuestosGridView
        GridLevelNode3.RelationName = "Puestos"
        GridLevelNode4.LevelTemplate = Me.ProductosGridView
        GridLevelNode4.RelationName = "Productos"
        Me.DataGridControl.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1, GridLevelNode2, GridLevelNode3, GridLevelNode4})
        Me.DataGridControl.Location = New System.Drawing.Point(12, 12)
        Me.DataGridControl.MainView = Me.ProyectosGridView
        Me.DataGridControl.MenuManager = Me.RibbonControl
        Me.DataGridControl.Name = "DataGridControl"
        Me.DataGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.DataGridControl.Size = New System.Drawing.Size(766, 346)
        Me.DataGridControl.TabIndex = 4
        Me.DataGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GruposGridView, Me.PuestosGridView, Me.ProductosGridView, Me.ProyectosGridView, Me.UsuariosGridView})
        '
        'GruposGridView
        '
        Me.GruposGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GrupoNombreGridColumn, Me.GrupoDescripcionGridColumn, Me.GrupoMigradoGridColumn})
        Me.GruposGridView.GridControl = Me.DataGridControl
        Me.GruposGridView.Name = "GruposGridView"
        Me.GruposGridView.OptionsBehavior.Editable = False
        Me.GruposGridView.OptionsBehavior.ReadOnly = True
        Me.GruposGridView.OptionsView.ShowGroupPanel = False
        '
        'GrupoNombreGridColumn
        '
        Me.GrupoNombreGridColumn.Caption = "Nombre"
        Me.GrupoNombreGridColumn.FieldName = "GROUP_NAME"
        Me.GrupoNombreGridColumn.Name = "GrupoNombreGridColumn"
        Me.GrupoNombreGridColumn.Visible = True
        Me.GrupoNombreGridColumn.VisibleIndex = 0
        '
        'GrupoDescripcionGridColumn
        '
        Me.GrupoDescripcionGridColumn.Caption = "Descripción"
        Me.GrupoDescripcionGridColumn.FieldName = "GROUP_DESCRIPTION"
        Me.GrupoDescripcionGridColumn.Name = "GrupoDescripcionGridColumn"
        Me.GrupoDescripcionGridColumn.Visible = True
        Me.GrupoDescripcionGridColumn.VisibleIndex = 1
        '
        'GrupoMigradoGridColumn
        '
        Me.GrupoMigradoGridColumn.Caption = "Migrado"
        Me.GrupoMigradoGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GrupoMigradoGridColumn.FieldName = "MIGRADO"
        Me.GrupoMigradoGridColumn.Name = "GrupoMigradoGridColumn"
        Me.GrupoMigradoGridColumn.Visible = True
        Me.GrupoMigradoGridColumn.VisibleIndex = 2
        '
        'PuestosGridView
        '
        Me.PuestosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.PuestoClaveGridColumn, Me.PuestoDescripcionGridColumn, Me.PuestoMigradoGridColumn})
        Me.PuestosGridView.GridControl = Me.DataGridControl
        Me.PuestosGridView.Name = "PuestosGridView"
        Me.PuestosGridView.OptionsBehavior.Editable = False
        Me.PuestosGridView.OptionsBehavior.ReadOnly = True
        Me.PuestosGridView.OptionsView.ShowGroupPanel = False
        '
        'PuestoClaveGridColumn
        '
        Me.PuestoClaveGridColumn.Caption = "Clave"
        Me.PuestoClaveGridColumn.FieldName = "CVEPUESS"
        Me.PuestoClaveGridColumn.Name = "PuestoClaveGridColumn"
        Me.PuestoClaveGridColumn.Visible = True
        Me.PuestoClaveGridColumn.VisibleIndex = 0
        '
        'PuestoDescripcionGridColumn
        '
        Me.PuestoDescripcionGridColumn.Caption = "Descripción"
        Me.PuestoDescripcionGridColumn.FieldName = "DESPUESS"
        Me.PuestoDescripcionGridColumn.Name = "PuestoDescripcionGridColumn"
        Me.PuestoDescripcionGridColumn.Visible = True
        Me.PuestoDescripcionGridColumn.VisibleIndex = 1
        '
        'PuestoMigradoGridColumn
        '
        Me.PuestoMigradoGridColumn.Caption = "Migrado"
        Me.PuestoMigradoGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.PuestoMigradoGridColumn.FieldName = "MIGRADO"
        Me.PuestoMigradoGridColumn.Name = "PuestoMigradoGridColumn"
        Me.PuestoMigradoGridColumn.Visible = True
        Me.PuestoMigradoGridColumn.VisibleIndex = 2
        '
        'ProductosGridView
        '
        Me.ProductosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ProductoCodeGridColumn, Me.ProdutoExpiracionGridColumn, Me.ProductoVersionGridColumn, Me.ProductoMigradoGridColumn})
        Me.ProductosGridView.GridControl = Me.DataGridControl
        Me.ProductosGridView.Name = "ProductosGridView"
        Me.ProductosGridView.OptionsBehavior.Editable = False
        Me.ProductosGridView.OptionsBehavior.ReadOnly = True
        Me.ProductosGridView.OptionsView.ShowGroupPanel = False
        '
        'ProductoCodeGridColumn
        '
        Me.ProductoCodeGridColumn.Caption = "Producto"
        Me.ProductoCodeGridColumn.FieldName = "PROGRAMCODE"
        Me.ProductoCodeGridColumn.Name = "ProductoCodeGridColumn"
        Me.ProductoCodeGridColumn.Visible = True
        Me.ProductoCodeGridColumn.VisibleIndex = 0
        '
        'ProdutoExpiracionGridColumn
        '
        Me.ProdutoExpiracionGridColumn.Caption = "Fecha de expiración"
        Me.ProdutoExpiracionGridColumn.FieldName = "EXPIRATIONDATE"
        Me.ProdutoExpiracionGridColumn.Name = "ProdutoExpiracionGridColumn"
        Me.ProdutoExpiracionGridColumn.Visible = True
        Me.ProdutoExpiracionGridColumn.VisibleIndex = 1
        '
        'ProductoVersionGridColumn
        '
        Me.ProductoVersionGridColumn.Caption = "Versión"
        Me.ProductoVersionGridColumn.FieldName = "VERSION"
        Me.ProductoVersionGridColumn.Name = "ProductoVersionGridColumn"
        Me.ProductoVersionGridColumn.Visible = True
        Me.ProductoVersionGridColumn.VisibleIndex = 2
        '
        'ProductoMigradoGridColumn
        '
        Me.ProductoMigradoGridColumn.Caption = "Migrado"
        Me.ProductoMigradoGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.ProductoMigradoGridColumn.FieldName = "MIGRADO"
        Me.ProductoMigradoGridColumn.Name = "ProductoMigradoGridColumn"
        Me.ProductoMigradoGridColumn.Visible = True
        Me.ProductoMigradoGridColumn.VisibleIndex = 3
        '
        'ProyectosGridView
        '
        Me.ProyectosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ProjectIdGridColumn, Me.ProjectNameGridColumn, Me.MessajeGridColumn, Me.MigradoGridColumn, Me.UsuariosCompletosGridColumn, Me.GruposCompletosGridColumn, Me.PuestosCompletosGridColumn, Me.ProductosCompletosGridColumn, Me.MigracionCompletaGridColumn})
        Me.ProyectosGridView.GridControl = Me.DataGridControl
        Me.ProyectosGridView.Name = "ProyectosGridView"
        Me.ProyectosGridView.OptionsBehavior.Editable = False
        Me.ProyectosGridView.OptionsBehavior.ReadOnly = True
        Me.ProyectosGridView.OptionsView.ShowFooter = True
        Me.ProyectosGridView.OptionsView.ShowViewCaption = True
        Me.ProyectosGridView.ViewCaption = "Proyectos"
        '
        'ProjectIdGridColumn
        '
        Me.ProjectIdGridColumn.Caption = "ID"
        Me.ProjectIdGridColumn.FieldName = "ProjectId"
        Me.ProjectIdGridColumn.Name = "ProjectIdGridColumn"
        Me.ProjectIdGridColumn.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Count, "ProjectId", "{0}")})
        Me.ProjectIdGridColumn.Visible = True
        Me.ProjectIdGridColumn.VisibleIndex = 0
        Me.ProjectIdGridColumn.Width = 164
        '
        'ProjectNameGridColumn
        '
        Me.ProjectNameGridColumn.Caption = "Nombre de proyecto"
        Me.ProjectNameGridColumn.FieldName = "ProjectName"
        Me.ProjectNameGridColumn.Name = "ProjectNameGridColumn"
        Me.ProjectNameGridColumn.Visible = True
        Me.ProjectNameGridColumn.VisibleIndex = 1
        Me.ProjectNameGridColumn.Width = 349
        '
        'MessajeGridColumn
        '
        Me.MessajeGridColumn.Caption = "Mensaje"
        Me.MessajeGridColumn.FieldName = "Message"
        Me.MessajeGridColumn.Name = "MessajeGridColumn"
        Me.MessajeGridColumn.Visible = True
        Me.MessajeGridColumn.VisibleIndex = 2
        Me.MessajeGridColumn.Width = 570
        '
        'MigradoGridColumn
        '
        Me.MigradoGridColumn.Caption = "Migrado"
        Me.MigradoGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.MigradoGridColumn.FieldName = "MIGRADO"
        Me.MigradoGridColumn.Name = "MigradoGridColumn"
        Me.MigradoGridColumn.Visible = True
        Me.MigradoGridColumn.VisibleIndex = 3
        Me.MigradoGridColumn.Width = 85
        '
        'UsuariosCompletosGridColumn
        '
        Me.UsuariosCompletosGridColumn.Caption = "Usuarios completos"
        Me.UsuariosCompletosGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.UsuariosCompletosGridColumn.FieldName = "UsuariosCompletos"
        Me.UsuariosCompletosGridColumn.Name = "UsuariosCompletosGridColumn"
        Me.UsuariosCompletosGridColumn.Visible = True
        Me.UsuariosCompletosGridColumn.VisibleIndex = 4
        Me.UsuariosCompletosGridColumn.Width = 94
        '
        'GruposCompletosGridColumn
        '
        Me.GruposCompletosGridColumn.Caption = "Grupos completos"
        Me.GruposCompletosGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GruposCompletosGridColumn.FieldName = "GruposCompletos"
        Me.GruposCompletosGridColumn.Name = "GruposCompletosGridColumn"
        Me.GruposCompletosGridColumn.Visible = True
        Me.GruposCompletosGridColumn.VisibleIndex = 5
        Me.GruposCompletosGridColumn.Width = 88
        '
        'PuestosCompletosGridColumn
        '
        Me.PuestosCompletosGridColumn.Caption = "Puestos completos"
        Me.PuestosCompletosGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.PuestosCompletosGridColumn.FieldName = "PuestosCompletos"
        Me.PuestosCompletosGridColumn.Name = "PuestosCompletosGridColumn"
        Me.PuestosCompletosGridColumn.Visible = True
        Me.PuestosCompletosGridColumn.VisibleIndex = 6
        Me.PuestosCompletosGridColumn.Width = 88
        '
        'ProductosCompletosGridColumn
        '
        Me.ProductosCompletosGridColumn.Caption = "Productos completos"
        Me.ProductosCompletosGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.ProductosCompletosGridColumn.FieldName = "ProductosCompletos"
        Me.ProductosCompletosGridColumn.Name = "ProductosCompletosGridColumn"
        Me.ProductosCompletosGridColumn.Visible = True
        Me.ProductosCompletosGridColumn.VisibleIndex = 7
        Me.ProductosCompletosGridColumn.Width = 88
        '
        'MigracionCompletaGridColumn
        '
        Me.MigracionCompletaGridColumn.Caption = "Migracion completa"
        Me.MigracionCompletaGridColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.MigracionCompletaGridColumn.FieldName = "MigracionCompleta"
        Me.MigracionCompletaGridColumn.Name = "MigracionCompletaGridColumn"
        Me.MigracionCompletaGridColumn.Visible = True
        Me.MigracionCompletaGridColumn.VisibleIndex = 8
        Me.MigracionCompletaGridColumn.Width = 96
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
        'xCCP160010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 450)
        Me.Name = "xCCP160010"
        Me.Text = "Proyectos"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsuariosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GruposGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProductosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProyectosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents DataGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents ProyectosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ProjectIdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MessajeGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MigradoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents UsuariosCompletosGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GruposCompletosGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PuestosCompletosGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductosCompletosGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MigracionCompletaGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents UsuariosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GruposGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PuestosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ProductosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LoginGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents InicialesGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NombreGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CorreoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents UsuarioMigradoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GrupoNombreGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GrupoDescripcionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GrupoMigradoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PuestoClaveGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PuestoDescripcionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PuestoMigradoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductoCodeGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProdutoExpiracionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductoVersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProductoMigradoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
End Class
End Namespace
