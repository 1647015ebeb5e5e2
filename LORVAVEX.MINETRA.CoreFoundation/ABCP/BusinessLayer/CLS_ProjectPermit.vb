Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace ABCP.BusinessLayer
    ''' <summary>
    ''' Project permissions of a user, kept in the current project's Passwords database
    ''' (dbUSERPROJECTS), where the project's own programs read them.
    ''' </summary>
    Public Class CLS_ProjectPermit

#Region "Metodos"

        ''' <summary>
        ''' Replaces the user's stored project permissions with the given ones.
        ''' </summary>
        ''' <param name="Initials">Iniciales del usuario.</param>
        ''' <param name="Permissions">Id de proyecto → permiso (Boolean).</param>
        Public Sub SaveProjectPermitions(ByVal Initials As String, ByVal Permissions As Hashtable)
            Try
                If String.IsNullOrWhiteSpace(Initials) Then Throw New Exception("No se especificaron las iniciales del usuario.")

                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString

                CLS_SqlCommandHelper.ExecuteNonQuery("DELETE FROM [dbUSERPROJECTS] WHERE [INICPW] = @Initials", ConnectionString,
                                                     CLS_SqlCommandHelper.Param("@Initials", Initials.Trim()))

                If Permissions Is Nothing Then Return

                For Each Entry As DictionaryEntry In Permissions
                    CLS_SqlCommandHelper.ExecuteNonQuery(
                        "INSERT INTO [dbUSERPROJECTS] ([INICPW], [PROJECTID], [PERMIT], [FHA_CAMBIO]) VALUES (@Initials, @ProjectId, @Permit, GETDATE())",
                        ConnectionString,
                        CLS_SqlCommandHelper.Param("@Initials", Initials.Trim()),
                        CLS_SqlCommandHelper.Param("@ProjectId", CInt(Entry.Key)),
                        CLS_SqlCommandHelper.Param("@Permit", CBool(Entry.Value)))
                Next
            Catch ex As Exception
                Throw New Exception($"SaveProjectPermitions: {ex.Message}")
            End Try
        End Sub

#End Region

    End Class
End Namespace
