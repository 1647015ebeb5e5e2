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
                Return Register(ProgramCode, "VERSION", Version, Version, "")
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
                Return Register(ProgramCode, "SERIALKEY", SerialKey, "", SerialKey)
            Catch ex As Exception
                Throw New Exception($"RegisterSatelliteSerialKey: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Sets Column to Value in the program's row of the current project, or adds the row (with
        ''' Version and SerialKey) when the program is not registered yet.
        ''' </summary>
        Private Shared Function Register(ByVal ProgramCode As String, ByVal Column As String, ByVal Value As String, ByVal Version As String, ByVal SerialKey As String) As Integer
            Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
            Dim Id As Object = CLS_SqlCommandHelper.ExecuteScalar("SELECT TOP 1 [ID] FROM [DBSATELLITES] WHERE [PROGRAMCODE] = @ProgramCode", ConnectionString,
                                                                  CLS_SqlCommandHelper.Param("@ProgramCode", ProgramCode))

            If Id IsNot Nothing AndAlso CInt(Id) > 0 Then
                CLS_SqlCommandHelper.ExecuteNonQuery($"UPDATE [DBSATELLITES] SET [{Column}] = @Value WHERE [ID] = @Id", ConnectionString,
                                                     CLS_SqlCommandHelper.Param("@Value", Value),
                                                     CLS_SqlCommandHelper.Param("@Id", CInt(Id)))
                Return CInt(Id)
            End If

            Id = CLS_SqlCommandHelper.ExecuteScalar(
                "INSERT INTO [DBSATELLITES] ([PROGRAMCODE], [VERSION], [SERIALKEY], [CREATIONDATE]) VALUES (@ProgramCode, @Version, @SerialKey, GETDATE()); " &
                "SELECT SCOPE_IDENTITY()", ConnectionString,
                CLS_SqlCommandHelper.Param("@ProgramCode", ProgramCode),
                CLS_SqlCommandHelper.Param("@Version", Version),
                CLS_SqlCommandHelper.Param("@SerialKey", SerialKey))
            Return If(Id Is Nothing, 0, CInt(Id))
        End Function

#End Region

    End Class
End Namespace
