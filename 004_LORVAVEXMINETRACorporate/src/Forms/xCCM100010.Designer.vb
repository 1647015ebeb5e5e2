Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCCM100010
    Inherits LORVAVEX.MINETRA.WinForms.MinetraMainMenuRibbonMDIForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCCM100010))
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.UsuariosBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.GruposBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.PuestosBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.PrivilegiosBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ProyectosBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ProductosBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.LicenciasBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ProyectosMigradosBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.UpdateProductsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ImportPorjectsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.LevelsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.ProjectAdminBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem3 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem4 = New DevExpress.XtraBars.BarSubItem()
        Me.CHKBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup5 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPage3 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup6 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarLinkContainerItem1 = New DevExpress.XtraBars.BarLinkContainerItem()
        Me.BarSubItem5 = New DevExpress.XtraBars.BarSubItem()
        Me.ConfigGeneralBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmallImageStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainApplicationMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonDropDownControl = Me.MainApplicationMenu
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.UsuariosBarButtonItem, Me.ProyectosBarButtonItem, Me.ProductosBarButtonItem, Me.GruposBarButtonItem, Me.PuestosBarButtonItem, Me.LicenciasBarButtonItem, Me.ProyectosMigradosBarButtonItem, Me.BarSubItem1, Me.BarSubItem2, Me.BarSubItem3, Me.BarSubItem4, Me.UpdateProductsBarButtonItem, Me.PrivilegiosBarButtonItem, Me.ImportPorjectsBarButtonItem, Me.LevelsBarButtonItem, Me.ProjectAdminBarButtonItem, Me.CHKBarButtonItem, Me.BarButtonItem1, Me.BarLinkContainerItem1, Me.BarSubItem5, Me.ConfigGeneralBarButtonItem})
        Me.RibbonControl.MaxItemId = 72
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage2, Me.RibbonPage3})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(790, 158)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'LargeImage
        '
        Me.LargeImage.ImageStream = CType(resources.GetObject("LargeImage.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImage.Images.SetKeyName(0, "Documents New_32x32.png")
        Me.LargeImage.Images.SetKeyName(1, "Documents Timestamp_32x32.png")
        Me.LargeImage.Images.SetKeyName(2, "Documents Check Out_32x32.png")
        Me.LargeImage.Images.SetKeyName(3, "Documents Check_32x32.png")
        Me.LargeImage.Images.SetKeyName(4, "Documents Delete_32x32.png")
        Me.LargeImage.Images.SetKeyName(5, "Perspective Save Configuration_32x32.png")
        Me.LargeImage.Images.SetKeyName(6, "Group_32x32.png")
        Me.LargeImage.Images.SetKeyName(7, "Shipping 2.png")
        Me.LargeImage.Images.SetKeyName(8, "Software.png")
        Me.LargeImage.Images.SetKeyName(9, "Bank 2 Add_32x32.png")
        Me.LargeImage.Images.SetKeyName(10, "Building_32x32.png")
        Me.LargeImage.Images.SetKeyName(11, "Graphic-Design_32x32.png")
        Me.LargeImage.Images.SetKeyName(12, "Industrial_32x32.png")
        Me.LargeImage.Images.SetKeyName(13, "Industrial-2_32x32.png")
        Me.LargeImage.Images.SetKeyName(14, "Mathematics_32x32.png")
        Me.LargeImage.Images.SetKeyName(15, "Printing-and-Publishing_32x32.png")
        Me.LargeImage.Images.SetKeyName(16, "Security_32x32.png")
        Me.LargeImage.Images.SetKeyName(17, "Mail List.png")
        Me.LargeImage.Images.SetKeyName(18, "Logout.png")
        Me.LargeImage.Images.SetKeyName(19, "Check Book.png")
        Me.LargeImage.Images.SetKeyName(20, "confg_32.png")
        Me.LargeImage.Images.SetKeyName(21, "open_32x32.png")
        '
        'SmallImageStatus
        '
        Me.SmallImageStatus.ImageStream = CType(resources.GetObject("SmallImageStatus.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.SmallImageStatus.Images.SetKeyName(0, "User 3_12x12.png")
        Me.SmallImageStatus.Images.SetKeyName(1, "Software.png")
        Me.SmallImageStatus.Images.SetKeyName(2, "Window.png")
        Me.SmallImageStatus.Images.SetKeyName(3, "Symbol New.png")
        Me.SmallImageStatus.Images.SetKeyName(4, "Symbol Information 2.png")
        Me.SmallImageStatus.Images.SetKeyName(5, "Email Edit 2.png")
        Me.SmallImageStatus.Images.SetKeyName(6, "Flag.png")
        '
        'XtraMinetraToolBar1
        '
        Me.XtraMinetraToolBar1.Location = New System.Drawing.Point(743, 158)
        Me.XtraMinetraToolBar1.Size = New System.Drawing.Size(47, 417)
        Me.XtraMinetraToolBar1.Visible = False
        '
        'MainApplicationMenu
        '
        Me.MainApplicationMenu.ItemLinks.Add(Me.BarSubItem1)
        Me.MainApplicationMenu.ItemLinks.Add(Me.BarSubItem2)
        Me.MainApplicationMenu.ItemLinks.Add(Me.BarSubItem3)
        Me.MainApplicationMenu.ItemLinks.Add(Me.BarSubItem4)
        Me.MainApplicationMenu.ItemLinks.Add(Me.BarSubItem5)
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Usuarios"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.UsuariosBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.GruposBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.PuestosBarButtonItem)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Usuarios"
        '
        'UsuariosBarButtonItem
        '
        Me.UsuariosBarButtonItem.Caption = "Usuarios"
        Me.UsuariosBarButtonItem.Id = 49
        Me.UsuariosBarButtonItem.ImageOptions.Image = CType(resources.GetObject("UsuariosBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.UsuariosBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("UsuariosBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.UsuariosBarButtonItem.Name = "UsuariosBarButtonItem"
        '
        'GruposBarButtonItem
        '
        Me.GruposBarButtonItem.Caption = "Grupos"
        Me.GruposBarButtonItem.Id = 52
        Me.GruposBarButtonItem.ImageOptions.Image = CType(resources.GetObject("GruposBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.GruposBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("GruposBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.GruposBarButtonItem.Name = "GruposBarButtonItem"
        '
        'PuestosBarButtonItem
        '
        Me.PuestosBarButtonItem.Caption = "Puestos"
        Me.PuestosBarButtonItem.Id = 53
        Me.PuestosBarButtonItem.ImageOptions.Image = CType(resources.GetObject("PuestosBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.PuestosBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("PuestosBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.PuestosBarButtonItem.Name = "PuestosBarButtonItem"
        '
        'PrivilegiosBarButtonItem
        '
        Me.PrivilegiosBarButtonItem.Caption = "Privilegios"
        Me.PrivilegiosBarButtonItem.Id = 63
        Me.PrivilegiosBarButtonItem.ImageOptions.Image = CType(resources.GetObject("PrivilegiosBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.PrivilegiosBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("PrivilegiosBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.PrivilegiosBarButtonItem.Name = "PrivilegiosBarButtonItem"
        Me.PrivilegiosBarButtonItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ProyectosBarButtonItem
        '
        Me.ProyectosBarButtonItem.Caption = "Resumen de proyectos"
        Me.ProyectosBarButtonItem.Id = 50
        Me.ProyectosBarButtonItem.ImageOptions.Image = CType(resources.GetObject("ProyectosBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.ProyectosBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("ProyectosBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.ProyectosBarButtonItem.Name = "ProyectosBarButtonItem"
        '
        'ProductosBarButtonItem
        '
        Me.ProductosBarButtonItem.Caption = "Productos"
        Me.ProductosBarButtonItem.Id = 51
        Me.ProductosBarButtonItem.ImageOptions.Image = CType(resources.GetObject("ProductosBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.ProductosBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("ProductosBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.ProductosBarButtonItem.Name = "ProductosBarButtonItem"
        '
        'LicenciasBarButtonItem
        '
        Me.LicenciasBarButtonItem.Caption = "Licencias"
        Me.LicenciasBarButtonItem.Id = 54
        Me.LicenciasBarButtonItem.ImageOptions.Image = CType(resources.GetObject("LicenciasBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.LicenciasBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("LicenciasBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.LicenciasBarButtonItem.Name = "LicenciasBarButtonItem"
        '
        'ProyectosMigradosBarButtonItem
        '
        Me.ProyectosMigradosBarButtonItem.Caption = "Proyectos migrados"
        Me.ProyectosMigradosBarButtonItem.Id = 55
        Me.ProyectosMigradosBarButtonItem.ImageOptions.Image = CType(resources.GetObject("ProyectosMigradosBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.ProyectosMigradosBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("ProyectosMigradosBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.ProyectosMigradosBarButtonItem.Name = "ProyectosMigradosBarButtonItem"
        '
        'UpdateProductsBarButtonItem
        '
        Me.UpdateProductsBarButtonItem.Caption = "Actualización de productos"
        Me.UpdateProductsBarButtonItem.Id = 62
        Me.UpdateProductsBarButtonItem.ImageOptions.Image = CType(resources.GetObject("UpdateProductsBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.UpdateProductsBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("UpdateProductsBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.UpdateProductsBarButtonItem.Name = "UpdateProductsBarButtonItem"
        '
        'ImportPorjectsBarButtonItem
        '
        Me.ImportPorjectsBarButtonItem.Caption = "Migrar proyectos"
        Me.ImportPorjectsBarButtonItem.Id = 64
        Me.ImportPorjectsBarButtonItem.ImageOptions.Image = CType(resources.GetObject("ImportPorjectsBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.ImportPorjectsBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("ImportPorjectsBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.ImportPorjectsBarButtonItem.Name = "ImportPorjectsBarButtonItem"
        '
        'LevelsBarButtonItem
        '
        Me.LevelsBarButtonItem.Caption = "Jerarquía de proyectos"
        Me.LevelsBarButtonItem.Id = 65
        Me.LevelsBarButtonItem.ImageOptions.Image = CType(resources.GetObject("LevelsBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.LevelsBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("LevelsBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.LevelsBarButtonItem.Name = "LevelsBarButtonItem"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "Usuarios"
        Me.BarSubItem1.Description = "Administración de usuarios"
        Me.BarSubItem1.Id = 57
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(CType(16, DevExpress.XtraBars.BarLinkUserDefines), Me.UsuariosBarButtonItem, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.PuestosBarButtonItem), New DevExpress.XtraBars.LinkPersistInfo(Me.GruposBarButtonItem)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarSubItem2
        '
        Me.BarSubItem2.Caption = "Proyectos"
        Me.BarSubItem2.Description = "Administración de proyectos"
        Me.BarSubItem2.Id = 59
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ProjectAdminBarButtonItem), New DevExpress.XtraBars.LinkPersistInfo(Me.ProyectosBarButtonItem), New DevExpress.XtraBars.LinkPersistInfo(Me.LevelsBarButtonItem), New DevExpress.XtraBars.LinkPersistInfo(Me.ProyectosMigradosBarButtonItem), New DevExpress.XtraBars.LinkPersistInfo(Me.ImportPorjectsBarButtonItem)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'ProjectAdminBarButtonItem
        '
        Me.ProjectAdminBarButtonItem.Caption = "Administrar proyectos"
        Me.ProjectAdminBarButtonItem.Id = 66
        Me.ProjectAdminBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("ProjectAdminBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.ProjectAdminBarButtonItem.Name = "ProjectAdminBarButtonItem"
        '
        'BarSubItem3
        '
        Me.BarSubItem3.Caption = "Productos"
        Me.BarSubItem3.Description = "Administración de productos"
        Me.BarSubItem3.Id = 60
        Me.BarSubItem3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ProductosBarButtonItem), New DevExpress.XtraBars.LinkPersistInfo(Me.LicenciasBarButtonItem), New DevExpress.XtraBars.LinkPersistInfo(Me.UpdateProductsBarButtonItem)})
        Me.BarSubItem3.Name = "BarSubItem3"
        '
        'BarSubItem4
        '
        Me.BarSubItem4.Caption = "Utilerias"
        Me.BarSubItem4.Description = "Utilerias varias"
        Me.BarSubItem4.Id = 61
        Me.BarSubItem4.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.CHKBarButtonItem)})
        Me.BarSubItem4.Name = "BarSubItem4"
        '
        'CHKBarButtonItem
        '
        Me.CHKBarButtonItem.Caption = "Verificación de tablas"
        Me.CHKBarButtonItem.Id = 67
        Me.CHKBarButtonItem.ImageOptions.Image = CType(resources.GetObject("CHKBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.CHKBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("CHKBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.CHKBarButtonItem.Name = "CHKBarButtonItem"
        '
        'RibbonPage2
        '
        Me.RibbonPage2.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup5, Me.RibbonPageGroup2})
        Me.RibbonPage2.Name = "RibbonPage2"
        Me.RibbonPage2.Text = "Proyectos"
        '
        'RibbonPageGroup5
        '
        Me.RibbonPageGroup5.ItemLinks.Add(Me.ProjectAdminBarButtonItem)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.ProyectosBarButtonItem)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.LevelsBarButtonItem)
        Me.RibbonPageGroup5.Name = "RibbonPageGroup5"
        Me.RibbonPageGroup5.Text = "Proyectos"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.ProyectosMigradosBarButtonItem)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.ImportPorjectsBarButtonItem)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Migración"
        '
        'RibbonPage3
        '
        Me.RibbonPage3.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup6})
        Me.RibbonPage3.Name = "RibbonPage3"
        Me.RibbonPage3.Text = "Productos"
        '
        'RibbonPageGroup6
        '
        Me.RibbonPageGroup6.ItemLinks.Add(Me.ProductosBarButtonItem)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.LicenciasBarButtonItem)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.UpdateProductsBarButtonItem)
        Me.RibbonPageGroup6.Name = "RibbonPageGroup6"
        Me.RibbonPageGroup6.Text = "Productos"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Configuración"
        Me.BarButtonItem1.Id = 68
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarLinkContainerItem1
        '
        Me.BarLinkContainerItem1.Caption = "BarLinkContainerItem1"
        Me.BarLinkContainerItem1.Id = 69
        Me.BarLinkContainerItem1.Name = "BarLinkContainerItem1"
        '
        'BarSubItem5
        '
        Me.BarSubItem5.Caption = "Configuración"
        Me.BarSubItem5.Id = 70
        Me.BarSubItem5.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ConfigGeneralBarButtonItem)})
        Me.BarSubItem5.Name = "BarSubItem5"
        '
        'ConfigGeneralBarButtonItem
        '
        Me.ConfigGeneralBarButtonItem.Caption = "Configuración General"
        Me.ConfigGeneralBarButtonItem.Id = 71
        Me.ConfigGeneralBarButtonItem.ImageOptions.Image = CType(resources.GetObject("ConfigGeneralBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.ConfigGeneralBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("ConfigGeneralBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.ConfigGeneralBarButtonItem.Name = "ConfigGeneralBarButtonItem"
        '
        'xCCM100010
        '
        Me.Appearance.Image = CType(resources.GetObject("xCCM100010.Appearance.Image"), System.Drawing.Image)
        Me.Appearance.Options.UseImage = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 599)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.IconOptions.Icon = CType(resources.GetObject("xCCM100010.IconOptions.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "xCCM100010"
        Me.Text = "Minetra Corporativo"
        Me.VerifyUserFlags = False
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmallImageStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainApplicationMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UsuariosBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ProyectosBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ProductosBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GruposBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PuestosBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents LicenciasBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ProyectosMigradosBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem3 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem4 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents UpdateProductsBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PrivilegiosBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImportPorjectsBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LevelsBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ProjectAdminBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage2 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup5 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPage3 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup6 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents CHKBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem5 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents ConfigGeneralBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarLinkContainerItem1 As DevExpress.XtraBars.BarLinkContainerItem
End Class
End Namespace
