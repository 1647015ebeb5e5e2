Namespace eBook.EntityObjects.InternalBooks
    ''' <summary>
    ''' Server and login of a database server.
    ''' </summary>
    Public Class CLS_DatabaseConnectionInfo

#Region "Propiedades"

        Public Property Server As String
        Public Property UserName As String
        Public Property Password As String

#End Region

    End Class
End Namespace
