Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Chk_Net.Forms
''' <summary>
''' Consulta del número de serie en la primera ejecución de una instalación. La licencia se obtiene y
''' se valida en el servidor de licenciamiento; sin una licencia válida el diálogo no regresa OK.
''' </summary>
Public Class xCNC140010

#Region "Propiedades"
    ''' <summary>
    ''' Usuario de Windows que ejecuta la instalación (solo se muestra).
    ''' </summary>
    Public Property UserLogin As String

    ''' <summary>
    ''' Cliente del servidor de licenciamiento con el que se consulta el número de serie.
    ''' </summary>
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy

    ''' <summary>
    ''' Licencia obtenida y validada por el servidor de licenciamiento (Nothing si no se obtuvo).
    ''' </summary>
    Public Property LicenseInfo As CLS_LicenseInfo

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Eventos"
    Private Sub xCNC140010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UserLoginLabelControl.Text = If(UserLogin, String.Empty)
        LicenseInfo = Nothing
        SerialKeyTextEdit.Focus()
    End Sub

    Private Sub AcceptSimpleButton_Click(sender As Object, e As EventArgs) Handles AcceptSimpleButton.Click
        Try
            If String.IsNullOrWhiteSpace(SerialKeyTextEdit.Text) Then
                MessageBox.Show("Escriba el número de serie de la licencia.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SerialKeyTextEdit.Focus()
                Return
            End If

            Me.Cursor = Cursors.WaitCursor
            If LicenseServiceProxy Is Nothing Then LicenseServiceProxy = New CLS_LicenseServiceProxy

            ' Sin comunicación con el servidor de licenciamiento no hay forma de obtener la licencia.
            If Not LicenseServiceProxy.LicenseServiceActive() Then
                Me.Cursor = Cursors.Default
                MessageBox.Show("No fue posible comunicarse con el servidor de licenciamiento, no se puede consultar el número de serie.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
                Return
            End If

            Dim license As CLS_LicenseInfo = LicenseServiceProxy.GetLicense(SerialKeyTextEdit.Text.Trim)
            Me.Cursor = Cursors.Default
            If license Is Nothing Then
                MessageBox.Show("El servidor de licenciamiento no reconoce el número de serie.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SerialKeyTextEdit.Focus()
                Return
            End If
            If Not LicenseServiceProxy.ValidateLicense(license) Then
                MessageBox.Show("La licencia no es válida o ya expiró.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SerialKeyTextEdit.Focus()
                Return
            End If

            LicenseInfo = license
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show($"El servidor de licenciamiento rechazó la consulta: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LicenseInfo = Nothing
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End Try
    End Sub

    Private Sub CancelSimpleButton_Click(sender As Object, e As EventArgs) Handles CancelSimpleButton.Click
        LicenseInfo = Nothing
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region 'Eventos

End Class
End Namespace
