' Forwards permission reads and writes for the corporate and permissions stores to
' CLS_ProjectPermit_DAL, and holds shared routines that copy users, groups and puestos into a
' project's external password database or delete them there. Each such routine first writes the
' target connection string into both PassConnectionString and CONN_STRING_PASS of the process-wide
' LORVAVEX.PROCNASA.GLOBAL.CONFIG, and the DbPass lookups and entity writes that follow run after
' that assignment. Overloads taking a ProjectKey resolve the project through
' CLS_Proyecto_BAL.GetProjectByClave and build the connection string from its Password fields.
' ReplicateUserOnSave ties these together for one user across all licensed projects and saves the
' outcome per project.
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Core
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.BusinessLayer


Namespace BusinessLayer
Public Class CLS_ProjectPermit_BAL

    ''' <summary>
    ''' Created in the constructor, so ConnectionString reads and writes go straight through to this
    ''' DAL instance.
    ''' </summary>
    Private m_ProjectPermitDAL As CLS_ProjectPermit_DAL

    Public Property ConnectionString() As String
        Get
            Return Me.m_ProjectPermitDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            Me.m_ProjectPermitDAL.ConnectionString = value
        End Set
    End Property

    Sub New()
        Me.m_ProjectPermitDAL = New CLS_ProjectPermit_DAL
    End Sub

#Region "CORPORATIVE DATABASE PERMITS"

    ''' <summary>
    ''' Tuple-based permissions, one per project, each with a permit flag, a level and a Repl flag.
    ''' Both methods in this region forward to the DAL unchanged.
    ''' </summary>
    Public Function SaveProjectPermitionsDbMinetra(ByVal Iniciales As String, _
                                                   ByVal Permission As List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Repl As Boolean))) As Boolean
        Return Me.m_ProjectPermitDAL.SaveProjectPermitionsDbMinetra(Iniciales, Permission)
    End Function

    Public Function GetProjectPermitions(ByVal Iniciales As String) As List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Repl As Boolean))
        Return Me.m_ProjectPermitDAL.GetProjectPermitionsDbMinetra(Iniciales)
    End Function
#End Region

#Region "PERMISSIONS DATABASE PERMITS"

    Public Function GetAllProjectPermitionsTable() As DataTable
        Return Me.m_ProjectPermitDAL.GetAllProjectPermitionsTable()
    End Function

    Public Function SaveProjectPermissions(ByVal Iniciales As String, ByVal Permissions As Generic.List(Of CLS_ProjectPermission_Info)) As Integer
        Return Me.m_ProjectPermitDAL.SaveProjectPermissions(Iniciales, Permissions)
    End Function

    Public Function GetProjectPermissions(ByVal Iniciales As String) As Generic.List(Of CLS_ProjectPermission_Info)
        Return Me.m_ProjectPermitDAL.GetProjectPermissions(Iniciales)
    End Function

    Public Function GetProjectPermission(ByVal RowPermission As DataRow) As CLS_ProjectPermission_Info
        Return Me.m_ProjectPermitDAL.GetProjectPermission(RowPermission)
    End Function

    Public Function GetResolutiveProjectPermissions() As DataTable
        Return Me.m_ProjectPermitDAL.GetResolutiveProjectPermissions()
    End Function
#End Region


