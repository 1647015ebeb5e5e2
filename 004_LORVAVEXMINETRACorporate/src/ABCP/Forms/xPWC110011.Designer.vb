Namespace ABCP.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xPWC110011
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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.SistemaTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PermisosMemoEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.SistemaLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PermisosLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.AcceptBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.SistemaTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermisosMemoEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SistemaLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermisosLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.AcceptBarButtonItem})
        Me.RibbonControl.MaxItemId = 10
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.Size = New System.Drawing.Size(520, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(520, 260)
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.SistemaTextEdit)
        Me.LayoutControl1.Controls.Add(Me.PermisosMemoEdit)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(520, 260)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'SistemaTextEdit
        '
        Me.SistemaTextEdit.Location = New System.Drawing.Point(12, 28)
        Me.SistemaTextEdit.MenuManager = Me.RibbonControl
        Me.SistemaTextEdit.Name = "SistemaTextEdit"
        Me.SistemaTextEdit.Properties.ReadOnly = True
        Me.SistemaTextEdit.Size = New System.Drawing.Size(496, 20)
        Me.SistemaTextEdit.StyleController = Me.LayoutControl1
        Me.SistemaTextEdit.TabIndex = 1
        '
        'PermisosMemoEdit
        '
        Me.PermisosMemoEdit.Location = New System.Drawing.Point(12, 68)
        Me.PermisosMemoEdit.MenuManager = Me.RibbonControl
        Me.PermisosMemoEdit.Name = "PermisosMemoEdit"
        Me.PermisosMemoEdit.Size = New System.Drawing.Size(496, 180)
        Me.PermisosMemoEdit.StyleController = Me.LayoutControl1
        Me.PermisosMemoEdit.TabIndex = 2
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.SistemaLayoutControlItem, Me.PermisosLayoutControlItem})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(520, 260)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'SistemaLayoutControlItem
        '
        Me.SistemaLayoutControlItem.Control = Me.SistemaTextEdit
        Me.SistemaLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.SistemaLayoutControlItem.Name = "SistemaLayoutControlItem"
        Me.SistemaLayoutControlItem.Size = New System.Drawing.Size(500, 40)
        Me.SistemaLayoutControlItem.Text = "Sistema"
        Me.SistemaLayoutControlItem.TextLocation = DevExpress.Utils.Locations.Top
        Me.SistemaLayoutControlItem.TextSize = New System.Drawing.Size(160, 13)
        '
        'PermisosLayoutControlItem
        '
        Me.PermisosLayoutControlItem.Control = Me.PermisosMemoEdit
        Me.PermisosLayoutControlItem.Location = New System.Drawing.Point(0, 40)
        Me.PermisosLayoutControlItem.Name = "PermisosLayoutControlItem"
        Me.PermisosLayoutControlItem.Size = New System.Drawing.Size(500, 200)
        Me.PermisosLayoutControlItem.Text = "Opciones permitidas (una por renglón)"
        Me.PermisosLayoutControlItem.TextLocation = DevExpress.Utils.Locations.Top
        Me.PermisosLayoutControlItem.TextSize = New System.Drawing.Size(160, 13)
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Permisos"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.AcceptBarButtonItem)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Principal"
        '
        'AcceptBarButtonItem
        '
        Me.AcceptBarButtonItem.Caption = "Aceptar"
        Me.AcceptBarButtonItem.Id = 9
        Me.AcceptBarButtonItem.Name = "AcceptBarButtonItem"
        '
        'xPWC110011
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 420)
        Me.DescripcionFormulario = "Permisos de un usuario en un sistema"
        Me.Name = "xPWC110011"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PERMISOS DEL SISTEMA"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.SistemaTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermisosMemoEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SistemaLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermisosLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SistemaTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PermisosMemoEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents SistemaLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PermisosLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents AcceptBarButtonItem As DevExpress.XtraBars.BarButtonItem

End Class
End Namespace
