Imports System.Security.Cryptography
Imports System.Text

Namespace Components
    ''' <summary>
    ''' Cifrado simétrico AES (CBC, PKCS7) de los datos de conexión que el programa guarda. La
    ''' clave y el vector se derivan de una frase fija de esta librería (SHA-256 y MD5), así que lo
    ''' que cifra este programa lo descifra él mismo. Texto cifrado en Base64.
    ''' </summary>
    Public Class CLS_AES

#Region "   CONSTANTS"
        Private Const KEY_PHRASE As String = "Components.CLS_AES:clave-local-2026"
#End Region

#Region "   METHODS"
        ''' <summary>Cifra el texto; un texto vacío o Nothing devuelve cadena vacía.</summary>
        Public Shared Function Encrypt(ByVal plain As String) As String
            Try
                If String.IsNullOrEmpty(plain) Then Return String.Empty
                Return EncryptWith(plain, KEY_PHRASE)
            Catch ex As Exception
                Throw New Exception($"Encrypt: {ex.Message}")
            End Try
        End Function

        ''' <summary>Inverso de Encrypt; un texto vacío o Nothing devuelve cadena vacía.</summary>
        Public Shared Function Decrypt(ByVal cipher As String) As String
            Try
                If String.IsNullOrEmpty(cipher) Then Return String.Empty
                Return DecryptWith(cipher, KEY_PHRASE)
            Catch ex As Exception
                Throw New Exception($"Decrypt: {ex.Message}")
            End Try
        End Function

        ''' <summary>AES-256 con clave SHA-256(frase) y vector MD5(frase).</summary>
        Friend Shared Function EncryptWith(ByVal plain As String, ByVal phrase As String) As String
            Using aes As Aes = CreateAes(phrase)
                Using enc As ICryptoTransform = aes.CreateEncryptor()
                    Dim data As Byte() = Encoding.UTF8.GetBytes(plain)
                    Return Convert.ToBase64String(enc.TransformFinalBlock(data, 0, data.Length))
                End Using
            End Using
        End Function

        Friend Shared Function DecryptWith(ByVal cipher As String, ByVal phrase As String) As String
            Using aes As Aes = CreateAes(phrase)
                Using dec As ICryptoTransform = aes.CreateDecryptor()
                    Dim data As Byte() = Convert.FromBase64String(cipher.Trim())
                    Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 0, data.Length))
                End Using
            End Using
        End Function

        Private Shared Function CreateAes(ByVal phrase As String) As Aes
            Dim aes As Aes = Aes.Create()
            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.PKCS7
            Using sha As SHA256 = SHA256.Create()
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(phrase))
            End Using
            Using md5 As MD5 = MD5.Create()
                aes.IV = md5.ComputeHash(Encoding.UTF8.GetBytes(phrase))
            End Using
            Return aes
        End Function
#End Region

    End Class
End Namespace
