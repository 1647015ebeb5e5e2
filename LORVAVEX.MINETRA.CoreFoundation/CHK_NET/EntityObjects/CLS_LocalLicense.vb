Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' Local copy of the installation's licence in the central database. It stores what it is
    ''' given; it neither creates nor validates a licence.
    ''' </summary>
    Public Class CLS_LocalLicense

#Region "Metodos"

        ''' <summary>
        ''' Stores the licence's user quota in the central database table dbLICENSEINFO (one row,
        ''' column MAX_USERS, read back by the user screens). The serial itself is kept in
        ''' TorsaVex.sys by the caller.
        ''' </summary>
        ''' <param name="License">Licencia a guardar.</param>
        Public Sub SaveDbMinetraLocal(ByVal License As CLS_LicenseInfo)
            Try
                If License Is Nothing Then Throw New Exception("No se especificó la licencia a guardar.")

                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString

                Dim Affected As Integer = CLS_SqlCommandHelper.ExecuteNonQuery(
                    "UPDATE [dbLICENSEINFO] SET [MAX_USERS] = @MaxUsers", ConnectionString,
                    CLS_SqlCommandHelper.Param("@MaxUsers", License.MaximumUsers))

                ' The table holds a single row; it is added when the table is empty.
                If Affected <= 0 Then
                    CLS_SqlCommandHelper.ExecuteNonQuery(
                        "INSERT INTO [dbLICENSEINFO] ([MAX_USERS]) VALUES (@MaxUsers)", ConnectionString,
                        CLS_SqlCommandHelper.Param("@MaxUsers", License.MaximumUsers))
                End If

            Catch ex As Exception
                Throw New Exception($"SaveDbMinetraLocal: {ex.Message}")
            End Try
        End Sub

#End Region

    End Class
End Namespace
