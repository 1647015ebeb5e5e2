Imports System.Data.SqlClient
Imports System.Net.Sockets

Namespace DataAccess
    ''' <summary>
    ''' Acceso a SQL Server con System.Data.SqlClient. Cada llamada abre su propia conexión y la
    ''' cierra al terminar. Los valores de las sentencias nuevas viajan como SqlParameter.
    ''' </summary>
    Public Class SqlHelper

#Region "   CONSTANTS"
        ''' <summary>Segundos de espera al probar una conexión.</summary>
        Private Const VERIFY_TIMEOUT As Integer = 5
        ''' <summary>Puerto de SQL Server cuando el servidor no indica otro ("host,puerto").</summary>
        Private Const DEFAULT_PORT As Integer = 1433
#End Region

#Region "   EXECUTE"
        ''' <summary>
        ''' Ejecuta la consulta y devuelve el primer conjunto de resultados en un DataTable.
        ''' </summary>
        ''' <param name="sql">Texto de la consulta.</param>
        ''' <param name="connectionString">Cadena de conexión.</param>
        ''' <param name="parameters">Parámetros de la consulta (opcional).</param>
        Public Shared Function ExecuteDatatable(ByVal sql As String, ByVal connectionString As String, ByVal ParamArray parameters As SqlParameter()) As DataTable
            Return Execute(NameOf(ExecuteDatatable), sql, connectionString, parameters,
                           Function(cmd)
                               Dim dt As New DataTable
                               Using da As New SqlDataAdapter(cmd)
                                   da.Fill(dt)
                               End Using
                               Return dt
                           End Function)
        End Function

        ''' <summary>
        ''' Ejecuta la sentencia y devuelve el número de renglones afectados.
        ''' </summary>
        Public Shared Function ExecuteNonQuery(ByVal sql As String, ByVal connectionString As String, ByVal ParamArray parameters As SqlParameter()) As Integer
            Return Execute(NameOf(ExecuteNonQuery), sql, connectionString, parameters, Function(cmd) cmd.ExecuteNonQuery())
        End Function

        ''' <summary>
        ''' Ejecuta la sentencia y devuelve la primera columna del primer renglón (Nothing si no hay).
        ''' </summary>
        Public Shared Function ExecuteScalar(ByVal sql As String, ByVal connectionString As String, ByVal ParamArray parameters As SqlParameter()) As Object
            Return Execute(NameOf(ExecuteScalar), sql, connectionString, parameters, Function(cmd) cmd.ExecuteScalar())
        End Function

        ''' <summary>
        ''' Abre la conexión, arma el comando con sus parámetros (Nothing viaja como DBNull) y lo
        ''' entrega a run; un error se informa con el nombre del método que llamó.
        ''' </summary>
        Private Shared Function Execute(Of T)(ByVal caller As String, ByVal sql As String, ByVal connectionString As String, ByVal parameters As SqlParameter(), ByVal run As Func(Of SqlCommand, T)) As T
            Try
                Using cn As New SqlConnection(connectionString)
                    cn.Open()
                    Using cmd As New SqlCommand(sql, cn)
                        If parameters IsNot Nothing Then
                            For Each p As SqlParameter In parameters
                                If p.Value Is Nothing Then p.Value = DBNull.Value
                                cmd.Parameters.Add(p)
                            Next
                        End If
                        Return run(cmd)
                    End Using
                End Using
            Catch ex As Exception
                Throw New Exception($"{caller}: {ex.Message}")
            End Try
        End Function
#End Region

