Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace CORP.BusinessLayer
    ''' <summary>
    ''' Users of the central database (dbTABPASS, dbREL_GROUP_USER).
    ''' </summary>
    Public Class CLS_User_BAL

#Region "Metodos"

        ''' <summary>
        ''' The central user with those initials, or Nothing.
        ''' </summary>
        ''' <param name="Initials">Iniciales del usuario.</param>
        Public Shared Function GetUserByInitials(ByVal Initials As String) As CLS_USUARIO
            Try
                If String.IsNullOrWhiteSpace(Initials) Then Return Nothing
                Return CLS_USUARIO.GetUsuarioByInicialesDbMinetra(Initials.Trim())
            Catch ex As Exception
                Throw New Exception($"GetUserByInitials: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' All central users: ID, INICPW, NOMBREPW, LOGIN, EMAIL (for look-ups).
        ''' </summary>
        Public Shared Function GetAllUsers() As DataTable
            Try
                Return CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT [CVE_ENC] AS [ID], [INICPW], [NOMBREPW], [LOGIN], [EMAIL] FROM [dbTABPASS]",
                    LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllUsers: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' The central users related to a group (dbREL_GROUP_USER.GROUP_NAME). Relations whose
        ''' user no longer exists are skipped.
        ''' </summary>
        ''' <param name="GroupCode">Clave del grupo.</param>
        Public Shared Function GetUsersByGroup(ByVal GroupCode As String) As List(Of CLS_USUARIO)
            Try
                Dim Result As New List(Of CLS_USUARIO)

                Dim Relations As DataTable = CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT [INICPW] FROM [dbREL_GROUP_USER] WHERE [GROUP_NAME] = @GroupName",
                    LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString,
                    CLS_SqlCommandHelper.Param("@GroupName", GroupCode))

                For Each Row As DataRow In Relations.Rows
                    Dim Initials As String = CLS_SqlCommandHelper.RowText(Row, "INICPW")
                    If Result.Exists(Function(x) String.Compare(x.Iniciales, Initials.Trim(), True) = 0) Then Continue For

                    Dim User As CLS_USUARIO = GetUserByInitials(Initials)
                    If User IsNot Nothing Then Result.Add(User)
                Next

                Return Result
            Catch ex As Exception
                Throw New Exception($"GetUsersByGroup: {ex.Message}")
            End Try
        End Function

#End Region

    End Class
End Namespace
