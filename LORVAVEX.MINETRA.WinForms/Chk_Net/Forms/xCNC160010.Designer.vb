Namespace Chk_Net.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCNC160010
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
        Me.SerialKeyLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.SerialKeyValueLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ExpirationLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ExpirationValueLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.LicenseKeyLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.LicenseKeyTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.AcceptSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.CancelSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.LicenseKeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InfoLabelControl
        '
        Me.InfoLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.InfoLabelControl.Location = New System.Drawing.Point(12, 12)
        Me.InfoLabelControl.Size = New System.Drawing.Size(400, 44)
        Me.InfoLabelControl.Text = "Escriba la clave de licencia del administrador para continuar con la configuración de esta instalación."
        Me.InfoLabelControl.Name = "InfoLabelControl"
        '
        'SerialKeyLabelControl
        '
        Me.SerialKeyLabelControl.Location = New System.Drawing.Point(12, 64)
        Me.SerialKeyLabelControl.Size = New System.Drawing.Size(100, 13)
        Me.SerialKeyLabelControl.Text = "Número de serie:"
        Me.SerialKeyLabelControl.Name = "SerialKeyLabelControl"
        '
        'SerialKeyValueLabelControl
        '
        Me.SerialKeyValueLabelControl.Location = New System.Drawing.Point(120, 64)
        Me.SerialKeyValueLabelControl.Size = New System.Drawing.Size(292, 13)
        Me.SerialKeyValueLabelControl.Text = ""
        Me.SerialKeyValueLabelControl.Name = "SerialKeyValueLabelControl"
        '
        'ExpirationLabelControl
        '
        Me.ExpirationLabelControl.Location = New System.Drawing.Point(12, 86)
        Me.ExpirationLabelControl.Size = New System.Drawing.Size(100, 13)
        Me.ExpirationLabelControl.Text = "Vencimiento:"
        Me.ExpirationLabelControl.Name = "ExpirationLabelControl"
        '
        'ExpirationValueLabelControl
        '
        Me.ExpirationValueLabelControl.Location = New System.Drawing.Point(120, 86)
        Me.ExpirationValueLabelControl.Size = New System.Drawing.Size(292, 13)
        Me.ExpirationValueLabelControl.Text = ""
        Me.ExpirationValueLabelControl.Name = "ExpirationValueLabelControl"
        '
        'LicenseKeyLabelControl
        '
        Me.LicenseKeyLabelControl.Location = New System.Drawing.Point(12, 114)
        Me.LicenseKeyLabelControl.Size = New System.Drawing.Size(100, 13)
        Me.LicenseKeyLabelControl.Text = "Clave de licencia:"
        Me.LicenseKeyLabelControl.Name = "LicenseKeyLabelControl"
        '
        'LicenseKeyTextEdit
        '
        Me.LicenseKeyTextEdit.Location = New System.Drawing.Point(120, 111)
        Me.LicenseKeyTextEdit.Size = New System.Drawing.Size(292, 20)
        Me.LicenseKeyTextEdit.TabIndex = 0
        Me.LicenseKeyTextEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.LicenseKeyTextEdit.Name = "LicenseKeyTextEdit"
        '
        'AcceptSimpleButton
        '
        Me.AcceptSimpleButton.Location = New System.Drawing.Point(226, 148)
        Me.AcceptSimpleButton.Size = New System.Drawing.Size(90, 26)
        Me.AcceptSimpleButton.TabIndex = 1
        Me.AcceptSimpleButton.Text = "Aceptar"
        Me.AcceptSimpleButton.Name = "AcceptSimpleButton"
        '
        'CancelSimpleButton
        '
        Me.CancelSimpleButton.Location = New System.Drawing.Point(322, 148)
        Me.CancelSimpleButton.Size = New System.Drawing.Size(90, 26)
        Me.CancelSimpleButton.TabIndex = 2
        Me.CancelSimpleButton.Text = "Cancelar"
        Me.CancelSimpleButton.Name = "CancelSimpleButton"
        '
        'xCNC160010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 186)
        Me.Controls.Add(Me.CancelSimpleButton)
        Me.Controls.Add(Me.AcceptSimpleButton)
        Me.Controls.Add(Me.LicenseKeyTextEdit)
        Me.Controls.Add(Me.LicenseKeyLabelControl)
        Me.Controls.Add(Me.ExpirationValueLabelControl)
        Me.Controls.Add(Me.ExpirationLabelControl)
        Me.Controls.Add(Me.SerialKeyValueLabelControl)
        Me.Controls.Add(Me.SerialKeyLabelControl)
        Me.Controls.Add(Me.InfoLabelControl)
        Me.AcceptButton = Me.AcceptSimpleButton
        Me.CancelButton = Me.CancelSimpleButton
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "xCNC160010"
        Me.Text = "Validación del administrador"
        CType(Me.LicenseKeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents InfoLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SerialKeyLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SerialKeyValueLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ExpirationLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ExpirationValueLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LicenseKeyLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LicenseKeyTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AcceptSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CancelSimpleButton As DevExpress.XtraEditors.SimpleButton
End Class
End Namespace
