<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MinetraMainMenuRibbonMDIForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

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
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.MainApplicationMenu = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.UserNameBarStaticItem = New DevExpress.XtraBars.BarStaticItem()
        Me.MessageBarStaticItem = New DevExpress.XtraBars.BarStaticItem()
        Me.RibbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.LargeImage = New DevExpress.Utils.ImageCollection(Me.components)
        Me.SmallImageStatus = New DevExpress.Utils.ImageCollection(Me.components)
        Me.XtraMinetraToolBar1 = New System.Windows.Forms.Panel()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainApplicationMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmallImageStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonDropDownControl = Me.MainApplicationMenu
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.UserNameBarStaticItem, Me.MessageBarStaticItem})
        Me.RibbonControl.LargeImages = Me.LargeImage
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 3
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Size = New System.Drawing.Size(790, 158)
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        '
        'MainApplicationMenu
        '
        Me.MainApplicationMenu.Name = "MainApplicationMenu"
        Me.MainApplicationMenu.Ribbon = Me.RibbonControl
        '
        'UserNameBarStaticItem
        '
        Me.UserNameBarStaticItem.Caption = "Usuario"
        Me.UserNameBarStaticItem.Id = 1
        Me.UserNameBarStaticItem.ImageIndex = 0
        Me.UserNameBarStaticItem.Name = "UserNameBarStaticItem"
        '
        'MessageBarStaticItem
        '
        Me.MessageBarStaticItem.Caption = ""
        Me.MessageBarStaticItem.Id = 2
        Me.MessageBarStaticItem.ImageIndex = 4
        Me.MessageBarStaticItem.Name = "MessageBarStaticItem"
        '
        'RibbonStatusBar
        '
        Me.RibbonStatusBar.ItemLinks.Add(Me.UserNameBarStaticItem)
        Me.RibbonStatusBar.ItemLinks.Add(Me.MessageBarStaticItem)
        Me.RibbonStatusBar.Location = New System.Drawing.Point(0, 575)
        Me.RibbonStatusBar.Name = "RibbonStatusBar"
        Me.RibbonStatusBar.Ribbon = Me.RibbonControl
        Me.RibbonStatusBar.Size = New System.Drawing.Size(790, 24)
        '
        'LargeImage
        '
        Me.LargeImage.ImageSize = New System.Drawing.Size(32, 32)
        '
        'XtraMinetraToolBar1
        '
        Me.XtraMinetraToolBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.XtraMinetraToolBar1.Location = New System.Drawing.Point(743, 158)
        Me.XtraMinetraToolBar1.Name = "XtraMinetraToolBar1"
        Me.XtraMinetraToolBar1.Size = New System.Drawing.Size(47, 417)
        Me.XtraMinetraToolBar1.TabIndex = 2
        '
        'MinetraMainMenuRibbonMDIForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 599)
        Me.Controls.Add(Me.XtraMinetraToolBar1)
        Me.Controls.Add(Me.RibbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "MinetraMainMenuRibbonMDIForm"
        Me.Ribbon = Me.RibbonControl
        Me.StatusBar = Me.RibbonStatusBar
        Me.Text = "MinetraMainMenuRibbonMDIForm"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainApplicationMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmallImageStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Protected Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Protected Friend WithEvents MainApplicationMenu As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Protected Friend WithEvents UserNameBarStaticItem As DevExpress.XtraBars.BarStaticItem
    Private WithEvents MessageBarStaticItem As DevExpress.XtraBars.BarStaticItem
    Protected Friend WithEvents LargeImage As DevExpress.Utils.ImageCollection
    Protected Friend WithEvents SmallImageStatus As DevExpress.Utils.ImageCollection
    Protected Friend WithEvents XtraMinetraToolBar1 As System.Windows.Forms.Panel
End Class
