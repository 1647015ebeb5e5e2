Imports LORVAVEX.PROCNASA.Components

Namespace BusinessLayer
    ''' <summary>
    ''' Cifrado AES-256 de las contraseñas de configuración (SMTP, proxy) y de los datos de conexión
    ''' recibidos de servicios. Usa el mismo algoritmo que CLS_AES con otra frase fija.
    ''' </summary>
    Public Class CLS_Encryption

#Region "   CONSTANTS"
        Private Const KEY_PHRASE As String = "BusinessLayer.CLS_Encryption:clave-local-2026"
#End Region

#Region "   METHODS"
        ''' <summary>Cifra el texto (Base64); vacío devuelve vacío.</summary>
        Public Shared Function AES256_Encrypt(ByVal plain As String) As String
            Try
                If String.IsNullOrEmpty(plain) Then Return String.Empty
                Return CLS_AES.EncryptWith(plain, KEY_PHRASE)
            Catch ex As Exception
                Throw New Exception($"AES256_Encrypt: {ex.Message}")
            End Try
        End Function

        ''' <summary>Inverso de AES256_Encrypt; vacío devuelve vacío.</summary>
        Public Shared Function AES256_Decrypt(ByVal cipher As String) As String
            Try
                If String.IsNullOrEmpty(cipher) Then Return String.Empty
                Return CLS_AES.DecryptWith(cipher, KEY_PHRASE)
            Catch ex As Exception
                Throw New Exception($"AES256_Decrypt: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Descifra valores recibidos de un servicio externo; el servicio los cifra con
        ''' AES256_Encrypt, así que es el mismo esquema.
        ''' </summary>
        Public Shared Function Decrypt(ByVal cipher As String) As String
            Try
                Return AES256_Decrypt(cipher)
            Catch ex As Exception
                Throw New Exception($"Decrypt: {ex.Message}")
            End Try
        End Function
#End Region

    End Class
End Namespace
