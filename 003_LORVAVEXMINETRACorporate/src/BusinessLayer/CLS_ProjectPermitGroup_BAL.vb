' Passes a group's per-project permission list to and from CLS_ProjectPermitGroup_DAL, and pushes
' a group's users into, or removes them from, one project's external password database.
' ReplicateUsersByGroup sets each user's Nivel from that user's permission for the project, then
' hands the user to CLS_ProjectPermit_BAL.ReplicateUser. DeleteUsersByGroup deletes only the users
' for whom the group permission check is false. Both build the target connection string from the
' project's PasswordServer, PasswordUser, PasswordPassword and PasswordDatabase fields.
Imports LORVAVEX.MINETRA.Core
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess
Namespace BusinessLayer
Public Class CLS_ProjectPermitGroup_BAL

    ''' <summary>
    ''' Created with each BAL instance and used by the two instance pass-through methods, while
    ''' UserHasPermition calls the DAL's shared method instead.
    ''' </summary>
    Dim Dal As New CLS_ProjectPermitGroup_DAL

    Public Function SavePermissions(GroupCode As String, ListPermissions As List(Of CLS_ProjectGroupPermission_Info)) As Boolean
        Return Dal.SavePermissions(GroupCode, ListPermissions)
    End Function

    Public Function GetListPermissions(GroupCode As String) As List(Of CLS_ProjectGroupPermission_Info)
        Return Dal.GetListPermissions(GroupCode)
    End Function

    Public Function ReplicateUsersByGroup(ListUsers As List(Of CLS_USUARIO), Project As CLS_ProjectInfo) As Boolean
        Try

            Dim BalPermits As New CLS_ProjectPermit_BAL
            Dim AllReplicated As Boolean = True
            ' Replaces the process-wide PROCNASA CONFIG with this project's connection strings
            ' before the loop, so the setting is still in effect after the method returns.
            LORVAVEX.PROCNASA.GLOBAL.CONFIG = New CLS_Project().GetConnectionStringsObject(Project)

            If ListUsers IsNot Nothing AndAlso ListUsers.Count > 0 Then
                For Each User In ListUsers
                    Dim ListPermits As List(Of CLS_ProjectPermission_Info) = BalPermits.GetProjectPermissions(User.Iniciales)
                    If ListPermits IsNot Nothing AndAlso ListPermits.Count > 0 Then
                        Dim obj = ListPermits.Find(Function(x) x.ProjectKey = Project.ProjectKey)
                        ' Nivel is taken from the permission whose ProjectKey equals this
                        ' project's key. A user with no permissions, or with permissions only for
                        ' other projects, gets 99; for example, permits for keys K1 and K3 with
                        ' project K2 give 99.
                        User.Nivel = If(obj Is Nothing, 99, obj.Nivel)
                    Else
                        User.Nivel = 99
                    End If

                    Dim passConn = SqlHelper.BuildSQLConnectionString(Project.PasswordServer, Project.PasswordUser, Project.PasswordPassword, Project.PasswordDatabase)
                    ' ReplicateUser returns False instead of throwing, so one failed user does not
                    ' stop the loop, and this method then returns False.
                    If Not CLS_ProjectPermit_BAL.ReplicateUser(User, passConn) Then
                        AllReplicated = False
                    End If
                Next
            End If
            ' A null or empty ListUsers yields True, but CONFIG has already been replaced by then.
            Return AllReplicated
        Catch ex As Exception
            ' Only the message is carried into the new exception, prefixed with the method name.
            Throw New Exception($"ReplicateUsersByGroup: {ex.Message}")
        End Try
    End Function

    Public Function DeleteUsersByGroup(ListUsers As List(Of CLS_USUARIO), Group As String, Project As CLS_ProjectInfo) As Boolean
        Try
            If ListUsers IsNot Nothing AndAlso ListUsers.Count > 0 Then
                Dim passConnection = SqlHelper.BuildSQLConnectionString(Project.PasswordServer, Project.PasswordUser, Project.PasswordPassword, Project.PasswordDatabase)
                For Each user In ListUsers
                    ' Users who still pass the group permission check are kept. DeleteUser's
                    ' Boolean result is ignored, so a failed deletion still ends in True.
                    If Not UserHasPermition(user.Iniciales, Group, Project.ProjectKey) Then
                        CLS_ProjectPermit_BAL.DeleteUser(user, passConnection)
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            Throw New Exception($"DeleteUsersByGroup: {ex.Message}")
        End Try
    End Function

    Public Shared Function UserHasPermition(Iniciales As String, Group As String, ProjectKey As String) As Boolean
        Return CLS_ProjectPermitGroup_DAL.UserHasPermition(Iniciales, Group, ProjectKey)
    End Function
End Class
End Namespace
