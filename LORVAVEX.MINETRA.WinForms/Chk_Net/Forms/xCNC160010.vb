Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Chk_Net.Forms
''' <summary>
''' Validación del administrador de una licencia ya inicializada: la clave de licencia escrita debe coincidir con la que entrega el servidor de licenciamiento y la licencia debe ser válida en ese servidor.
''' </summary>
Public Class xCNC160010

#Region "Propiedades"
    ''' <summary>
    ''' Licencia obtenida del servidor de licenciamiento.
    ''' </summary>
    Public Property LicenseInfo As CLS_LicenseInfo

    ''' <summary>
    ''' Cliente del servidor de licenciamiento.
    ''' </summary>
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy

    ''' <summary>
    ''' True cuando el administrador fue validado (junto con DialogResult.OK).
    ''' </summary>
    Public Property AdminHasBeenValidated As Boolean

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Eventos"
    Private Sub xCNC160010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AdminHasBeenValidated = False
        If LicenseInfo IsNot Nothing Then
            SerialKeyValueLabelControl.Text = LicenseInfo.SerialKey
            ExpirationValueLabelControl.Text = LicenseInfo.ExpirationDate.ToString("dd/MM/yyyy")
        End If
        LicenseKeyTextEdit.Focus()
    End Sub

    Private Sub AcceptSimpleButton_Click(sender As Object, e As EventArgs) Handles AcceptSimpleButton.Click
        Try
            If LicenseInfo Is Nothing Then
                MessageBox.Show("No se ha especificado la licencia.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
                Return
            End If
            If String.IsNullOrWhiteSpace(LicenseKeyTextEdit.Text) Then
                MessageBox.Show("Escriba la clave de licencia.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                LicenseKeyTextEdit.Focus()
                Return
            End If

            Me.Cursor = Cursors.WaitCursor
            If LicenseServiceProxy Is Nothing Then LicenseServiceProxy = New CLS_LicenseServiceProxy

            If Not LicenseServiceProxy.LicenseServiceActive() Then
                Me.Cursor = Cursors.Default
                MessageBox.Show("No fue posible comunicarse con el servidor de licenciamiento, no se puede validar la licencia.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
                Return
            End If

            ' La clave se compara con la que entregó el servidor y la licencia se vuelve a validar
            ' en el servidor.
            Dim keyMatches As Boolean = String.Equals(LicenseKeyTextEdit.Text.Trim, If(LicenseInfo.LicenseKey, String.Empty).Trim, StringComparison.Ordinal)
            Dim valid As Boolean = keyMatches AndAlso LicenseServiceProxy.ValidateLicense(LicenseInfo)
            Me.Cursor = Cursors.Default
            If Not valid Then
                MessageBox.Show("La clave de licencia no corresponde o la licencia no es válida.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                LicenseKeyTextEdit.Focus()
                Return
            End If

            AdminHasBeenValidated = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show($"El servidor de licenciamiento rechazó la validación: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End Try
    End Sub

    Private Sub CancelSimpleButton_Click(sender As Object, e As EventArgs) Handles CancelSimpleButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region 'Eventos

End Class
End Namespace
