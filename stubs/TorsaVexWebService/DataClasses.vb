' Stand-in for the data classes of the maker's registration web service (the program's web reference), which can't be had.
Namespace TorsaVexWebService

    ''' <summary>
    ''' Encabezado de autenticación que el cliente envía con cada llamada al servicio.
    ''' </summary>
    Public Class AuthHeader

        ''' <summary>Usuario del servicio (cifrado por el cliente).</summary>
        Public Property Username As String

        ''' <summary>Contraseña del servicio (cifrada por el cliente).</summary>
        Public Property Password As String

    End Class

    ''' <summary>
    ''' Licencia registrada en el servicio.
    ''' </summary>
    Public Class CLS_LicenseInfo

        Public Property ClientId As Integer
        Public Property SerialKey As String
        Public Property ExpirationDate As Date
        Public Property MaximumProjects As Integer
        Public Property MaximumUsers As Integer

    End Class

    ''' <summary>
    ''' Conexión a la base de datos central guardada para una licencia.
    ''' </summary>
    Public Class CLS_SQLConnectionInfo

        Public Property Server As String
        Public Property Database As String
        Public Property UserName As String
        Public Property Password As String

    End Class

    ''' <summary>
    ''' Usuario raíz (super administrador) de una licencia.
    ''' </summary>
    Public Class CLS_SuperUserInfo

        Public Property Initials As String
        Public Property Name As String
        Public Property Login As String
        Public Property Password As String
        Public Property Email As String
        Public Property Telefono As String

    End Class

    ''' <summary>
    ''' Proyecto registrado en el servicio (credenciales cifradas por el cliente).
    ''' </summary>
    Public Class CLS_ProjectInfo

        Public Property Id As Integer
        Public Property ProjectName As String
        Public Property ProjectKey As String
        Public Property Consecutivo As Integer
        Public Property CreationDate As Date
        Public Property Exe_Version As String
        Public Property LicenseObjectId As String
        Public Property LicenseSerial As String
        Public Property PasswordServer As String
        Public Property PasswordUser As String
        Public Property PasswordPassword As String
        Public Property PasswordDataBase As String
        Public Property EstuderServer As String
        Public Property EstuderUser As String
        Public Property EstuderPassword As String
        Public Property EstuderDataBase As String
        Public Property EbookServer As String
        Public Property EbookUser As String
        Public Property EbookPassword As String
        Public Property EbookDataBase As String

    End Class

    ''' <summary>
    ''' Producto (programa satélite) de un proyecto registrado en el servicio.
    ''' </summary>
    Public Class CLS_ProductoSatelliteInfo

        Public Property Id As Integer
        Public Property Name As String
        Public Property Version As String
        Public Property Description As String
        Public Property URL As String
        Public Property ExeFile As String
        Public Property Icon As String
        Public Property License As String
        Public Property InstallationDate As Date
        Public Property ExpirationDate As Date

    End Class

End Namespace
