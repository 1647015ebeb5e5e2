' Reads the licensed user limit and the current user count through shared queries on the
' configured connection string, returning -1 when no row comes back.
Imports System.Text
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.PROCNASA.DataAccess.SqlHelper

Namespace DataLayer
Public Class CLS_License_DAL
    ''' <summary>
    ''' Any failure, e.g. a DBNull MAX_USERS that CInt cannot convert, is replaced by a fixed
    ''' message and the original detail is dropped.
    ''' </summary>
    Public Shared Function MaxUsers() As Integer
        Dim strSQL As New StringBuilder
        Try
            strSQL.Append("SELECT top 1 [MAX_USERS] FROM [dbLICENSEINFO]")
            Dim dt As DataTable = ExecuteDatatable(strSQL.ToString, CONFIG_CORP.DbMinetraConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return CInt(dt.Rows(0).Item("MAX_USERS"))
            End If
            Return -1
        Catch ex As Exception
            Throw New Exception("No recibi ningun parametro")
        End Try
    End Function
    Public Shared Function GetCurrentNumberOfUsers() As Integer
        Dim strSQL As New StringBuilder
        Try
            ' COUNT(*) always yields one row, so -1 is returned only if SqlHelper gives back no
            ' table or no rows.
            strSQL.Append("SELECT count(*) as numberUsers FROM dbTABPASS;")
            Dim dt As DataTable = ExecuteDatatable(strSQL.ToString, CONFIG_CORP.DbMinetraConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return CInt(dt.Rows(0).Item("numberUsers"))
            End If
            Return -1
        Catch ex As Exception
            Throw New Exception("No recibi ningun parametro")
        End Try
    End Function

End Class
End Namespace
