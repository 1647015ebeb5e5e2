Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConflictResolutionForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConflictResolutionForm))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.TabPane1 = New DevExpress.XtraBars.Navigation.TabPane()
        Me.UsuariosTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.UsuariosGridControl = New DevExpress.XtraGrid.GridControl()
        Me.UsuariosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GruposTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.GruposGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GruposGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PuestosTabNavigationPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.PuestosGridControl = New DevExpress.XtraGrid.GridControl()
        Me.PuestosGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.SaveBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.EditBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DeleteBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.TabPane1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPane1.SuspendLayout()
        Me.UsuariosTabNavigationPage.SuspendLayout()
        CType(Me.UsuariosGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsuariosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GruposTabNavigationPage.SuspendLayout()
        CType(Me.GruposGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GruposGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PuestosTabNavigationPage.SuspendLayout()
        CType(Me.PuestosGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.SaveBarButtonItem, Me.EditBarButtonItem, Me.DeleteBarButtonItem})
        Me.RibbonControl.MaxItemId = 12
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.Size = New System.Drawing.Size(802, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(802, 289)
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
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.TabPane1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(802, 289)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'TabPane1
        '
        Me.TabPane1.AllowCollapse = DevExpress.Utils.DefaultBoolean.[Default]
        Me.TabPane1.Controls.Add(Me.UsuariosTabNavigationPage)
        Me.TabPane1.Controls.Add(Me.GruposTabNavigationPage)
        Me.TabPane1.Controls.Add(Me.PuestosTabNavigationPage)
        Me.TabPane1.Location = New System.Drawing.Point(12, 12)
        Me.TabPane1.Name = "TabPane1"
        Me.TabPane1.Pages.AddRange(New DevExpress.XtraBars.Navigation.NavigationPageBase() {Me.UsuariosTabNavigationPage, Me.GruposTabNavigationPage, Me.PuestosTabNavigationPage})
        Me.TabPane1.RegularSize = New System.Drawing.Size(778, 265)
        Me.TabPane1.SelectedPage = Me.UsuariosTabNavigationPage
        Me.TabPane1.Size = New System.Drawing.Size(778, 265)
        Me.TabPane1.TabIndex = 4
        '
        'UsuariosTabNavigationPage
        '
        Me.UsuariosTabNavigationPage.Caption = "Usuarios"
        Me.UsuariosTabNavigationPage.Controls.Add(Me.UsuariosGridControl)
        Me.UsuariosTabNavigationPage.Name = "UsuariosTabNavigationPage"
        Me.UsuariosTabNavigationPage.Size = New System.Drawing.Size(778, 238)
        '
        'UsuariosGridControl
        '
        Me.UsuariosGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsuariosGridControl.Location = New System.Drawing.Point(0, 0)
        Me.UsuariosGridControl.MainView = Me.UsuariosGridView
        Me.UsuariosGridControl.MenuManager = Me.RibbonControl
        Me.UsuariosGridControl.Name = "UsuariosGridControl"
        Me.UsuariosGridControl.Size = New System.Drawing.Size(778, 238)
        Me.UsuariosGridControl.TabIndex = 0
        Me.UsuariosGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.UsuariosGridView})
        '
        'UsuariosGridView
        '
        Me.UsuariosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn12, Me.GridColumn4, Me.GridColumn5})
        Me.UsuariosGridView.GridControl = Me.UsuariosGridControl
        Me.UsuariosGridView.Name = "UsuariosGridView"
        Me.UsuariosGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.UsuariosGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.UsuariosGridView.OptionsBehavior.Editable = False
        Me.UsuariosGridView.OptionsBehavior.[ReadOnly] = True
        Me.UsuariosGridView.OptionsView.ShowGroupPanel = False
        Me.UsuariosGridView.OptionsView.ShowIndicator = False
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "ID"
        Me.GridColumn1.FieldName = "ID"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 80
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "INICIALES"
        Me.GridColumn2.FieldName = "INICPW"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 100
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "NOMBRE"
        Me.GridColumn3.FieldName = "NOMBREPW"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        Me.GridColumn3.Width = 200
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "EMAIL"
        Me.GridColumn12.FieldName = "EMAIL"
        Me.GridColumn12.Name = "GridColumn12"
        Me.GridColumn12.Visible = True
        Me.GridColumn12.VisibleIndex = 3
        Me.GridColumn12.Width = 200
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "PROYECTO"
        Me.GridColumn4.FieldName = "PROJECT_NAME"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 5
        Me.GridColumn4.Width = 100
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "PUESTO"
        Me.GridColumn5.FieldName = "CVEPUESS"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 4
        Me.GridColumn5.Width = 96
        '
        'GruposTabNavigationPage
        '
        Me.GruposTabNavigationPage.Caption = "Grupos"
        Me.GruposTabNavigationPage.Controls.Add(Me.GruposGridControl)
        Me.GruposTabNavigationPage.Name = "GruposTabNavigationPage"
        Me.GruposTabNavigationPage.Size = New System.Drawing.Size(778, 238)
        '
        'GruposGridControl
        '
        Me.GruposGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GruposGridControl.Location = New System.Drawing.Point(0, 0)
        Me.GruposGridControl.MainView = Me.GruposGridView
        Me.GruposGridControl.MenuManager = Me.RibbonControl
        Me.GruposGridControl.Name = "GruposGridControl"
        Me.GruposGridControl.Size = New System.Drawing.Size(778, 238)
        Me.GruposGridControl.TabIndex = 0
        Me.GruposGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GruposGridView})
        '
        'GruposGridView
        '
        Me.GruposGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.GridColumn14})
        Me.GruposGridView.GridControl = Me.GruposGridControl
        Me.GruposGridView.Name = "GruposGridView"
        Me.GruposGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GruposGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GruposGridView.OptionsBehavior.Editable = False
        Me.GruposGridView.OptionsView.ShowGroupPanel = False
        Me.GruposGridView.OptionsView.ShowIndicator = False
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "ID"
        Me.GridColumn6.FieldName = "ID"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 0
        Me.GridColumn6.Width = 80
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "GRUPO"
        Me.GridColumn7.FieldName = "GROUP_NAME"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 1
        Me.GridColumn7.Width = 200
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "DESCRIPCION"
        Me.GridColumn8.FieldName = "GROUP_DESCRIPTION"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 2
        Me.GridColumn8.Width = 200
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "PROYECTO"
        Me.GridColumn14.FieldName = "PROJECT_NAME"
        Me.GridColumn14.Name = "GridColumn14"
        Me.GridColumn14.Visible = True
        Me.GridColumn14.VisibleIndex = 3
        Me.GridColumn14.Width = 296
        '
        'PuestosTabNavigationPage
        '
        Me.PuestosTabNavigationPage.Caption = "Puestos"
        Me.PuestosTabNavigationPage.Controls.Add(Me.PuestosGridControl)
        Me.PuestosTabNavigationPage.Name = "PuestosTabNavigationPage"
        Me.PuestosTabNavigationPage.Size = New System.Drawing.Size(778, 238)
        '
        'PuestosGridControl
        '
        Me.PuestosGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PuestosGridControl.Location = New System.Drawing.Point(0, 0)
        Me.PuestosGridControl.MainView = Me.PuestosGridView
        Me.PuestosGridControl.MenuManager = Me.RibbonControl
        Me.PuestosGridControl.Name = "PuestosGridControl"
        Me.PuestosGridControl.Size = New System.Drawing.Size(778, 238)
        Me.PuestosGridControl.TabIndex = 0
        Me.PuestosGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.PuestosGridView})
        '
        'PuestosGridView
        '
        Me.PuestosGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn9, Me.GridColumn10, Me.GridColumn11, Me.GridColumn13})
        Me.PuestosGridView.GridControl = Me.PuestosGridControl
        Me.PuestosGridView.Name = "PuestosGridView"
        Me.PuestosGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.PuestosGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.PuestosGridView.OptionsBehavior.Editable = False
        Me.PuestosGridView.OptionsView.ShowGroupPanel = False
        Me.PuestosGridView.OptionsView.ShowIndicator = False
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "ID"
        Me.GridColumn9.FieldName = "ID"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 0
        Me.GridColumn9.Width = 80
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "CLAVE"
        Me.GridColumn10.FieldName = "CVEPUESS"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 1
        Me.GridColumn10.Width = 200
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "PUESTO"
        Me.GridColumn11.FieldName = "DESPUESS"
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.Visible = True
        Me.GridColumn11.VisibleIndex = 2
        Me.GridColumn11.Width = 200
        '
        'GridColumn13
        '
        Me.GridColumn13.Caption = "PROYECTO"
        Me.GridColumn13.FieldName = "PROJECT_NAME"
        Me.GridColumn13.Name = "GridColumn13"
        Me.GridColumn13.Visible = True
        Me.GridColumn13.VisibleIndex = 3
        Me.GridColumn13.Width = 296
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControl})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(802, 289)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControl
        '
        Me.LayoutControl.Control = Me.TabPane1
        Me.LayoutControl.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl.Name = "LayoutControl"
        Me.LayoutControl.Size = New System.Drawing.Size(782, 269)
        Me.LayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControl.TextVisible = False
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Configuración"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.SaveBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.EditBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.DeleteBarButtonItem)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "ABC"
        '
        'SaveBarButtonItem
        '
        Me.SaveBarButtonItem.Caption = "Guardar"
        Me.SaveBarButtonItem.Id = 9
        Me.SaveBarButtonItem.ImageOptions.Image = CType(resources.GetObject("SaveBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.SaveBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("SaveBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.SaveBarButtonItem.Name = "SaveBarButtonItem"
        '
        'EditBarButtonItem
        '
        Me.EditBarButtonItem.Caption = "Editar"
        Me.EditBarButtonItem.Id = 10
        Me.EditBarButtonItem.ImageOptions.Image = CType(resources.GetObject("EditBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.EditBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("EditBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.EditBarButtonItem.Name = "EditBarButtonItem"
        '
        'DeleteBarButtonItem
        '
        Me.DeleteBarButtonItem.Caption = "Borrar"
        Me.DeleteBarButtonItem.Id = 11
        Me.DeleteBarButtonItem.ImageOptions.Image = CType(resources.GetObject("DeleteBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.DeleteBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("DeleteBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.DeleteBarButtonItem.Name = "DeleteBarButtonItem"
        '
        'xCNC310010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 450)
        Me.DescripcionFormulario = "Formulario para corrección de conflictos en importación de datos a DbMinetra"
        Me.FechaCreacionFormulario = New Date(2020, 2, 24, 10, 57, 52, 0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "xCNC310010"
        Me.ProgramadorAutor = "PROGRAMADOR EJEMPLO"
        Me.Text = "Conflictos"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.TabPane1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPane1.ResumeLayout(False)
        Me.UsuariosTabNavigationPage.ResumeLayout(False)
        CType(Me.UsuariosGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsuariosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GruposTabNavigationPage.ResumeLayout(False)
        CType(Me.GruposGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GruposGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PuestosTabNavigationPage.ResumeLayout(False)
        CType(Me.PuestosGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PuestosGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TabPane1 As DevExpress.XtraBars.Navigation.TabPane
    Friend WithEvents UsuariosTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents GruposTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents LayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UsuariosGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents UsuariosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GruposGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GruposGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PuestosTabNavigationPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents PuestosGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents PuestosGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn13 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SaveBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents EditBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DeleteBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GridColumn14 As DevExpress.XtraGrid.Columns.GridColumn
End Class
End Namespace