#Region "EXTERNAL DATABASES"
    ''' <summary>
    ''' Order matters. The puesto goes first, so User.Puesto holds its ID in the target database.
    ''' Next each group name is mapped to its target ID, and then the user's ID is looked up by
    ''' initials. An ID above zero leads to an update; otherwise InsertUser's result becomes the ID.
    ''' Project permits follow only when the final ID is positive. Any exception, including the
    ''' wrapped one from ReplicateProjectPermits, turns into False.
    ''' </summary>
    Public Shared Function ReplicateUser(ByVal User As CLS_USUARIO, PassConnectionString As String) As Boolean
        Try
            ' ReplicatePuesto and ReplicateGroup below set these two fields again to the same
            ' value before their own lookups.
            LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString = PassConnectionString
            LORVAVEX.PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PassConnectionString

            User.Puesto = ReplicatePuesto(User.ClavePuesto, PassConnectionString)

            Dim GroupsIds As New List(Of Integer)
            ' GroupsIds keeps the order of GroupsNames. A group whose lookup or write throws
            ' aborts the whole replication.
            For Each group In User.GroupsNames
                GroupsIds.Add(ReplicateGroup(group, PassConnectionString))
            Next

            User.GroupsIds = GroupsIds
            User.ID = CLS_Usuario_BAL.GetUserIdFromDbPass(User.Iniciales, PassConnectionString)

            If User.ID > 0 Then
                User.UpdateUser()
            Else
                User.ID = User.InsertUser()
            End If

            If User.ID > 0 Then
                ReplicateProjectPermits(User.Iniciales)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replica la eliminacion de un usuario en una base externa.
    ''' </summary>
    Public Shared Function DeleteUser(ByVal User As CLS_USUARIO, PassConnectionString As String) As Boolean
        Try
            LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString = PassConnectionString
            LORVAVEX.PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PassConnectionString
            ' The lookup runs after CONFIG points at the target database. A user not found there
            ' counts as success.
            Dim CurrentUser As CLS_USUARIO = CLS_USUARIO.GetUsuaurioByInicialesDbPass(User.Iniciales)

            If CurrentUser IsNot Nothing Then
                CurrentUser.DeleteUser()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shared pass-throughs: UserHasPermition returns the DAL's Integer result unchanged, and the
    ''' _Resolutive variant returns the DAL's Boolean.
    ''' </summary>
    Public Shared Function UserHasPermition(ByVal Iniciales As String, ByVal ProjectKey As String) As Integer
        Return CLS_ProjectPermit_DAL.UserHasPermition(Iniciales, ProjectKey)
    End Function

    Public Shared Function UserHasPermition_Resolutive(ByVal Iniciales As String, ByVal ProjectKey As String) As Boolean
        Return CLS_ProjectPermit_DAL.UserHasPermition_Resolutive(Iniciales, ProjectKey)
    End Function

    Public Shared Function DeletePermissions(Initials As String) As Boolean
        Return CLS_ProjectPermit_DAL.DeletePermissions(Initials)
    End Function

    ''' <summary>
    ''' VB conversion turns DeleteUser's True into -1 and False into 0. Any exception also gives 0,
    ''' so callers compare the result against 0.
    ''' </summary>
    Public Shared Function DeleteUserInProject(Initials As String, ProjectKey As String) As Integer
        Try
            Dim projectInfo = (New CLS_Proyecto_BAL()).GetProjectByClave(ProjectKey)
            Dim passConnection = SqlHelper.BuildSQLConnectionString(projectInfo.PasswordServer, projectInfo.PasswordUser, projectInfo.PasswordPassword, projectInfo.PasswordDatabase)
            ' Only Iniciales is filled, because DeleteUser looks the user up again by initials in
            ' the target database.
            Dim user = New CLS_USUARIO With {.Iniciales = Initials}
            Return DeleteUser(user, passConnection)
        Catch
            Return 0
        End Try
    End Function

    Public Shared Function ReplicateUser(Initials As String, ProjectKey As String) As Boolean
        Try
            Dim projectInfo = (New CLS_Proyecto_BAL()).GetProjectByClave(ProjectKey)
            Dim passConnection = SqlHelper.BuildSQLConnectionString(projectInfo.PasswordServer, projectInfo.PasswordUser, projectInfo.PasswordPassword, projectInfo.PasswordDatabase)
            ' A user not found by initials returns False before anything is written to the target.
            Dim user = CType(LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(Initials), CLS_USUARIO)
            If user IsNot Nothing Then
                Return ReplicateUser(user, passConnection)
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks every project for the license serial. Where the resolutive check grants access, the
    ''' user is replicated; otherwise the user may be deleted there. Each project's outcome is
    ''' stored in Replicated and copied onto the matching row loaded from the permissions store, and
    ''' the outer Finally saves those rows whether or not the walk completed.
    ''' </summary>
    Public Shared Sub ReplicateUserOnSave(ByVal User As CLS_USUARIO)
        Dim permissionsInDatabase As New List(Of CLS_ProjectPermission_Info)
        Dim PermitsToSave As New List(Of CLS_ProjectPermission_Info)
        Try
            ' Loaded before the loop so that both Finally blocks can update and save these rows.
            ' If this load throws, the empty list from the declaration is what gets saved.
            permissionsInDatabase = CType(New CLS_ProjectPermit_DAL().GetProjectPermissions(User.Iniciales), List(Of CLS_ProjectPermission_Info))
            Dim projects = CType((New CLS_Proyecto_BAL).GetProjects(LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial), List(Of CLS_ProjectInfo))

            For Each project In projects
                ' Only ProjectKey and Permit are set here; Replicated is filled in the loop below.
                Dim permission = New CLS_ProjectPermission_Info() With {.ProjectKey = project.ProjectKey,
                                                                   .Permit = UserHasPermition_Resolutive(User.Iniciales, project.ProjectKey)}
                PermitsToSave.Add(permission)
            Next

            If PermitsToSave IsNot Nothing AndAlso PermitsToSave.Count > 0 Then
                Dim BalProject As New CLS_Proyecto_BAL
                For Each permit In PermitsToSave
                    Try
                        Dim succeeded As Boolean = True
                        If permit.Permit Then
                            succeeded = ReplicateUser(User.Iniciales, permit.ProjectKey)
                        ElseIf Not UserHasPermition(User.Iniciales, permit.ProjectKey) Then
                            succeeded = DeleteUserInProject(User.Iniciales, permit.ProjectKey) <> 0
                        End If
                        ' Replicated becomes False when a call in this block fails or throws.
                        permit.Replicated = succeeded
                    Catch ex As Exception
                        permit.Replicated = False
                    Finally
                        ' Rows are matched by trimmed, case-insensitive ProjectKey. A project with
                        ' no loaded row gets no saved Replicated flag, because only the loaded
                        ' rows are saved at the end.
                        Dim permissionInDatabase = permissionsInDatabase.Find(Function(x) x.ProjectKey.Trim().Equals(permit.ProjectKey.Trim(), StringComparison.OrdinalIgnoreCase))
                        If permissionInDatabase IsNot Nothing Then
                            permissionInDatabase.Replicated = permit.Replicated
                        End If
                    End Try
                Next
            End If

        Catch ex As Exception
            ' This rethrow leaves the method only after the outer Finally has saved the rows, so
            ' the caller sees the error with whatever Replicated flags were set before the
            ' failure.
            Throw New Exception($"ReplicateUserOnSave: {ex.Message}")
        Finally
            Dim BAL As New CLS_ProjectPermit_BAL()
            BAL.SaveProjectPermissions(User.Iniciales, permissionsInDatabase)
        End Try
    End Sub

    ''' <summary>
    ''' Replica un grupo en una base externa.
    ''' </summary>
    ''' <returns>0 Si no replica el grupo.</returns>
    Public Shared Function ReplicateGroup(ByVal GroupName As String, PassConnectionString As String) As Integer
        ' If the group already exists in the target database, NewGroup.Update runs and the ID
        ' found there is returned; otherwise Insert's return value becomes the ID. There is no Try
        ' here, so a failure propagates, and inside ReplicateUser it becomes False.
        LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString = PassConnectionString
        LORVAVEX.PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PassConnectionString

        Dim NewGroup As CLS_GROUP = LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer.CLS_Group_BAL.GetGroupByCode(GroupName)
        Dim OldGroup As CLS_GROUP = CLS_GROUP.GetGroupByCodeDbPass(GroupName)

        If OldGroup Is Nothing Then
            Return NewGroup.Insert()
        Else
            NewGroup.Update()
            Return OldGroup.ID
        End If
    End Function

    Public Shared Function DeleteGroup(ByVal GroupName As String, PassConnectionString As String) As Boolean

        Try
            LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString = PassConnectionString
            LORVAVEX.PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PassConnectionString

            Dim group As CLS_GROUP = CLS_GROUP.GetGroupByCodeDbPass(GroupName)
            If group IsNot Nothing Then
                ' Deletion goes through the instance found in the target database, passing its own
                ' Clave.
                group.Delete(group.Clave)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Shared Function DeleteGroupInProject(ByVal GroupName As String, ByVal ProjectKey As String) As Boolean
        Try
            Dim projectInfo = (New CLS_Proyecto_BAL()).GetProjectByClave(ProjectKey)
            Dim passConnection = SqlHelper.BuildSQLConnectionString(projectInfo.PasswordServer, projectInfo.PasswordUser, projectInfo.PasswordPassword, projectInfo.PasswordDatabase)
            Return DeleteGroup(GroupName, passConnection)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the group's per-project permissions and replicates the group only to projects whose
    ''' Permit is set. The first exception skips the remaining projects and returns False, and
    ''' projects already handled stay replicated.
    ''' </summary>
    Public Shared Function ReplicateGroupOnProjectsWithPermissons(ByVal GroupCode As String) As Boolean
        Try
            Dim perms As List(Of CLS_ProjectGroupPermission_Info) = New LORVAVEX.MINETRA.Corporate.DataLayer.CLS_ProjectPermitGroup_DAL().GetListPermissions(GroupCode)
            If perms IsNot Nothing AndAlso perms.Count > 0 Then
                For Each row As CLS_ProjectGroupPermission_Info In perms
                    If row.Permit Then
                        Dim projectInfo = (New CLS_Proyecto_BAL()).GetProjectByClave(row.ProjectCode)
                        Dim passConnection = SqlHelper.BuildSQLConnectionString(projectInfo.PasswordServer, projectInfo.PasswordUser, projectInfo.PasswordPassword, projectInfo.PasswordDatabase)
                        ReplicateGroup(GroupCode, passConnection)
                    End If
                Next
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same shape as ReplicateGroup: the source puesto is read by clave and inserted when the
    ''' target has none. Otherwise it is updated, and the target's existing ID is returned.
    ''' </summary>
    Public Shared Function ReplicatePuesto(ByVal PuestoName As String, PassConnectionString As String) As Integer
        LORVAVEX.PROCNASA.GLOBAL.CONFIG.PassConnectionString = PassConnectionString
        LORVAVEX.PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PassConnectionString

        Dim NewPuesto As CLS_PUESTO = CLS_Puesto_BAL.GetPuestoByClave(PuestoName)
        Dim OldPuesto As CLS_PUESTO = CLS_PUESTO.GetPuestoByClaveDbPass(PuestoName)

        If OldPuesto Is Nothing Then
            Return NewPuesto.Insert()
        Else
            NewPuesto.Update()
            Return OldPuesto.ID
        End If
    End Function

    ''' <summary>
    ''' Replicates the puesto into every project the DAL lists for this clave. It returns False at
    ''' the first exception, and a null or empty list returns True.
    ''' </summary>
    Public Shared Function ReplicatePuesto(ByVal ClavePuesto As String) As Boolean
        Try
            Dim ListProjectKey = CLS_ProjectPermit_DAL.GetProjectsToReplicatePuestos(ClavePuesto)
            If ListProjectKey IsNot Nothing AndAlso ListProjectKey.Count > 0 Then
                For Each projKey In ListProjectKey
                    Dim projectInfo = (New CLS_Proyecto_BAL()).GetProjectByClave(projKey)
                    Dim passConnection = SqlHelper.BuildSQLConnectionString(projectInfo.PasswordServer, projectInfo.PasswordUser, projectInfo.PasswordPassword, projectInfo.PasswordDatabase)
                    ReplicatePuesto(ClavePuesto, passConnection)
                Next
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Actualiza los permisos de proyectos activos en el resto de las bases
    ''' 
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del Usuario</param>
    Private Shared Sub ReplicateProjectPermits(ByVal Iniciales As String)

        Try
            ' Maps project Id to the user's Permit flag. Hashtable.Add throws on a repeated Id, so
            ' two permission rows matching the same project end in the wrapped exception below.
            Dim projectHt As New Hashtable

            Dim ProjectBal As New CLS_Proyecto_BAL
            Dim projects = CType(ProjectBal.GetProjects(LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial), List(Of CLS_ProjectInfo))

            If projects IsNot Nothing AndAlso projects.Count > 0 Then

                Dim DAO As New CLS_ProjectPermit_DAL()
                Dim permissions = CType(DAO.GetProjectPermissions(Iniciales), List(Of CLS_ProjectPermission_Info))

                If permissions IsNot Nothing AndAlso permissions.Count > 0 Then
                    For Each permission In permissions
                        ' Keys are compared trimmed and upper-cased, and a blank key on either
                        ' side never matches. Permissions for projects outside the licensed list
                        ' are dropped.
                        Dim obj = projects.Find(Function(x) If(String.IsNullOrWhiteSpace(x.ProjectKey) OrElse String.IsNullOrWhiteSpace(permission.ProjectKey), False, (x.ProjectKey.Trim.ToUpper = permission.ProjectKey.Trim.ToUpper)))
                        If obj IsNot Nothing Then
                            projectHt.Add(obj.Id, permission.Permit)
                        End If
                    Next
                End If

            End If

            Dim PermitBal As New LORVAVEX.MINETRA.CoreFoundation.ABCP.BusinessLayer.CLS_ProjectPermit()
            ' Runs even when no projects or permissions were found, and then passes an empty
            ' table.
            PermitBal.SaveProjectPermitions(Iniciales, projectHt)

        Catch ex As Exception
            Throw New Exception($"ReplicateProjectPermits: {ex.Message}")
        End Try
    End Sub

#End Region

End Class
End Namespace
