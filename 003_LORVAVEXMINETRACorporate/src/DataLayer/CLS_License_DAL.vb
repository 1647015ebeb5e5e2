' Reads licence-limit figures from the Minetra database named in the global corporate config: the
' licensed user cap from dbLICENSEINFO and the current row count of dbTABPASS. Both methods are
' Shared and return -1 when the query yields no table or no rows.
Imports System.Text
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Namespace DataLayer
Public Class CLS_License_DAL
    Public Shared Function MaxUsers() As Integer
        Dim sqlString As New StringBuilder
        Try
            sqlString.Append("SELECT top 1 [MAX_USERS] FROM [dbLICENSEINFO]")
            Dim dtbInfo As DataTable = SqlHelper.ExecuteDatatable(sqlString.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)


            If dtbInfo IsNot Nothing AndAlso dtbInfo.Rows.Count > 0 Then
                Return CInt(dtbInfo.Rows(0).Item("MAX_USERS"))
            End If

            Return -1

        Catch ex As Exception
            ' Any failure, including an unloaded config, is replaced by this fixed message, so the
            ' original error text is lost.
            Throw New Exception("No recibi ningun parametro")
        End Try

    End Function
    Public Shared Function GetCurrentNumberOfUsers() As Integer
        Dim sqlString As New StringBuilder
        Try
            sqlString.Append("SELECT count(*) as numberUsers FROM dbTABPASS;")
            Dim dtbReturn As DataTable = SqlHelper.ExecuteDatatable(sqlString.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)


            If dtbReturn IsNot Nothing AndAlso dtbReturn.Rows.Count > 0 Then
                Return CInt(dtbReturn.Rows(0).Item("numberUsers"))
            End If

            Return -1

        Catch ex As Exception
            Throw New Exception("No recibi ningun parametro")
        End Try

    End Function


End Class
End Namespace
