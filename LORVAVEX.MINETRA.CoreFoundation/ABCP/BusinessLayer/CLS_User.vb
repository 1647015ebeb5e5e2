Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace ABCP.BusinessLayer
    ''' <summary>
    ''' Users of a project's Passwords database (dbTABPASS). Without a connection string the
    ''' current project's (GLOBAL.CONFIG) is used.
    ''' </summary>
    Public Class CLS_User

#Region "Atributos"

        Private m_ConnectionString As String

#End Region

#Region "Constructores"

        ''' <summary>
        ''' Uses the Passwords database of the current project.
        ''' </summary>
        Public Sub New()
            Me.m_ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString
        End Sub

        ''' <summary>
        ''' Uses the Passwords database of the given connection.
        ''' </summary>
        Public Sub New(ByVal ConnectionString As String)
            Me.m_ConnectionString = ConnectionString
        End Sub

#End Region

#Region "Metodos"

        ''' <summary>
        ''' The user with those initials, or Nothing.
        ''' </summary>
        Public Function GetUser(ByVal Initials As String) As CLS_UserInfo
            Try
                Dim Table As DataTable = CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT TOP 1 [INICPW], [NOMBREPW] FROM [dbTABPASS] WHERE [INICPW] = @Initials", Me.m_ConnectionString,
                    CLS_SqlCommandHelper.Param("@Initials", If(Initials, "").Trim()))

                Return GetEntityObject(Table)
            Catch ex As Exception
                Throw New Exception($"GetUser: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' The user with that id, or Nothing.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_UserInfo
            Try
                Dim Table As DataTable = CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT TOP 1 [INICPW], [NOMBREPW] FROM [dbTABPASS] WHERE [ID] = @Id", Me.m_ConnectionString,
                    CLS_SqlCommandHelper.Param("@Id", Id))

                Return GetEntityObject(Table)
            Catch ex As Exception
                Throw New Exception($"GetEntityObject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Look-up table of the users: column 0 the id, 1 the initials, 2 the name.
        ''' </summary>
        Public Function GetSimpleHelpTable() As DataTable
            Try
                Return CLS_SqlCommandHelper.ExecuteDatatable("SELECT [ID], [INICPW], [NOMBREPW] FROM [dbTABPASS]", Me.m_ConnectionString)
            Catch ex As Exception
                Throw New Exception($"GetSimpleHelpTable: {ex.Message}")
            End Try
        End Function

        Private Shared Function GetEntityObject(ByVal Table As DataTable) As CLS_UserInfo
            If Table Is Nothing OrElse Table.Rows.Count = 0 Then Return Nothing

            Return New CLS_UserInfo With {
                .Initials = CLS_SqlCommandHelper.RowText(Table.Rows(0), "INICPW").Trim(),
                .Name = CLS_SqlCommandHelper.RowText(Table.Rows(0), "NOMBREPW")}
        End Function

#End Region

    End Class
End Namespace
