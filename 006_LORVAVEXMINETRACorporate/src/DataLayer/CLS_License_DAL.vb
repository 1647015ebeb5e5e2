' Reads two license-related numbers from the corporate database: the MAX_USERS cap stored in
' dbLICENSEINFO and the row count of dbTABPASS. Both methods use the configured connection string
' and return -1 when they get no row back.
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA

Namespace DataLayer
Public Class CLS_License_DAL

#Region "Metodos Inicializacion de sistema"

    ''' <summary>
    ''' Takes MAX_USERS from the first row only and returns -1 when dbLICENSEINFO is empty. Any
    ''' failure is rethrown with a fixed message that does not include the original error text.
    ''' </summary>
    Public Shared Function MaxUsers() As Integer
        Dim sql As New Text.StringBuilder

        Try
            sql.Append("SELECT top 1 [MAX_USERS] FROM [dbLICENSEINFO]")
            Dim dt As DataTable = _
                SqlHelper.ExecuteDatatable(sql.ToString(), _
                         [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt.Rows(0)("MAX_USERS")
            End If
            Return -1
        Catch ex As Exception
            Throw New Exception("No recibi ningun parametro")
        End Try
    End Function

    ''' <summary>
    ''' COUNT(*) always yields one row, so an empty dbTABPASS gives 0, and -1 is reached only when
    ''' SqlHelper returns Nothing.
    ''' </summary>
    Public Shared Function GetCurrentNumberOfUsers() As Integer
        Dim sql As New Text.StringBuilder

        Try
            sql.Append("SELECT count(*) as numberUsers FROM dbTABPASS;")
            Dim dt As DataTable = _
                SqlHelper.ExecuteDatatable(sql.ToString(), _
                         [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt.Rows(0)("numberUsers")
            End If
            Return -1
        Catch ex As Exception
            Throw New Exception("No recibi ningun parametro")
        End Try
    End Function

#End Region

End Class
End Namespace
