Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' A project: its three databases (Passwords, Estuder, eBook), the central database it is
    ''' registered in (Minetra) and the licence it belongs to. Credentials are plain text here;
    ''' they are encrypted only when persisted. Every property is read/write, because callers copy
    ''' instances property by property through reflection.
    ''' </summary>
    Public Class CLS_ProjectInfo

#Region "Propiedades"

        Public Property Id As Integer
        Public Property ClientId As Integer
        Public Property IdSerial As Integer
        Public Property ProjectKey As String
        Public Property ProjectName As String
        Public Property ConfigurationName As String
        Public Property Consecutivo As Integer
        Public Property CreationDate As Date
        Public Property Exe_Version As String
        Public Property LicenseObjectId As String
        Public Property LicenseSerial As String

        Public Property PasswordServer As String
        Public Property PasswordUser As String
        Public Property PasswordPassword As String
        Public Property PasswordDatabase As String

        Public Property EstuderServer As String
        Public Property EstuderUser As String
        Public Property EstuderPassword As String
        Public Property EstuderDatabase As String

        Public Property EbookServer As String
        Public Property EbookUser As String
        Public Property EbookPassword As String
        Public Property EbookDatabase As String

        Public Property MinetraServer As String
        Public Property MinetraUser As String
        Public Property MinetraPassword As String
        Public Property MinetraDatabase As String

#End Region

    End Class
End Namespace