#Region "   CONNECTIONS"
        ''' <summary>
        ''' Cadena de conexión con usuario de SQL Server. Si el usuario viene vacío se usa la
        ''' autenticación integrada de Windows.
        ''' </summary>
        Public Shared Function BuildSQLConnectionString(ByVal server As String, ByVal user As String, ByVal password As String, ByVal database As String) As String
            Dim csb As New SqlConnectionStringBuilder()
            csb.DataSource = If(server, String.Empty)
            csb.InitialCatalog = If(database, String.Empty)
            If String.IsNullOrWhiteSpace(user) Then
                csb.IntegratedSecurity = True
            Else
                csb.UserID = user
                csb.Password = If(password, String.Empty)
            End If
            csb.PersistSecurityInfo = False
            Return csb.ConnectionString
        End Function

        ''' <summary>
        ''' Intenta abrir la conexión con un tiempo de espera corto. True si abrió; nunca lanza.
        ''' </summary>
        Public Shared Function VerifyDatabaseConnection(ByVal connectionString As String) As Boolean
            Try
                Dim csb As New SqlConnectionStringBuilder(connectionString)
                csb.ConnectTimeout = VERIFY_TIMEOUT
                csb.Pooling = False
                Using cn As New SqlConnection(csb.ConnectionString)
                    cn.Open()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Igual que VerifyDatabaseConnection(connectionString), con la cadena construida a partir
        ''' de servidor, usuario, contraseña y base de datos.
        ''' </summary>
        Public Shared Function VerifyDatabaseConnection(ByVal server As String, ByVal user As String, ByVal password As String, ByVal database As String) As Boolean
            Return VerifyDatabaseConnection(BuildSQLConnectionString(server, user, password, database))
        End Function

        ''' <summary>
        ''' Prueba la conexión con autenticación integrada de Windows.
        ''' </summary>
        Public Shared Function VerifyDatabaseConnectionWithWindowsAuth(ByVal server As String, ByVal database As String) As Boolean
            Return VerifyDatabaseConnection(BuildSQLConnectionString(server, String.Empty, String.Empty, database))
        End Function

        ''' <summary>
        ''' Elimina la base de datos (DROP DATABASE) conectándose a master. Lanza si falla.
        ''' </summary>
        Public Shared Sub DropDatabase(ByVal server As String, ByVal user As String, ByVal password As String, ByVal database As String)
            Try
                ' El nombre de una base de datos no puede ir como parámetro: se delimita con [] y se
                ' duplican los ] que contenga.
                Dim sql As String = $"DROP DATABASE {QuoteName(database)}"
                ' Las conexiones del pool de este proceso mantendrían la base de datos en uso.
                SqlConnection.ClearAllPools()
                ExecuteNonQuery(sql, BuildSQLConnectionString(server, user, password, "master"))
            Catch ex As Exception
                Throw New Exception($"DropDatabase: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' True si se puede abrir una conexión TCP con el servidor en el tiempo indicado. El
        ''' servidor se escribe "host", "host,puerto" o "host\instancia"; sin puerto se usa 1433.
        ''' No usa ICMP.
        ''' </summary>
        ''' <param name="host">Servidor como se guarda en la configuración.</param>
        ''' <param name="timeout">Segundos de espera.</param>
        Public Shared Function IsHostAvailable(ByVal host As String, ByVal timeout As Integer) As Boolean
            Try
                If String.IsNullOrWhiteSpace(host) Then Return False
                Dim hostName As String = host.Trim()
                Dim port As Integer = DEFAULT_PORT

                Dim commaPos As Integer = hostName.IndexOf(","c)
                If commaPos >= 0 Then
                    Integer.TryParse(hostName.Substring(commaPos + 1).Trim(), port)
                    hostName = hostName.Substring(0, commaPos).Trim()
                End If
                Dim slashPos As Integer = hostName.IndexOf("\"c)
                If slashPos >= 0 Then hostName = hostName.Substring(0, slashPos).Trim()
                If hostName.StartsWith("tcp:", StringComparison.OrdinalIgnoreCase) Then hostName = hostName.Substring(4)
                If hostName = "." OrElse hostName = "" OrElse String.Compare(hostName, "(local)", True) = 0 Then hostName = "localhost"

                Using client As New TcpClient()
                    Dim result As IAsyncResult = client.BeginConnect(hostName, port, Nothing, Nothing)
                    Dim connected As Boolean = result.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(Math.Max(1, timeout)))
                    If connected Then
                        client.EndConnect(result)
                        Return True
                    End If
                    Return False
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Delimita un nombre de objeto de SQL Server con corchetes.</summary>
        Friend Shared Function QuoteName(ByVal name As String) As String
            Return "[" & If(name, String.Empty).Replace("]", "]]") & "]"
        End Function
#End Region

    End Class
End Namespace
