Namespace Common.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProxyConfigurationXtraUserControl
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
        Me.ServerLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ServerTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PortLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.PortTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.DomainLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.DomainTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.UserNameLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.UserNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PasswordLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.PasswordTextEdit = New DevExpress.XtraEditors.TextEdit()
        CType(Me.ServerTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PortTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DomainTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ServerLabelControl
        '
        Me.ServerLabelControl.Location = New System.Drawing.Point(12, 15)
        Me.ServerLabelControl.Name = "ServerLabelControl"
        Me.ServerLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.ServerLabelControl.TabIndex = 0
        Me.ServerLabelControl.Text = "Servidor:"
        '
        'ServerTextEdit
        '
        Me.ServerTextEdit.Location = New System.Drawing.Point(110, 12)
        Me.ServerTextEdit.Name = "ServerTextEdit"
        Me.ServerTextEdit.Size = New System.Drawing.Size(260, 20)
        Me.ServerTextEdit.TabIndex = 1
        '
        'PortLabelControl
        '
        Me.PortLabelControl.Location = New System.Drawing.Point(12, 47)
        Me.PortLabelControl.Name = "PortLabelControl"
        Me.PortLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.PortLabelControl.TabIndex = 2
        Me.PortLabelControl.Text = "Puerto:"
        '
        'PortTextEdit
        '
        Me.PortTextEdit.Location = New System.Drawing.Point(110, 44)
        Me.PortTextEdit.Name = "PortTextEdit"
        Me.PortTextEdit.Size = New System.Drawing.Size(260, 20)
        Me.PortTextEdit.TabIndex = 3
        '
        'DomainLabelControl
        '
        Me.DomainLabelControl.Location = New System.Drawing.Point(12, 79)
        Me.DomainLabelControl.Name = "DomainLabelControl"
        Me.DomainLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.DomainLabelControl.TabIndex = 4
        Me.DomainLabelControl.Text = "Dominio:"
        '
        'DomainTextEdit
        '
        Me.DomainTextEdit.Location = New System.Drawing.Point(110, 76)
        Me.DomainTextEdit.Name = "DomainTextEdit"
        Me.DomainTextEdit.Size = New System.Drawing.Size(260, 20)
        Me.DomainTextEdit.TabIndex = 5
        '
        'UserNameLabelControl
        '
        Me.UserNameLabelControl.Location = New System.Drawing.Point(12, 111)
        Me.UserNameLabelControl.Name = "UserNameLabelControl"
        Me.UserNameLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.UserNameLabelControl.TabIndex = 6
        Me.UserNameLabelControl.Text = "Usuario:"
        '
        'UserNameTextEdit
        '
        Me.UserNameTextEdit.Location = New System.Drawing.Point(110, 108)
        Me.UserNameTextEdit.Name = "UserNameTextEdit"
        Me.UserNameTextEdit.Size = New System.Drawing.Size(260, 20)
        Me.UserNameTextEdit.TabIndex = 7
        '
        'PasswordLabelControl
        '
        Me.PasswordLabelControl.Location = New System.Drawing.Point(12, 143)
        Me.PasswordLabelControl.Name = "PasswordLabelControl"
        Me.PasswordLabelControl.Size = New System.Drawing.Size(90, 13)
        Me.PasswordLabelControl.TabIndex = 8
        Me.PasswordLabelControl.Text = "Contraseña:"
        '
        'PasswordTextEdit
        '
        Me.PasswordTextEdit.Location = New System.Drawing.Point(110, 140)
        Me.PasswordTextEdit.Name = "PasswordTextEdit"
        Me.PasswordTextEdit.Size = New System.Drawing.Size(260, 20)
        Me.PasswordTextEdit.TabIndex = 9
        Me.PasswordTextEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'ProxyConfigurationXtraUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ServerTextEdit)
        Me.Controls.Add(Me.ServerLabelControl)
        Me.Controls.Add(Me.PortTextEdit)
        Me.Controls.Add(Me.PortLabelControl)
        Me.Controls.Add(Me.DomainTextEdit)
        Me.Controls.Add(Me.DomainLabelControl)
        Me.Controls.Add(Me.UserNameTextEdit)
        Me.Controls.Add(Me.UserNameLabelControl)
        Me.Controls.Add(Me.PasswordTextEdit)
        Me.Controls.Add(Me.PasswordLabelControl)
        Me.Name = "ProxyConfigurationXtraUserControl"
        Me.Size = New System.Drawing.Size(384, 176)
        CType(Me.ServerTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PortTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DomainTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ServerLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ServerTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PortLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PortTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DomainLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DomainTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserNameLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UserNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PasswordLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PasswordTextEdit As DevExpress.XtraEditors.TextEdit
End Class
End Namespace
