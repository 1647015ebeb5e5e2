Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' Licence of an installation as the licence service describes it.
    ''' </summary>
    Public Class CLS_LicenseInfo

#Region "Propiedades"

        ''' <summary>Id de la licencia.</summary>
        Public Property Id As Integer
        ''' <summary>Id del cliente dueño de la licencia.</summary>
        Public Property ClientId As Integer
        ''' <summary>Número de serie de la licencia.</summary>
        Public Property SerialKey As String
        ''' <summary>Llave de la licencia.</summary>
        Public Property LicenseKey As String
        ''' <summary>Fecha de expiración.</summary>
        Public Property ExpirationDate As Date
        ''' <summary>Número máximo de proyectos.</summary>
        Public Property MaximumProjects As Integer
        ''' <summary>Número máximo de usuarios.</summary>
        Public Property MaximumUsers As Integer
        ''' <summary>True cuando la licencia aún no ha sido inicializada (falta crear al administrador).</summary>
        Public Property Initial As Boolean

#End Region

    End Class
End Namespace
