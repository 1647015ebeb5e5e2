' Wraps group-level project permissions and pushes a list of users into, or out of, one project's
' password database. SavePermissions and GetListPermissions pass straight through to the
' data-layer object made in the constructor. ReplicateUsersByGroup sets the shared [GLOBAL].CONFIG
' from the project and gives each user the Nivel of their permission for that project. It then
' hands each user, with a connection string built from the project's Password* fields, to
' CLS_ProjectPermit_BAL.ReplicateUser. DeleteUsersByGroup removes a user from that database only
' when UserHasPermition says they no longer have access through the group in that project.
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects.CLS_ProjectGroupPermission_Info
Imports LORVAVEX.PROCNASA.DataAccess



Namespace BusinessLayer
Public Class CLS_ProjectPermitGroup_BAL

    ''' <summary>
    ''' Created once in the constructor; the two instance pass-through methods use it, while the
    ''' shared UserHasPermition calls the data layer directly.
    ''' </summary>
    Private Dal As CLS_ProjectPermitGroup_DAL

    Sub New()
        Me.Dal = New CLS_ProjectPermitGroup_DAL
    End Sub

    Public Function SavePermissions(ByVal GroupCode As String, ByVal ListPermissions As List(Of CLS_ProjectGroupPermission_Info)) As Boolean
        SavePermissions = Dal.SavePermissions(GroupCode, ListPermissions)
    End Function

    Public Function GetListPermissions(ByVal GroupCode As String) As List(Of CLS_ProjectGroupPermission_Info)
        GetListPermissions = Dal.GetListPermissions(GroupCode)
    End Function

    Public Function ReplicateUsersByGroup(ByVal ListUsers As List(Of CLS_USUARIO), ByVal Project As CLS_ProjectInfo) As Boolean
        Try

            Dim ProjectPermitBal As New CLS_ProjectPermit_BAL
            Dim GlobalsBal As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
            Dim AllReplicated As Boolean = True
            ' The shared configuration is set before the loop. ReplicateUser later writes the pass
            ' connection string into this same object, so after the first user it holds that value
            ' as well.
            [GLOBAL].CONFIG = GlobalsBal.GetConnectionStringsObject(Project)

            If Not ListUsers Is Nothing AndAlso ListUsers.Count > 0 Then
                For Each User As CLS_USUARIO In ListUsers
                    Dim ListPermissions = ProjectPermitBal.GetProjectPermissions(User.Iniciales)
                    If Not ListPermissions Is Nothing AndAlso ListPermissions.Count > 0 Then
                        ' The match on ProjectKey is an exact, case-sensitive string comparison.
                        ' For example, with permissions for projects A and B and a project key of
                        ' B, the user gets B's Nivel. With no match, or with no permissions at
                        ' all, the user gets 99.
                        Dim Permission = ListPermissions.Find(Function(x) x.ProjectKey = Project.ProjectKey)
                        User.Nivel = If(Permission Is Nothing, 99, Permission.Nivel)
                    Else
                        User.Nivel = 99
                    End If
                    ' Built from the same project fields on every pass, so every user in the list
                    ' is replicated against the same database.
                    Dim PassConectionString = SqlHelper.BuildSQLConnectionString(Project.PasswordServer,
                                                                        Project.PasswordUser,
                                                                        Project.PasswordPassword,
                                                                        Project.PasswordDatabase)
                    ' Any exception is rethrown with the method name prefixed to its message.
                    ' A user that ReplicateUser could not copy makes the method return False.
                    If Not CLS_ProjectPermit_BAL.ReplicateUser(User, PassConectionString) Then
                        AllReplicated = False
                    End If
                Next
            End If


            ' True also when the list is Nothing or empty, because the loop is skipped and the
            ' flag keeps its initial value.
            Return AllReplicated
        Catch ex As Exception
            Throw New Exception($"ReplicateUsersByGroup: {ex.Message}")
        End Try
    End Function

    Public Function DeleteUsersByGroup(ByVal ListUsers As List(Of CLS_USUARIO), Group As String, ByVal Project As CLS_ProjectInfo) As Boolean
        Try
            ' A Nothing or empty list returns True without opening any connection.
            If Not ListUsers Is Nothing AndAlso ListUsers.Count > 0 Then
                With Project
                    Dim PassConectionString = SqlHelper.BuildSQLConnectionString(.PasswordServer,
                                                                     .PasswordUser,
                                                                     .PasswordPassword,
                                                                     .PasswordDatabase)
                    For Each User As CLS_USUARIO In ListUsers
                        ' A user who still has permission in this project through the group is
                        ' kept. Only users for whom UserHasPermition returns False are removed.
                        If Not UserHasPermition(User.Iniciales, Group, Project.ProjectKey) Then
                            CLS_ProjectPermit_BAL.DeleteUser(User, PassConectionString)
                        End If
                    Next
                End With

            End If


            ' The method returns True unless an exception escapes. The Boolean that DeleteUser
            ' returns does not change this result.
            Return True
        Catch ex As Exception
            Throw New Exception($"DeleteUsersByGroup: {ex.Message}")
        End Try
    End Function



    ''' <summary>
    ''' A shared check on initials, group and project key; the data layer gives the answer.
    ''' </summary>
    Public Shared Function UserHasPermition(ByVal Iniciales As String, ByVal Group As String, ByVal ProjectKey As String) As Boolean
        Return CLS_ProjectPermitGroup_DAL.UserHasPermition(Iniciales, Group, ProjectKey)
    End Function
End Class
End Namespace
