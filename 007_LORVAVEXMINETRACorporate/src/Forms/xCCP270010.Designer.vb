Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCP270010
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCP270010))
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.NewLevelBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.EditLevelBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DeleteLevelBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.AssignProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.EditAssignmentBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.LevelsTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.LevelTreeListColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.LevelParentTreeListColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ProjectNameTreeListColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.LevelSumTreeListColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LevelsTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.NewLevelBarButtonItem, Me.EditLevelBarButtonItem, Me.DeleteLevelBarButtonItem, Me.AssignProjectBarButtonItem, Me.EditAssignmentBarButtonItem})
        Me.RibbonControl.MaxItemId = 14
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.Size = New System.Drawing.Size(800, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LevelsTreeList)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(800, 289)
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
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Opciones"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.NewLevelBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.EditLevelBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.DeleteLevelBarButtonItem)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Acciones"
        '
        'NewLevelBarButtonItem
        '
        Me.NewLevelBarButtonItem.Caption = "Nuevo"
        Me.NewLevelBarButtonItem.Id = 9
        Me.NewLevelBarButtonItem.ImageOptions.Image = CType(resources.GetObject("NewLevelBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.NewLevelBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("NewLevelBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.NewLevelBarButtonItem.Name = "NewLevelBarButtonItem"
        '
        'EditLevelBarButtonItem
        '
        Me.EditLevelBarButtonItem.Caption = "Editar"
        Me.EditLevelBarButtonItem.Id = 10
        Me.EditLevelBarButtonItem.ImageOptions.Image = CType(resources.GetObject("EditLevelBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.EditLevelBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("EditLevelBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.EditLevelBarButtonItem.Name = "EditLevelBarButtonItem"
        '
        'DeleteLevelBarButtonItem
        '
        Me.DeleteLevelBarButtonItem.Caption = "Eliminar"
        Me.DeleteLevelBarButtonItem.Id = 11
        Me.DeleteLevelBarButtonItem.ImageOptions.Image = CType(resources.GetObject("DeleteLevelBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.DeleteLevelBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("DeleteLevelBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.DeleteLevelBarButtonItem.Name = "DeleteLevelBarButtonItem"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.AssignProjectBarButtonItem)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.EditAssignmentBarButtonItem)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Asignación proyectos"
        '
        'AssignProjectBarButtonItem
        '
        Me.AssignProjectBarButtonItem.Caption = "Asignar proyecto"
        Me.AssignProjectBarButtonItem.Id = 12
        Me.AssignProjectBarButtonItem.ImageOptions.Image = CType(resources.GetObject("AssignProjectBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.AssignProjectBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("AssignProjectBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.AssignProjectBarButtonItem.Name = "AssignProjectBarButtonItem"
        '
        'EditAssignmentBarButtonItem
        '
        Me.EditAssignmentBarButtonItem.Caption = "Editar proyecto"
        Me.EditAssignmentBarButtonItem.Id = 13
        Me.EditAssignmentBarButtonItem.ImageOptions.Image = CType(resources.GetObject("EditAssignmentBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.EditAssignmentBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("EditAssignmentBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.EditAssignmentBarButtonItem.Name = "EditAssignmentBarButtonItem"
        '
        'LevelsTreeList
        '
        Me.LevelsTreeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.LevelTreeListColumn, Me.LevelParentTreeListColumn, Me.ProjectNameTreeListColumn, Me.LevelSumTreeListColumn, Me.TreeListColumn1})
        Me.LevelsTreeList.Cursor = System.Windows.Forms.Cursors.Default
        Me.LevelsTreeList.CustomizationFormBounds = New System.Drawing.Rectangle(592, 308, 260, 232)
        Me.LevelsTreeList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LevelsTreeList.Location = New System.Drawing.Point(0, 0)
        Me.LevelsTreeList.Name = "LevelsTreeList"
        Me.LevelsTreeList.OptionsBehavior.Editable = False
        Me.LevelsTreeList.Size = New System.Drawing.Size(800, 289)
        Me.LevelsTreeList.TabIndex = 2
        '
        'LevelTreeListColumn
        '
        Me.LevelTreeListColumn.Caption = "Nivel"
        Me.LevelTreeListColumn.FieldName = "Level"
        Me.LevelTreeListColumn.Name = "LevelTreeListColumn"
        Me.LevelTreeListColumn.Visible = True
        Me.LevelTreeListColumn.VisibleIndex = 0
        '
        'LevelParentTreeListColumn
        '
        Me.LevelParentTreeListColumn.Caption = "SubNivel"
        Me.LevelParentTreeListColumn.FieldName = "LevelParent"
        Me.LevelParentTreeListColumn.Name = "LevelParentTreeListColumn"
        Me.LevelParentTreeListColumn.Visible = True
        Me.LevelParentTreeListColumn.VisibleIndex = 1
        '
        'ProjectNameTreeListColumn
        '
        Me.ProjectNameTreeListColumn.Caption = "Proyecto"
        Me.ProjectNameTreeListColumn.FieldName = "ProjectName"
        Me.ProjectNameTreeListColumn.Name = "ProjectNameTreeListColumn"
        Me.ProjectNameTreeListColumn.Visible = True
        Me.ProjectNameTreeListColumn.VisibleIndex = 4
        '
        'LevelSumTreeListColumn
        '
        Me.LevelSumTreeListColumn.Caption = "Nivel"
        Me.LevelSumTreeListColumn.FieldName = "LevelSum"
        Me.LevelSumTreeListColumn.Name = "LevelSumTreeListColumn"
        Me.LevelSumTreeListColumn.Visible = True
        Me.LevelSumTreeListColumn.VisibleIndex = 3
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "Alias"
        Me.TreeListColumn1.FieldName = "LevelAlias"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 2
        '
        'xCCP270010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.DescripcionFormulario = "Formulario para visualizar los diferentes niveles definidos en la organización"
        Me.FechaCreacionFormulario = New Date(2020, 5, 22, 2, 11, 12, 0)
        Me.KeyPreview = True
        Me.Name = "xCCP270010"
        Me.ProgramadorAutor = "CARLOS RUIZ MENDOZA"
        Me.Text = "Lista de niveles"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LevelsTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents NewLevelBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LevelsTreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LevelTreeListColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents LevelParentTreeListColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ProjectNameTreeListColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents EditLevelBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DeleteLevelBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LevelSumTreeListColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents AssignProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents EditAssignmentBarButtonItem As DevExpress.XtraBars.BarButtonItem
End Class
End Namespace
