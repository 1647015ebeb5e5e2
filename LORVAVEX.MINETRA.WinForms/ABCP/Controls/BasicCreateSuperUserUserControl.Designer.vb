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
        Me.InitialsLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.InitialsTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.NameLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.NameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.UserNameLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.UserNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PasswordLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.PasswordTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.EmailLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.EmailTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.TelefonoLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.TelefonoTextEdit = New DevExpress.XtraEditors.TextEdit()
        CType(Me.InitialsTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmailTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TelefonoTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InitialsLabelControl
        '
        Me.InitialsLabelControl.Location = New System.Drawing.Point(4, 9)
        Me.InitialsLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.InitialsLabelControl.Text = "Iniciales:"
        Me.InitialsLabelControl.Name = "InitialsLabelControl"
        '
        'InitialsTextEdit
        '
        Me.InitialsTextEdit.Location = New System.Drawing.Point(100, 6)
        Me.InitialsTextEdit.Size = New System.Drawing.Size(200, 20)
        Me.InitialsTextEdit.TabIndex = 0
        Me.InitialsTextEdit.Name = "InitialsTextEdit"
        '
        'NameLabelControl
        '
        Me.NameLabelControl.Location = New System.Drawing.Point(4, 37)
        Me.NameLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.NameLabelControl.Text = "Nombre:"
        Me.NameLabelControl.Name = "NameLabelControl"
        '
        'NameTextEdit
        '
        Me.NameTextEdit.Location = New System.Drawing.Point(100, 34)
        Me.NameTextEdit.Size = New System.Drawing.Size(200, 20)
        Me.NameTextEdit.TabIndex = 1
        Me.NameTextEdit.Name = "NameTextEdit"
        '
        'UserNameLabelControl
        '
        Me.UserNameLabelControl.Location = New System.Drawing.Point(4, 65)
        Me.UserNameLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.UserNameLabelControl.Text = "Login:"
        Me.UserNameLabelControl.Name = "UserNameLabelControl"
        '
        'UserNameTextEdit
        '
        Me.UserNameTextEdit.Location = New System.Drawing.Point(100, 62)
        Me.UserNameTextEdit.Size = New System.Drawing.Size(200, 20)
        Me.UserNameTextEdit.TabIndex = 2
        Me.UserNameTextEdit.Name = "UserNameTextEdit"
        '
        'PasswordLabelControl
        '
        Me.PasswordLabelControl.Location = New System.Drawing.Point(4, 93)
        Me.PasswordLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.PasswordLabelControl.Text = "Contraseña:"
        Me.PasswordLabelControl.Name = "PasswordLabelControl"
        '
        'PasswordTextEdit
        '
        Me.PasswordTextEdit.Location = New System.Drawing.Point(100, 90)
        Me.PasswordTextEdit.Size = New System.Drawing.Size(200, 20)
        Me.PasswordTextEdit.TabIndex = 3
        Me.PasswordTextEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextEdit.Name = "PasswordTextEdit"
        '
        'EmailLabelControl
        '
        Me.EmailLabelControl.Location = New System.Drawing.Point(4, 121)
        Me.EmailLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.EmailLabelControl.Text = "Correo:"
        Me.EmailLabelControl.Name = "EmailLabelControl"
        '
        'EmailTextEdit
        '
        Me.EmailTextEdit.Location = New System.Drawing.Point(100, 118)
        Me.EmailTextEdit.Size = New System.Drawing.Size(200, 20)
        Me.EmailTextEdit.TabIndex = 4
        Me.EmailTextEdit.Name = "EmailTextEdit"
        '
        'TelefonoLabelControl
        '
        Me.TelefonoLabelControl.Location = New System.Drawing.Point(4, 149)
        Me.TelefonoLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.TelefonoLabelControl.Text = "Teléfono:"
        Me.TelefonoLabelControl.Name = "TelefonoLabelControl"
        '
        'TelefonoTextEdit
        '
        Me.TelefonoTextEdit.Location = New System.Drawing.Point(100, 146)
        Me.TelefonoTextEdit.Size = New System.Drawing.Size(200, 20)
        Me.TelefonoTextEdit.TabIndex = 5
        Me.TelefonoTextEdit.Name = "TelefonoTextEdit"
        '
        'BasicCreateSuperUserUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Size = New System.Drawing.Size(306, 180)
        Me.Controls.Add(Me.TelefonoTextEdit)
        Me.Controls.Add(Me.TelefonoLabelControl)
        Me.Controls.Add(Me.EmailTextEdit)
        Me.Controls.Add(Me.EmailLabelControl)
        Me.Controls.Add(Me.PasswordTextEdit)
        Me.Controls.Add(Me.PasswordLabelControl)
        Me.Controls.Add(Me.UserNameTextEdit)
        Me.Controls.Add(Me.UserNameLabelControl)
        Me.Controls.Add(Me.NameTextEdit)
        Me.Controls.Add(Me.NameLabelControl)
        Me.Controls.Add(Me.InitialsTextEdit)
        Me.Controls.Add(Me.InitialsLabelControl)
        Me.Name = "BasicCreateSuperUserUserControl"
        CType(Me.InitialsTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmailTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TelefonoTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents InitialsLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents InitialsTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NameLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents NameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserNameLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents UserNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PasswordLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents PasswordTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EmailLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents EmailTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TelefonoLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents TelefonoTextEdit As DevExpress.XtraEditors.TextEdit
End Class
End Namespace
