Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCP140010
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
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP140010))
        Me.UsuariosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.uIDGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uInicialesGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uNombreGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uLoginGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uCorreoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.uTelefonoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DataGridControl = New DevExpress.XtraGrid.GridControl()
        Me.DataGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ProjectIdColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.VersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EbookServerGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EbookDBGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ConfigServerGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ConfigDBGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PassServerGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PassBDGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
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
        Me.UsuariosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.uIDGridColumn, Me.uInicialesGridColumn, Me.uNombreGridColumn, Me.uLoginGridColumn, Me.uCorreoGridColumn, Me.uTelefonoGridColumn})
        Me.UsuariosGridView.GridControl = Me.DataGridControl
        Me.UsuariosGridView.Name = "UsuariosGridView"
        Me.UsuariosGridView.OptionsBehavior.Editable = False
        Me.UsuariosGridView.OptionsBehavior.ReadOnly = True
        Me.UsuariosGridView.OptionsView.ShowFooter = True
        Me.UsuariosGridView.OptionsView.ShowGroupPanel = False
        '
        'uIDGridColumn
        '
        Me.uIDGridColumn.Caption = "ID"
        Me.uIDGridColumn.FieldName = "ID"
        Me.uIDGridColumn.Name = "uIDGridColumn"
        Me.uIDGridColumn.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Count, "ID", "{0}")})
        Me.uIDGridColumn.Visible = True
        Me.uIDGridColumn.VisibleIndex = 0
        '
        'uInicialesGridColumn
        '
        Me.uInicialesGridColumn.Caption = "Iniciales"
        Me.uInicialesGridColumn.FieldName = "INICPW"
        Me.uInicialesGridColumn.Name = "uInicialesGridColumn"
        Me.uInicialesGridColumn.Visible = True
        Me.uInicialesGridColumn.VisibleIndex = 1
        '
        'uNombreGridColumn
        '
        Me.uNombreGridColumn.Caption = "Nombre"
        Me.uNombreGridColumn.FieldName = "NOMBREPW"
        Me.uNombreGridColumn.Name = "uNombreGridColumn"
        Me.uNombreGridColumn.Visible = True
        Me.uNombreGridColumn.VisibleIndex = 2
        '
        'uLoginGridColumn
        '
        Me.uLoginGridColumn.Caption = "Login"
        Me.uLoginGridColumn.FieldName = "LOGIN"
        Me.uLoginGridColumn.Name = "uLoginGridColumn"
        Me.uLoginGridColumn.Visible = True
        Me.uLoginGridColumn.VisibleIndex = 3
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
        Me.DataGridControl.Size = New System.Drawing.Size(766, 346)
        Me.DataGridControl.TabIndex = 5
        Me.DataGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DataGridView, Me.UsuariosGridView})
        '
        'DataGridView
        '
        Me.DataGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ProjectIdColumn, Me.ProjectNameGridColumn, Me.VersionGridColumn, Me.EbookServerGridColumn, Me.EbookDBGridColumn, Me.ConfigServerGridColumn, Me.ConfigDBGridColumn, Me.PassServerGridColumn, Me.PassBDGridColumn})
        Me.DataGridView.GridControl = Me.DataGridControl
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.OptionsBehavior.AutoExpandAllGroups = True
        Me.DataGridView.OptionsBehavior.Editable = False
        Me.DataGridView.OptionsBehavior.ReadOnly = True
        Me.DataGridView.OptionsView.ShowViewCaption = True
        Me.DataGridView.ViewCaption = "Proyectos"
        '
        'ProjectIdColumn
        '
        Me.ProjectIdColumn.Caption = "ID"
        Me.ProjectIdColumn.FieldName = "ProjectId"
        Me.ProjectIdColumn.Name = "ProjectIdColumn"
        Me.ProjectIdColumn.Visible = True
        Me.ProjectIdColumn.VisibleIndex = 0
        '
        'ProjectNameGridColumn
        '
        Me.ProjectNameGridColumn.Caption = "Nombre"
        Me.ProjectNameGridColumn.FieldName = "ProjectName"
        Me.ProjectNameGridColumn.Name = "ProjectNameGridColumn"
        Me.ProjectNameGridColumn.Visible = True
        Me.ProjectNameGridColumn.VisibleIndex = 1
        '
        'VersionGridColumn
        '
        Me.VersionGridColumn.Caption = "Versión"
        Me.VersionGridColumn.FieldName = "Exe_Version"
        Me.VersionGridColumn.Name = "VersionGridColumn"
        Me.VersionGridColumn.Visible = True
        Me.VersionGridColumn.VisibleIndex = 2
        '
        'EbookServerGridColumn
        '
        Me.EbookServerGridColumn.Caption = "Servidor <Ebook>"
        Me.EbookServerGridColumn.FieldName = "EBOOKSERVER"
        Me.EbookServerGridColumn.Name = "EbookServerGridColumn"
        Me.EbookServerGridColumn.Visible = True
        Me.EbookServerGridColumn.VisibleIndex = 3
        '
        'EbookDBGridColumn
        '
        Me.EbookDBGridColumn.Caption = "Base de datos <Ebook>"
        Me.EbookDBGridColumn.FieldName = "EBOOKDATABASE"
        Me.EbookDBGridColumn.Name = "EbookDBGridColumn"
        Me.EbookDBGridColumn.Visible = True
        Me.EbookDBGridColumn.VisibleIndex = 4
        '
        'ConfigServerGridColumn
        '
        Me.ConfigServerGridColumn.Caption = "Servidor <Config>"
        Me.ConfigServerGridColumn.FieldName = "CONFIGSERVER"
        Me.ConfigServerGridColumn.Name = "ConfigServerGridColumn"
        Me.ConfigServerGridColumn.Visible = True
        Me.ConfigServerGridColumn.VisibleIndex = 5
        '
        'ConfigDBGridColumn
        '
        Me.ConfigDBGridColumn.Caption = "Base de datos <Config>"
        Me.ConfigDBGridColumn.FieldName = "CONFIGDATABASE"
        Me.ConfigDBGridColumn.Name = "ConfigDBGridColumn"
        Me.ConfigDBGridColumn.Visible = True
        Me.ConfigDBGridColumn.VisibleIndex = 6
        '
        'PassServerGridColumn
        '
        Me.PassServerGridColumn.Caption = "Servidor <Password>"
        Me.PassServerGridColumn.FieldName = "PASSWORDSERVER"
        Me.PassServerGridColumn.Name = "PassServerGridColumn"
        Me.PassServerGridColumn.Visible = True
        Me.PassServerGridColumn.VisibleIndex = 7
        '
        'PassBDGridColumn
        '
        Me.PassBDGridColumn.Caption = "Base de datos <Password>"
        Me.PassBDGridColumn.FieldName = "PASSWORDDATABASE"
        Me.PassBDGridColumn.Name = "PassBDGridColumn"
        Me.PassBDGridColumn.Visible = True
        Me.PassBDGridColumn.VisibleIndex = 8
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
        'xCCP140010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 450)
        Me.Name = "xCCP140010"
        Me.Text = "Proyectos"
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
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents DataGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents DataGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ProjectIdColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents VersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EbookServerGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EbookDBGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ConfigServerGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ConfigDBGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PassServerGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PassBDGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents UsuariosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents uIDGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uInicialesGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uNombreGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uLoginGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uCorreoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents uTelefonoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
End Class
End Namespace
