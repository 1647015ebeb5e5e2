<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class eBookGeneralRibbonForm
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
        Me.FormNameBarStaticItem = New DevExpress.XtraBars.BarStaticItem()
        Me.UserNameBarStaticItem = New DevExpress.XtraBars.BarStaticItem()
        Me.VersionBarStaticItem = New DevExpress.XtraBars.BarStaticItem()
        Me.MessageBarStaticItem = New DevExpress.XtraBars.BarStaticItem()
        Me.RibbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.ClientPanel = New DevExpress.XtraEditors.PanelControl()
        Me.GeneralSmallImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RepositoryItemProgressBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.FormNameBarStaticItem, Me.UserNameBarStaticItem, Me.VersionBarStaticItem, Me.MessageBarStaticItem})
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 5
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Size = New System.Drawing.Size(790, 49)
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        '
        'FormNameBarStaticItem
        '
        Me.FormNameBarStaticItem.Caption = "Formulario"
        Me.FormNameBarStaticItem.Id = 1
        Me.FormNameBarStaticItem.Name = "FormNameBarStaticItem"
        '
        'UserNameBarStaticItem
        '
        Me.UserNameBarStaticItem.Caption = "Usuario"
        Me.UserNameBarStaticItem.Id = 2
        Me.UserNameBarStaticItem.Name = "UserNameBarStaticItem"
        '
        'VersionBarStaticItem
        '
        Me.VersionBarStaticItem.Caption = "Versión"
        Me.VersionBarStaticItem.Id = 3
        Me.VersionBarStaticItem.Name = "VersionBarStaticItem"
        '
        'MessageBarStaticItem
        '
        Me.MessageBarStaticItem.Caption = ""
        Me.MessageBarStaticItem.Id = 4
        Me.MessageBarStaticItem.Name = "MessageBarStaticItem"
        '
        'RibbonStatusBar
        '
        Me.RibbonStatusBar.ItemLinks.Add(Me.FormNameBarStaticItem)
        Me.RibbonStatusBar.ItemLinks.Add(Me.UserNameBarStaticItem)
        Me.RibbonStatusBar.ItemLinks.Add(Me.VersionBarStaticItem)
        Me.RibbonStatusBar.ItemLinks.Add(Me.MessageBarStaticItem)
        Me.RibbonStatusBar.Location = New System.Drawing.Point(0, 419)
        Me.RibbonStatusBar.Name = "RibbonStatusBar"
        Me.RibbonStatusBar.Ribbon = Me.RibbonControl
        Me.RibbonStatusBar.Size = New System.Drawing.Size(790, 31)
        '
        'ClientPanel
        '
        Me.ClientPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientPanel.Location = New System.Drawing.Point(0, 49)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(790, 370)
        Me.ClientPanel.TabIndex = 0
        '
        'eBookGeneralRibbonForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 450)
        Me.Controls.Add(Me.ClientPanel)
        Me.Controls.Add(Me.RibbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.Name = "eBookGeneralRibbonForm"
        Me.Ribbon = Me.RibbonControl
        Me.StatusBar = Me.RibbonStatusBar
        Me.Text = "eBookGeneralRibbonForm"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Protected Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Protected Friend WithEvents FormNameBarStaticItem As DevExpress.XtraBars.BarStaticItem
    Protected Friend WithEvents UserNameBarStaticItem As DevExpress.XtraBars.BarStaticItem
    Protected Friend WithEvents VersionBarStaticItem As DevExpress.XtraBars.BarStaticItem
    Private WithEvents MessageBarStaticItem As DevExpress.XtraBars.BarStaticItem
    Protected Friend WithEvents ClientPanel As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents GeneralSmallImageCollection As DevExpress.Utils.ImageCollection
    Protected Friend WithEvents RepositoryItemProgressBar1 As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
End Class
