Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer

Namespace Chk_Net.Forms
''' <summary>
''' Solicita el número de serie del satélite (servicio de base de datos hospedada) y lo valida en el
''' servidor de licenciamiento mediante el control ValidateSatelliteSerialKeyXtraUserControl1.
''' </summary>
Public Class xCNC250010

#Region "Propiedades"
    ''' <summary>
    ''' Cliente del servidor de licenciamiento con el que se valida el número de serie.
    ''' </summary>
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy

    ''' <summary>
    ''' Número de serie escrito (válido solo si ValidateSatelliteSerialKeyXtraUserControl1.IsValid).
    ''' </summary>
    Public ReadOnly Property SerialKey As String
        Get
            Return ValidateSatelliteSerialKeyXtraUserControl1.SerialKey
        End Get
    End Property

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Eventos"
    Private Sub xCNC250010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ValidateSatelliteSerialKeyXtraUserControl1.LicenseServiceProxy = LicenseServiceProxy
    End Sub

    Private Sub AcceptSimpleButton_Click(sender As Object, e As EventArgs) Handles AcceptSimpleButton.Click
        Try
            With ValidateSatelliteSerialKeyXtraUserControl1
                .LicenseServiceProxy = LicenseServiceProxy
                If Not .IsValid Then .ValidateSerialKey()
                If .IsValid Then
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                ElseIf .ServiceUnavailable Then
                    ' Sin servidor de licenciamiento no se puede validar: se cierra sin número de serie.
                    Me.DialogResult = DialogResult.Cancel
                    Me.Close()
                End If
            End With
        Catch ex As Exception
            MessageBox.Show($"AcceptSimpleButton_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub CancelSimpleButton_Click(sender As Object, e As EventArgs) Handles CancelSimpleButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region 'Eventos

End Class
End Namespace
