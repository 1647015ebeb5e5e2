Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' Satellite program registered in a project's eBook database (table DBSATELLITES).
    ''' </summary>
    Public Class CLS_SatelliteInfo

#Region "Propiedades"

        ''' <summary>Clave del programa (DBSATELLITES.PROGRAMCODE).</summary>
        Public Property ProgramCode As String
        ''' <summary>Versión instalada (DBSATELLITES.VERSION).</summary>
        Public Property Version As String
        ''' <summary>Número de serie del programa (DBSATELLITES.SERIALKEY).</summary>
        Public Property SerialKey As String
        ''' <summary>Fecha de registro (DBSATELLITES.CREATIONDATE).</summary>
        Public Property CreationDate As Date
        ''' <summary>Fecha de expiración (DBSATELLITES.EXPIRATIONDATE).</summary>
        Public Property ExpirationDate As Date

#End Region

    End Class
End Namespace
