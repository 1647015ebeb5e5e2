Namespace DataAccess.EntityObjects
    ''' <summary>
    ''' Datos de conexión a una base de datos de SQL Server (origen o destino de CLS_SMO.CopyDatabase).
    ''' </summary>
    Public Class CLS_SQLConnectionInfo

#Region "   PROPERTIES"
        Public Property Server As String
        Public Property UserName As String
        Public Property Password As String
        Public Property Database As String

        ''' <summary>Cadena de conexión construida con SqlHelper.BuildSQLConnectionString.</summary>
        Public ReadOnly Property ConnectionString As String
            Get
                Return SqlHelper.BuildSQLConnectionString(Me.Server, Me.UserName, Me.Password, Me.Database)
            End Get
        End Property
#End Region

#Region "   CONSTRUCTORS"
        Public Sub New(ByVal server As String, ByVal user As String, ByVal password As String, ByVal database As String)
            Me.Server = server
            Me.UserName = user
            Me.Password = password
            Me.Database = database
        End Sub
#End Region

    End Class
End Namespace
