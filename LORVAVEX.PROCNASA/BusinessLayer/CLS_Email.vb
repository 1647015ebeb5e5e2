Imports System.Net
Imports System.Net.Mail

Namespace BusinessLayer
    ''' <summary>Envío de correo por SMTP (System.Net.Mail.SmtpClient) con los datos guardados.</summary>
    Public Class CLS_Email

#Region "   METHODS"
        ''' <summary>
        ''' True si el texto es una dirección de correo válida; con varias separadas por ";" todas
        ''' deben serlo.
        ''' </summary>
        Public Shared Function IsValidEmailAddress(ByVal address As String) As Boolean
            If String.IsNullOrWhiteSpace(address) Then Return False
            For Each part As String In address.Split(";"c)
                Dim text As String = part.Trim()
                If text = "" Then Return False
                Try
                    Dim mail As New MailAddress(text)
                    If mail.Address <> text OrElse Not mail.Host.Contains(".") Then Return False
                Catch ex As FormatException
                    Return False
                End Try
            Next
            Return True
        End Function

        ''' <summary>
        ''' Envía un mensaje. Devuelve 0 si se envió y 1 si hubo un error.
        ''' </summary>
        ''' <param name="host">Servidor SMTP.</param>
        ''' <param name="port">Puerto SMTP.</param>
        ''' <param name="userName">Usuario SMTP (vacío = sin autenticación).</param>
        ''' <param name="password">Contraseña SMTP.</param>
        ''' <param name="fromAddress">Remitente.</param>
        ''' <param name="subject">Asunto.</param>
        ''' <param name="toList">Destinatarios.</param>
        ''' <param name="title">Título que encabeza el cuerpo cuando includeTitle es True.</param>
        ''' <param name="body">Cuerpo del mensaje.</param>
        ''' <param name="isBodyHtml">True si body es HTML.</param>
        ''' <param name="includeTitle">True para poner title como primera línea del cuerpo.</param>
        ''' <param name="attachments">Rutas de archivos adjuntos (IEnumerable de String) o Nothing.</param>
        ''' <param name="enableSsl">Usar SSL/TLS.</param>
        Public Shared Function SendEmailMessage(ByVal host As String, ByVal port As Integer, ByVal userName As String, ByVal password As String,
                                                ByVal fromAddress As String, ByVal subject As String, ByVal toList As List(Of String),
                                                ByVal title As String, ByVal body As String, ByVal isBodyHtml As Boolean, ByVal includeTitle As Boolean,
                                                ByVal attachments As Object, ByVal enableSsl As Boolean) As Integer
            Try
                Using message As New MailMessage()
                    message.From = New MailAddress(fromAddress)
                    For Each address As String In toList
                        If Not String.IsNullOrWhiteSpace(address) Then message.To.Add(address.Trim())
                    Next
                    message.Subject = subject
                    message.IsBodyHtml = isBodyHtml
                    If includeTitle AndAlso Not String.IsNullOrEmpty(title) Then
                        message.Body = If(isBodyHtml, $"<h3>{WebUtility.HtmlEncode(title)}</h3>{body}", title & Environment.NewLine & Environment.NewLine & body)
                    Else
                        message.Body = body
                    End If
                    Dim files As IEnumerable(Of String) = TryCast(attachments, IEnumerable(Of String))
                    If files IsNot Nothing Then
                        For Each file As String In files
                            message.Attachments.Add(New Attachment(file))
                        Next
                    End If

                    Using client As New SmtpClient(host, port)
                        client.EnableSsl = enableSsl
                        client.DeliveryMethod = SmtpDeliveryMethod.Network
                        If Not String.IsNullOrEmpty(userName) Then
                            client.UseDefaultCredentials = False
                            client.Credentials = New NetworkCredential(userName, password)
                        End If
                        client.Send(message)
                    End Using
                End Using
                Return 0
            Catch ex As Exception
                ' El llamador solo distingue enviado (0) de no enviado.
                Return 1
            End Try
        End Function
#End Region

    End Class
End Namespace
