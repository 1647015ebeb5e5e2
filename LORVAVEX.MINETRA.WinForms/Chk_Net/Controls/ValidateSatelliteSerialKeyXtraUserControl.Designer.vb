Namespace Chk_Net.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValidateSatelliteSerialKeyXtraUserControl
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
        Me.SerialKeyLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.SerialKeyTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ValidateSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.StatusLabelControl = New DevExpress.XtraEditors.LabelControl()
        CType(Me.SerialKeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SerialKeyLabelControl
        '
        Me.SerialKeyLabelControl.Location = New System.Drawing.Point(0, 6)
        Me.SerialKeyLabelControl.Size = New System.Drawing.Size(100, 13)
        Me.SerialKeyLabelControl.Text = "Número de serie:"
        Me.SerialKeyLabelControl.Name = "SerialKeyLabelControl"
        '
        'SerialKeyTextEdit
        '
        Me.SerialKeyTextEdit.Location = New System.Drawing.Point(108, 3)
        Me.SerialKeyTextEdit.Size = New System.Drawing.Size(190, 20)
        Me.SerialKeyTextEdit.TabIndex = 0
        Me.SerialKeyTextEdit.Name = "SerialKeyTextEdit"
        '
        'ValidateSimpleButton
        '
        Me.ValidateSimpleButton.Location = New System.Drawing.Point(306, 0)
        Me.ValidateSimpleButton.Size = New System.Drawing.Size(90, 26)
        Me.ValidateSimpleButton.TabIndex = 1
        Me.ValidateSimpleButton.Text = "Validar"
        Me.ValidateSimpleButton.Name = "ValidateSimpleButton"
        '
        'StatusLabelControl
        '
        Me.StatusLabelControl.Location = New System.Drawing.Point(0, 34)
        Me.StatusLabelControl.Size = New System.Drawing.Size(396, 13)
        Me.StatusLabelControl.Text = ""
        Me.StatusLabelControl.Name = "StatusLabelControl"
        '
        'ValidateSatelliteSerialKeyXtraUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Size = New System.Drawing.Size(400, 60)
        Me.Controls.Add(Me.StatusLabelControl)
        Me.Controls.Add(Me.ValidateSimpleButton)
        Me.Controls.Add(Me.SerialKeyTextEdit)
        Me.Controls.Add(Me.SerialKeyLabelControl)
        Me.Name = "ValidateSatelliteSerialKeyXtraUserControl"
        CType(Me.SerialKeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SerialKeyLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SerialKeyTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ValidateSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents StatusLabelControl As DevExpress.XtraEditors.LabelControl
End Class
End Namespace
