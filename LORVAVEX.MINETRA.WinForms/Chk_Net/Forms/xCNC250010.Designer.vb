Namespace Chk_Net.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCNC250010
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
        Me.ValidateSatelliteSerialKeyXtraUserControl1 = New LORVAVEX.MINETRA.WinForms.Chk_Net.Controls.ValidateSatelliteSerialKeyXtraUserControl()
        Me.AcceptSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.CancelSimpleButton = New DevExpress.XtraEditors.SimpleButton()

        Me.SuspendLayout()
        '
        'InfoLabelControl
        '
        Me.InfoLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.InfoLabelControl.Location = New System.Drawing.Point(12, 12)
        Me.InfoLabelControl.Size = New System.Drawing.Size(400, 32)
        Me.InfoLabelControl.Text = "El servidor seleccionado requiere el número de serie del servicio de base de datos hospedada."
        Me.InfoLabelControl.Name = "InfoLabelControl"
        '
        'ValidateSatelliteSerialKeyXtraUserControl1
        '
        Me.ValidateSatelliteSerialKeyXtraUserControl1.Location = New System.Drawing.Point(12, 50)
        Me.ValidateSatelliteSerialKeyXtraUserControl1.Size = New System.Drawing.Size(400, 60)
        Me.ValidateSatelliteSerialKeyXtraUserControl1.TabIndex = 0
        Me.ValidateSatelliteSerialKeyXtraUserControl1.Name = "ValidateSatelliteSerialKeyXtraUserControl1"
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
        'xCNC250010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 156)
        Me.Controls.Add(Me.CancelSimpleButton)
        Me.Controls.Add(Me.AcceptSimpleButton)
        Me.Controls.Add(Me.ValidateSatelliteSerialKeyXtraUserControl1)
        Me.Controls.Add(Me.InfoLabelControl)
        Me.AcceptButton = Me.AcceptSimpleButton
        Me.CancelButton = Me.CancelSimpleButton
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "xCNC250010"
        Me.Text = "Número de serie del satélite"

        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents InfoLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents ValidateSatelliteSerialKeyXtraUserControl1 As LORVAVEX.MINETRA.WinForms.Chk_Net.Controls.ValidateSatelliteSerialKeyXtraUserControl
    Friend WithEvents AcceptSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CancelSimpleButton As DevExpress.XtraEditors.SimpleButton
End Class
End Namespace
