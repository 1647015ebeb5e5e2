Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Chk_Net.Controls
''' <summary>
''' Captura y validación del número de serie de un satélite. El número de serie se consulta y se
''' valida en el servidor de licenciamiento; IsValid solo es True cuando el servidor lo aceptó.
''' </summary>
Public Class ValidateSatelliteSerialKeyXtraUserControl

#Region "Variables"
    Private m_IsValid As Boolean = False
    Private m_ServiceUnavailable As Boolean = False

#End Region 'Variables

#Region "Propiedades"
    ''' <summary>
    ''' Cliente del servidor de licenciamiento.
    ''' </summary>
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy

    ''' <summary>
    ''' True cuando el servidor de licenciamiento aceptó el número de serie escrito.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return m_IsValid
        End Get
    End Property

    ''' <summary>
    ''' True cuando la última validación no pudo comunicarse con el servidor de licenciamiento.
    ''' </summary>
    Public ReadOnly Property ServiceUnavailable As Boolean
        Get
            Return m_ServiceUnavailable
        End Get
    End Property

    ''' <summary>
    ''' Número de serie escrito.
    ''' </summary>
    Public ReadOnly Property SerialKey As String
        Get
            Return SerialKeyTextEdit.Text.Trim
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
    Private Sub SerialKeyTextEdit_EditValueChanged(sender As Object, e As EventArgs) Handles SerialKeyTextEdit.EditValueChanged
        ' Un número de serie distinto debe validarse de nuevo.
        m_IsValid = False
        StatusLabelControl.Text = String.Empty
    End Sub

    Private Sub ValidateSimpleButton_Click(sender As Object, e As EventArgs) Handles ValidateSimpleButton.Click
        ValidateSerialKey()
    End Sub

#End Region 'Eventos

#Region "Métodos públicos"
    ''' <summary>
    ''' Consulta el número de serie en el servidor de licenciamiento y guarda el resultado en IsValid.
    ''' Los rechazos se muestran al usuario.
    ''' </summary>
    Public Sub ValidateSerialKey()
        m_IsValid = False
        m_ServiceUnavailable = False
        Try
            If String.IsNullOrWhiteSpace(SerialKeyTextEdit.Text) Then
                StatusLabelControl.Text = "Escriba el número de serie."
                SerialKeyTextEdit.Focus()
                Return
            End If

            Me.Cursor = Cursors.WaitCursor
            If LicenseServiceProxy Is Nothing Then LicenseServiceProxy = New CLS_LicenseServiceProxy

            If Not LicenseServiceProxy.LicenseServiceActive() Then
                m_ServiceUnavailable = True
                StatusLabelControl.Text = "Sin comunicación con el servidor de licenciamiento."
                MessageBox.Show("No fue posible comunicarse con el servidor de licenciamiento, no se puede validar el número de serie.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            Dim license As CLS_LicenseInfo = LicenseServiceProxy.GetLicense(SerialKeyTextEdit.Text.Trim)
            m_IsValid = license IsNot Nothing AndAlso LicenseServiceProxy.ValidateLicense(license)
            StatusLabelControl.Text = If(m_IsValid, "Número de serie válido.", "El servidor de licenciamiento rechazó el número de serie.")
        Catch ex As Exception
            m_IsValid = False
            m_ServiceUnavailable = True
            StatusLabelControl.Text = "El servidor de licenciamiento rechazó la consulta."
            MessageBox.Show($"El servidor de licenciamiento rechazó la consulta: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region 'Métodos públicos

End Class
End Namespace
