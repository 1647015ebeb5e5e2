Namespace ABCP.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BasicCreateSuperUserUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.InitialsTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.NameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.UserNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PasswordTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.EmailTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.TelefonoTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.InitialsLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.NameLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.UserNameLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PasswordLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmailLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TelefonoLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.InitialsTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmailTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TelefonoTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InitialsLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmailLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TelefonoLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.InitialsTextEdit)
        Me.LayoutControl1.Controls.Add(Me.NameTextEdit)
        Me.LayoutControl1.Controls.Add(Me.UserNameTextEdit)
        Me.LayoutControl1.Controls.Add(Me.PasswordTextEdit)
        Me.LayoutControl1.Controls.Add(Me.EmailTextEdit)
        Me.LayoutControl1.Controls.Add(Me.TelefonoTextEdit)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(306, 180)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'InitialsTextEdit
        '
        Me.InitialsTextEdit.Location = New System.Drawing.Point(76, 4)
        Me.InitialsTextEdit.Name = "InitialsTextEdit"
        Me.InitialsTextEdit.Properties.MaxLength = 10
        Me.InitialsTextEdit.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.InitialsTextEdit.Size = New System.Drawing.Size(226, 20)
        Me.InitialsTextEdit.StyleController = Me.LayoutControl1
        Me.InitialsTextEdit.TabIndex = 0
        '
        'NameTextEdit
        '
        Me.NameTextEdit.Location = New System.Drawing.Point(76, 28)
        Me.NameTextEdit.Name = "NameTextEdit"
        Me.NameTextEdit.Properties.MaxLength = 100
        Me.NameTextEdit.Size = New System.Drawing.Size(226, 20)
        Me.NameTextEdit.StyleController = Me.LayoutControl1
        Me.NameTextEdit.TabIndex = 1
        '
        'UserNameTextEdit
        '
        Me.UserNameTextEdit.Location = New System.Drawing.Point(76, 52)
        Me.UserNameTextEdit.Name = "UserNameTextEdit"
        Me.UserNameTextEdit.Properties.MaxLength = 50
        Me.UserNameTextEdit.Size = New System.Drawing.Size(226, 20)
        Me.UserNameTextEdit.StyleController = Me.LayoutControl1
        Me.UserNameTextEdit.TabIndex = 2
        '
        'PasswordTextEdit
        '
        Me.PasswordTextEdit.Location = New System.Drawing.Point(76, 76)
        Me.PasswordTextEdit.Name = "PasswordTextEdit"
        Me.PasswordTextEdit.Properties.MaxLength = 50
        Me.PasswordTextEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextEdit.Size = New System.Drawing.Size(226, 20)
        Me.PasswordTextEdit.StyleController = Me.LayoutControl1
        Me.PasswordTextEdit.TabIndex = 3
        '
        'EmailTextEdit
        '
        Me.EmailTextEdit.Location = New System.Drawing.Point(76, 100)
        Me.EmailTextEdit.Name = "EmailTextEdit"
        Me.EmailTextEdit.Properties.MaxLength = 100
        Me.EmailTextEdit.Size = New System.Drawing.Size(226, 20)
        Me.EmailTextEdit.StyleController = Me.LayoutControl1
        Me.EmailTextEdit.TabIndex = 4
        '
        'TelefonoTextEdit
        '
        Me.TelefonoTextEdit.Location = New System.Drawing.Point(76, 124)
        Me.TelefonoTextEdit.Name = "TelefonoTextEdit"
        Me.TelefonoTextEdit.Properties.MaxLength = 30
        Me.TelefonoTextEdit.Size = New System.Drawing.Size(226, 20)
        Me.TelefonoTextEdit.StyleController = Me.LayoutControl1
        Me.TelefonoTextEdit.TabIndex = 5
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.InitialsLayoutControlItem, Me.NameLayoutControlItem, Me.UserNameLayoutControlItem, Me.PasswordLayoutControlItem, Me.EmailLayoutControlItem, Me.TelefonoLayoutControlItem})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(306, 180)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'InitialsLayoutControlItem
        '
        Me.InitialsLayoutControlItem.Control = Me.InitialsTextEdit
        Me.InitialsLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.InitialsLayoutControlItem.Name = "InitialsLayoutControlItem"
        Me.InitialsLayoutControlItem.Size = New System.Drawing.Size(302, 24)
        Me.InitialsLayoutControlItem.Text = "Iniciales"
        Me.InitialsLayoutControlItem.TextSize = New System.Drawing.Size(60, 13)
        '
        'NameLayoutControlItem
        '
        Me.NameLayoutControlItem.Control = Me.NameTextEdit
        Me.NameLayoutControlItem.Location = New System.Drawing.Point(0, 24)
        Me.NameLayoutControlItem.Name = "NameLayoutControlItem"
        Me.NameLayoutControlItem.Size = New System.Drawing.Size(302, 24)
        Me.NameLayoutControlItem.Text = "Nombre"
        Me.NameLayoutControlItem.TextSize = New System.Drawing.Size(60, 13)
        '
        'UserNameLayoutControlItem
        '
        Me.UserNameLayoutControlItem.Control = Me.UserNameTextEdit
        Me.UserNameLayoutControlItem.Location = New System.Drawing.Point(0, 48)
        Me.UserNameLayoutControlItem.Name = "UserNameLayoutControlItem"
        Me.UserNameLayoutControlItem.Size = New System.Drawing.Size(302, 24)
        Me.UserNameLayoutControlItem.Text = "Usuario"
        Me.UserNameLayoutControlItem.TextSize = New System.Drawing.Size(60, 13)
        '
        'PasswordLayoutControlItem
        '
        Me.PasswordLayoutControlItem.Control = Me.PasswordTextEdit
        Me.PasswordLayoutControlItem.Location = New System.Drawing.Point(0, 72)
        Me.PasswordLayoutControlItem.Name = "PasswordLayoutControlItem"
        Me.PasswordLayoutControlItem.Size = New System.Drawing.Size(302, 24)
        Me.PasswordLayoutControlItem.Text = "Contraseña"
        Me.PasswordLayoutControlItem.TextSize = New System.Drawing.Size(60, 13)
        '
        'EmailLayoutControlItem
        '
        Me.EmailLayoutControlItem.Control = Me.EmailTextEdit
        Me.EmailLayoutControlItem.Location = New System.Drawing.Point(0, 96)
        Me.EmailLayoutControlItem.Name = "EmailLayoutControlItem"
        Me.EmailLayoutControlItem.Size = New System.Drawing.Size(302, 24)
        Me.EmailLayoutControlItem.Text = "Correo"
        Me.EmailLayoutControlItem.TextSize = New System.Drawing.Size(60, 13)
        '
        'TelefonoLayoutControlItem
        '
        Me.TelefonoLayoutControlItem.Control = Me.TelefonoTextEdit
        Me.TelefonoLayoutControlItem.Location = New System.Drawing.Point(0, 120)
        Me.TelefonoLayoutControlItem.Name = "TelefonoLayoutControlItem"
        Me.TelefonoLayoutControlItem.Size = New System.Drawing.Size(302, 24)
        Me.TelefonoLayoutControlItem.Text = "Teléfono"
        Me.TelefonoLayoutControlItem.TextSize = New System.Drawing.Size(60, 13)
        '
        'BasicCreateSuperUserUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "BasicCreateSuperUserUserControl"
        Me.Size = New System.Drawing.Size(306, 180)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.InitialsTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmailTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TelefonoTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InitialsLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmailLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TelefonoLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents InitialsTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents InitialsLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents NameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NameLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UserNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserNameLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PasswordTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PasswordLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmailTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EmailLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TelefonoTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TelefonoLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem

End Class
End Namespace
