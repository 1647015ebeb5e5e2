Namespace Chk_Net.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCNC140010
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.InfoLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.UserLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.UserLoginLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.SerialKeyLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.SerialKeyTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.AcceptSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.CancelSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.SerialKeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InfoLabelControl
        '
        Me.InfoLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.InfoLabelControl.Location = New System.Drawing.Point(12, 12)
        Me.InfoLabelControl.Size = New System.Drawing.Size(400, 32)
        Me.InfoLabelControl.Text = "Escriba el número de serie de su licencia. Se consultará en el servidor de licenciamiento."
        Me.InfoLabelControl.Name = "InfoLabelControl"
        '
        'UserLabelControl
        '
        Me.UserLabelControl.Location = New System.Drawing.Point(12, 56)
        Me.UserLabelControl.Size = New System.Drawing.Size(100, 13)
        Me.UserLabelControl.Text = "Usuario:"
        Me.UserLabelControl.Name = "UserLabelControl"
        '
        'UserLoginLabelControl
        '
        Me.UserLoginLabelControl.Location = New System.Drawing.Point(120, 56)
        Me.UserLoginLabelControl.Size = New System.Drawing.Size(292, 13)
        Me.UserLoginLabelControl.Text = ""
        Me.UserLoginLabelControl.Name = "UserLoginLabelControl"
        '
        'SerialKeyLabelControl
        '
        Me.SerialKeyLabelControl.Location = New System.Drawing.Point(12, 84)
        Me.SerialKeyLabelControl.Size = New System.Drawing.Size(100, 13)
        Me.SerialKeyLabelControl.Text = "Número de serie:"
        Me.SerialKeyLabelControl.Name = "SerialKeyLabelControl"
        '
        'SerialKeyTextEdit
        '
        Me.SerialKeyTextEdit.Location = New System.Drawing.Point(120, 81)
        Me.SerialKeyTextEdit.Size = New System.Drawing.Size(292, 20)
        Me.SerialKeyTextEdit.TabIndex = 0
        Me.SerialKeyTextEdit.Name = "SerialKeyTextEdit"
        '
        'AcceptSimpleButton
        '
        Me.AcceptSimpleButton.Location = New System.Drawing.Point(226, 118)
        Me.AcceptSimpleButton.Size = New System.Drawing.Size(90, 26)
        Me.AcceptSimpleButton.TabIndex = 1
        Me.AcceptSimpleButton.Text = "Aceptar"
        Me.AcceptSimpleButton.Name = "AcceptSimpleButton"
        '
        'CancelSimpleButton
        '
        Me.CancelSimpleButton.Location = New System.Drawing.Point(322, 118)
        Me.CancelSimpleButton.Size = New System.Drawing.Size(90, 26)
        Me.CancelSimpleButton.TabIndex = 2
        Me.CancelSimpleButton.Text = "Cancelar"
        Me.CancelSimpleButton.Name = "CancelSimpleButton"
        '
        'xCNC140010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 156)
        Me.Controls.Add(Me.CancelSimpleButton)
        Me.Controls.Add(Me.AcceptSimpleButton)
        Me.Controls.Add(Me.SerialKeyTextEdit)
        Me.Controls.Add(Me.SerialKeyLabelControl)
        Me.Controls.Add(Me.UserLoginLabelControl)
        Me.Controls.Add(Me.UserLabelControl)
        Me.Controls.Add(Me.InfoLabelControl)
        Me.AcceptButton = Me.AcceptSimpleButton
        Me.CancelButton = Me.CancelSimpleButton
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "xCNC140010"
        Me.Text = "Consultar número de serie"
        CType(Me.SerialKeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents InfoLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UserLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UserLoginLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SerialKeyLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SerialKeyTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AcceptSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CancelSimpleButton As DevExpress.XtraEditors.SimpleButton
End Class
End Namespace
