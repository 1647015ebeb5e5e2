Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace CHK_NET.BusinessLayer
    ''' <summary>
    ''' Satellite programs registered in a project's eBook database (table DBSATELLITES). Without
    ''' a connection string the current project (GLOBAL.CONFIG) is used. Registering stores what
    ''' it is given; it does not validate a serial key.
    ''' </summary>
    Public Class CLS_SatelliteBAL

#Region "Metodos"

        ''' <summary>
        ''' Satellites of the current project's eBook database.
        ''' </summary>
        Public Function GetSatellites() As List(Of CLS_SatelliteInfo)
            Return Me.GetSatellites(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
        End Function

        ''' <summary>
        ''' Satellites of the eBook database of the given connection.
        ''' </summary>
        Public Function GetSatellites(ByVal ConnectionString As String) As List(Of CLS_SatelliteInfo)
            Try
                Dim Result As New List(Of CLS_SatelliteInfo)

                Dim Table As DataTable = CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT [PROGRAMCODE], [VERSION], [SERIALKEY], [CREATIONDATE], [EXPIRATIONDATE] FROM [DBSATELLITES]", ConnectionString)

                For Each Row As DataRow In Table.Rows
                    Result.Add(New CLS_SatelliteInfo With {
                        .ProgramCode = CLS_SqlCommandHelper.RowText(Row, "PROGRAMCODE"),
                        .Version = CLS_SqlCommandHelper.RowText(Row, "VERSION"),
                        .SerialKey = CLS_SqlCommandHelper.RowText(Row, "SERIALKEY"),
                        .CreationDate = CLS_SqlCommandHelper.RowDate(Row, "CREATIONDATE"),
                        .ExpirationDate = CLS_SqlCommandHelper.RowDate(Row, "EXPIRATIONDATE")})
                Next

                Return Result
            Catch ex As Exception
                Throw New Exception($"GetSatellites: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Registers a program in the current project with the given version (updates the
        ''' version when it is already registered).
        ''' </summary>
        ''' <returns>Id del registro en DBSATELLITES.</returns>
        Public Function RegisterSatellite(ByVal ProgramCode As String, ByVal Version As String) As Integer
            Try
                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Dim Id As Integer = GetSatelliteId(ProgramCode, ConnectionString)

                If Id > 0 Then
                    CLS_SqlCommandHelper.ExecuteNonQuery("UPDATE [DBSATELLITES] SET [VERSION] = @Version WHERE [ID] = @Id", ConnectionString,
                                                         CLS_SqlCommandHelper.Param("@Version", Version),
                                                         CLS_SqlCommandHelper.Param("@Id", Id))
                    Return Id
                End If

                Return InsertSatellite(ProgramCode, Version, "", ConnectionString)
            Catch ex As Exception
                Throw New Exception($"RegisterSatellite: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Stores the serial key of a program of the current project (registering the program
        ''' when it is not registered yet).
        ''' </summary>
        ''' <returns>Id del registro en DBSATELLITES.</returns>
        Public Function RegisterSatelliteSerialKey(ByVal ProgramCode As String, ByVal SerialKey As String) As Integer
            Try
                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Dim Id As Integer = GetSatelliteId(ProgramCode, ConnectionString)

                If Id > 0 Then
                    CLS_SqlCommandHelper.ExecuteNonQuery("UPDATE [DBSATELLITES] SET [SERIALKEY] = @SerialKey WHERE [ID] = @Id", ConnectionString,
                                                         CLS_SqlCommandHelper.Param("@SerialKey", SerialKey),
                                                         CLS_SqlCommandHelper.Param("@Id", Id))
                    Return Id
                End If

                Return InsertSatellite(ProgramCode, "", SerialKey, ConnectionString)
            Catch ex As Exception
                Throw New Exception($"RegisterSatelliteSerialKey: {ex.Message}")
            End Try
        End Function

        Private Shared Function GetSatelliteId(ByVal ProgramCode As String, ByVal ConnectionString As String) As Integer
            Dim Value As Object = CLS_SqlCommandHelper.ExecuteScalar("SELECT TOP 1 [ID] FROM [DBSATELLITES] WHERE [PROGRAMCODE] = @ProgramCode", ConnectionString,
                                                                     CLS_SqlCommandHelper.Param("@ProgramCode", ProgramCode))
            Return If(Value Is Nothing, 0, CInt(Value))
        End Function

        Private Shared Function InsertSatellite(ByVal ProgramCode As String, ByVal Version As String, ByVal SerialKey As String, ByVal ConnectionString As String) As Integer
            Dim Value As Object = CLS_SqlCommandHelper.ExecuteScalar(
                "INSERT INTO [DBSATELLITES] ([PROGRAMCODE], [VERSION], [SERIALKEY], [CREATIONDATE]) VALUES (@ProgramCode, @Version, @SerialKey, GETDATE()); " &
                "SELECT SCOPE_IDENTITY()", ConnectionString,
                CLS_SqlCommandHelper.Param("@ProgramCode", ProgramCode),
                CLS_SqlCommandHelper.Param("@Version", Version),
                CLS_SqlCommandHelper.Param("@SerialKey", SerialKey))
            Return If(Value Is Nothing, 0, CInt(Value))
        End Function

#End Region

    End Class
End Namespace
