' Manages per-user project permissions and copies users, groups and puestos from the corporate
' store into each project's password database. Instance methods pass straight through to the
' CLS_ProjectPermit_DAL made in the constructor. The shared replication methods first write the
' target connection string into both pass fields of [GLOBAL].CONFIG, then run the Db-pass lookups
' and the insert or update calls. ReplicateUserOnSave drives the flow for each project. It decides
' access with the resolutive check, then replicates or deletes the user. It records a Replicated
' flag on the user's stored permissions and saves them in its Finally block, even when an error is
' rethrown.
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes.CLS_USUARIO
Imports LORVAVEX.PROCNASA.DataAccess

Namespace BusinessLayer
Public Class CLS_ProjectPermit_BAL

#Region "   MEMBERS"
    Private m_ProjectPermitDAL As CLS_ProjectPermit_DAL
#End Region

#Region "   PROPERTIES"
    ''' <summary>
    ''' Holds no value of its own. It reads and writes the connection string of the data-layer
    ''' object.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return Me.m_ProjectPermitDAL.ConnectionString
        End Get
        Set(value As String)
            Me.m_ProjectPermitDAL.ConnectionString = value
        End Set
    End Property
#End Region

#Region "   CONSTRUCTORS"
    Sub New()
        Me.m_ProjectPermitDAL = New CLS_ProjectPermit_DAL()
    End Sub

#End Region

#Region "   METHODS"

    ''' <summary>
    ''' Each tuple carries project key, permit flag, level and replicated flag. The data layer
    ''' stores the list for the given initials.
    ''' </summary>
    Public Function SaveProjectPermitionsDbMinetra(ByVal Iniciales As String, _
                                                   ByVal Permission As List(Of (ProjectKey As String, Permit As Boolean, Level As Integer, Replicated As Boolean))) As Boolean
        Return (Me.m_ProjectPermitDAL.SaveProjectPermitionsDbMinetra(Iniciales, Permission))
    End Function

    Public Function GetProjectPermitions(ByVal Iniciales As String) As List(Of (ProjectKey As String, Permit As Boolean, Level As Integer, Replicated As Boolean))
        Return Me.m_ProjectPermitDAL.GetProjectPermitionsDbMinetra(Iniciales:=Iniciales)
    End Function

    Public Function GetAllProjectPermitionsTable() As DataTable
        Return Me.m_ProjectPermitDAL.GetAllProjectPermitionsTable
    End Function

#End Region

#Region "NEW Methods"
    Public Function SaveProjectPermissions(ByVal Iniciales As String, ByVal Permissions As List(Of CLS_ProjectPermission_Info)) As Integer
        Return Me.m_ProjectPermitDAL.SaveProjectPermissions(Iniciales, Permissions)
    End Function

    Public Function GetProjectPermissions(ByVal Iniciales As String) As List(Of CLS_ProjectPermission_Info)
        Return Me.m_ProjectPermitDAL.GetProjectPermissions(Iniciales)
    End Function

    Public Function GetProjectPermission(ByVal RowPermission As DataRow) As CLS_ProjectPermission_Info
        Return Me.m_ProjectPermitDAL.GetProjectPermission(RowPermission)
    End Function

    Public Function GetResolutiveProjectPermissions() As DataTable
        Return m_ProjectPermitDAL.GetResolutiveProjectPermissions
    End Function

    ''' <summary>
    ''' Order matters: the puesto and the groups are copied first, so the user's Puesto and
    ''' GroupsIds hold destination IDs before the user is inserted or updated. Any exception turns
    ''' into False. Puesto and group writes made before a failure are not undone here.
    ''' </summary>
    Public Shared Function ReplicateUser(ByVal User As CLS_USUARIO, ByVal PassConnectionString$) As Boolean
        Try
            [GLOBAL].CONFIG.PassConnectionString = PassConnectionString
            [GLOBAL].CONFIG.CONN_STRING_PASS = PassConnectionString

            User.Puesto = ReplicatePuesto(User.ClavePuesto, PassConnectionString)
            Dim ListGroupsIds As List(Of Integer) = New List(Of Integer)
            ' Builds one destination ID per group name, in the same order as GroupsNames.
            For Each x In User.GroupsNames
                ListGroupsIds.Add(ReplicateGroup(x, PassConnectionString))
            Next
            User.GroupsIds = ListGroupsIds


            ' A positive ID means the user already exists in the destination and is updated.
            ' Otherwise the user is inserted and keeps the ID that InsertUser returns.
            User.ID = CLS_Usuario_BAL.GetUserIdFromDbPass(User.Iniciales, PassConnectionString)
            If User.ID > 0 Then
                User.UpdateUser()
            Else
                User.ID = User.InsertUser
            End If

            'Replicar Peremisos de proyectos.
            If User.ID > 0 Then
                ' Runs only when the user has a positive ID after insert or update. Its exceptions
                ' are caught by this method's Catch, which makes the whole call return False.
                ReplicateProjectPermits(User.Iniciales)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only User.Iniciales is used to find the destination user. The method returns True also when
    ''' no such user exists, and False only on an exception.
    ''' </summary>
    Public Shared Function DeleteUser(ByVal User As CLS_USUARIO, ByVal PassConnectionString$) As Boolean
        Try
            [GLOBAL].CONFIG.PassConnectionString = PassConnectionString
            [GLOBAL].CONFIG.CONN_STRING_PASS = PassConnectionString


            Dim UserDel = GetUsuaurioByInicialesDbPass(User.Iniciales)

            If Not UserDel Is Nothing Then
                UserDel.DeleteUser()
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns an Integer. ReplicateUserOnSave applies Not to it, so any nonzero value counts as
    ''' having permission.
    ''' </summary>
    Public Shared Function UserHasPermition(ByVal Iniciales As String, ByVal ProjectKey As String) As Integer
        Return (CLS_ProjectPermit_DAL.UserHasPermition(Iniciales, ProjectKey))
    End Function

    ''' <summary>
    ''' The resolutive check gives a Boolean. ReplicateUserOnSave uses it to decide whether a
    ''' project should have the user.
    ''' </summary>
    Public Shared Function UserHasPermition_Resolutive(ByVal Iniciales As String, ByVal ProjectKey As String) As Boolean
        Return (CLS_ProjectPermit_DAL.UserHasPermition_Resolutive(Iniciales, ProjectKey))
    End Function

    Public Shared Function DeletePermissions(Initials$) As Boolean
        Return (CLS_ProjectPermit_DAL.DeletePermissions(Initials))
    End Function

    ''' <summary>
    ''' Declared as Integer but returns DeleteUser's Boolean, so the value is converted: True
    ''' becomes -1 and False becomes 0. The caller tests the result with &lt;&gt; 0.
    ''' </summary>
    Public Shared Function DeleteUserInProject(Initials$, ProjectKey$) As Integer
        Try
            Dim ProjectBal = New CLS_Proyecto_BAL
            Dim Project = ProjectBal.GetProjectByClave(ProjectKey)
            Dim PassConnectionString$ = SqlHelper.BuildSQLConnectionString(Project.PasswordServer,
                                                                           Project.PasswordUser,
                                                                           Project.PasswordPassword,
                                                                           Project.PasswordDatabase)
            ' Only the initials are filled in, because DeleteUser looks the user up by initials
            ' alone.
            Dim NewUser As CLS_USUARIO = New CLS_USUARIO() With {
                    .Iniciales = Initials
            }

            Return DeleteUser(NewUser, PassConnectionString)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the project by key and the user from the corporate store by initials. Returns False
    ''' when the user is not found or any step throws.
    ''' </summary>
    Public Shared Function ReplicateUser(ByVal Initials$, ByVal ProjectKey$) As Boolean
        Try
            Dim ProjectBal = New CLS_Proyecto_BAL
            Dim Project = ProjectBal.GetProjectByClave(ProjectKey)
            Dim PassConnectionString$ = SqlHelper.BuildSQLConnectionString(Project.PasswordServer,
                                                                           Project.PasswordUser,
                                                                           Project.PasswordPassword,
                                                                           Project.PasswordDatabase)
            Dim NewUser As CLS_USUARIO = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(Initials)
            If Not NewUser Is Nothing Then
                Return ReplicateUser(NewUser, PassConnectionString)
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ListPermissions is loaded before anything else. The outer Finally saves it even when an
    ''' exception is rethrown, so every Replicated flag set up to that point is stored.
    ''' </summary>
    Public Shared Sub ReplicateUserOnSave(ByVal User As CLS_USUARIO)
        Dim ListPermissions As New List(Of CLS_ProjectPermission_Info)
        Try
            Dim ProjectPermitDal As New CLS_ProjectPermit_DAL
            ListPermissions = ProjectPermitDal.GetProjectPermissions(User.Iniciales)


            Dim ProjectBal As New CLS_Proyecto_BAL
            Dim Projects = ProjectBal.GetProjects([GLOBAL].CONFIG_CORP.LicenseSerial)

            Dim ProjectsDestination As New List(Of CLS_ProjectPermission_Info)
            For Each Project In Projects
                Dim RowPermit As New CLS_ProjectPermission_Info
                With RowPermit
                    .ProjectKey = Project.ProjectKey
                    ' Permit comes from the resolutive check, not from the stored permission rows.
                    .Permit = UserHasPermition_Resolutive(User.Iniciales, Project.ProjectKey)
                End With
                ProjectsDestination.Add(RowPermit)
            Next

            If Not ProjectsDestination Is Nothing AndAlso ProjectsDestination.Count > 0 Then
                Dim ProjectBal_2 As New CLS_Proyecto_BAL
                For Each Permit In ProjectsDestination

                    ' Each project has its own Try, so one failure does not stop the rest.
                    ' Replicated is True only when the branch finishes and its step reports success.
                    Try
                        Dim StepOk As Boolean = True
                        ' Example: if the permit is False and UserHasPermition returns 2, nothing
                        ' is deleted and StepOk stays True. If UserHasPermition returns 0, the
                        ' delete runs, and a -1 result counts as success.
                        If Permit.Permit Then
                            StepOk = ReplicateUser(User.Iniciales, Permit.ProjectKey)
                        Else
                            If Not UserHasPermition(User.Iniciales, Permit.ProjectKey) Then
                                StepOk = (DeleteUserInProject(User.Iniciales, Permit.ProjectKey) <> 0)
                            End If
                        End If
                        Permit.Replicated = StepOk
                    Catch ex As Exception
                        Permit.Replicated = False
                    Finally
                        ' Keys are compared trimmed and case-insensitively. A project with no
                        ' stored permission row for the user gets no flag saved.
                        Dim PermitSrc = ListPermissions.Find(Function(x) x.ProjectKey.Trim.Equals(Permit.ProjectKey.Trim, StringComparison.OrdinalIgnoreCase))
                        If Not PermitSrc Is Nothing Then
                            PermitSrc.Replicated = Permit.Replicated
                        End If
                    End Try
                Next
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("ReplicateUserOnSave: {0}", ex.Message))
        Finally
            Dim ProjectPermit_Bal_ = New CLS_ProjectPermit_BAL()
            ProjectPermit_Bal_.SaveProjectPermissions(User.Iniciales, ListPermissions)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the destination group ID: the new ID from the insert, or the existing destination ID
    ''' after the source group is updated. There is no Try block, so exceptions reach the caller;
    ''' ReplicateUser turns them into False.
    ''' </summary>
    Public Shared Function ReplicateGroup(ByVal GroupName As String, ByVal PassConnectionString$) As Integer
        [GLOBAL].CONFIG.PassConnectionString = PassConnectionString
        [GLOBAL].CONFIG.CONN_STRING_PASS = PassConnectionString

        Dim GroupSrc = CoreFoundation.Corp.BusinessLayer.CLS_Group_BAL.GetGroupByCode(GroupName)
        Dim GroupDst = CLS_GROUP.GetGroupByCodeDbPass(GroupName)
        If GroupDst Is Nothing Then
            'Insertar el nuevo grupo
            Return GroupSrc.Insert
        Else
            'Actualizar el grupo
            GroupSrc.Update()
            Return GroupDst.ID
        End If

    End Function

    ''' <summary>
    ''' Returns True when the group is absent from the destination, and False only on an exception.
    ''' </summary>
    Public Shared Function DeleteGroup(ByVal GroupName As String, ByVal PassConnectionString$) As Boolean
        Try
            [GLOBAL].CONFIG.PassConnectionString = PassConnectionString
            [GLOBAL].CONFIG.CONN_STRING_PASS = PassConnectionString

            Dim GroupDst = CLS_GROUP.GetGroupByCodeDbPass(GroupName)
            If Not GroupDst Is Nothing Then
                GroupDst.Delete(GroupDst.Clave)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the project by key to build its password connection string, then delegates to
    ''' DeleteGroup.
    ''' </summary>
    Public Shared Function DeleteGroupInProject(ByVal GroupName As String, ByVal ProjectKey$) As Boolean
        Try


            Dim ProjectBal = New CLS_Proyecto_BAL
            Dim Project = ProjectBal.GetProjectByClave(ProjectKey)
            Dim PassConnectionString$ = SqlHelper.BuildSQLConnectionString(Project.PasswordServer,
                                                                           Project.PasswordUser,
                                                                           Project.PasswordPassword,
                                                                           Project.PasswordDatabase)

            Return DeleteGroup(GroupName, PassConnectionString)
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Only permissions with Permit set are replicated, and each project is looked up by
    ''' ProjectCode. ReplicateGroup's ID is discarded. An exception stops the remaining projects and
    ''' returns False.
    ''' </summary>
    Public Shared Function ReplicateGroupOnProjectsWithPermissons(ByVal GroupCode As String) As Boolean
        Try
            Dim listPermissions = New CLS_ProjectPermitGroup_DAL().GetListPermissions(GroupCode)
            If Not listPermissions Is Nothing AndAlso listPermissions.Count > 0 Then
                For Each permission As CLS_ProjectGroupPermission_Info In listPermissions
                    If permission.Permit Then
                        Dim project = New CLS_Proyecto_BAL().GetProjectByClave(permission.ProjectCode)
                        Dim PassConnectionString$ = SqlHelper.BuildSQLConnectionString(project.PasswordServer,
                                                                                        project.PasswordUser,
                                                                                        project.PasswordPassword,
                                                                                        project.PasswordDatabase)
                        ReplicateGroup(GroupCode, PassConnectionString)
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Works like ReplicateGroup: it inserts the corporate puesto when the destination lacks it,
    ''' otherwise updates it. It returns the destination ID and has no Try block.
    ''' </summary>
    Public Shared Function ReplicatePuesto(ByVal PuestoName As String, ByVal PassConnectionString$) As Integer
        [GLOBAL].CONFIG.PassConnectionString = PassConnectionString
        [GLOBAL].CONFIG.CONN_STRING_PASS = PassConnectionString

        Dim PuestoSrc = CLS_Puesto_BAL.GetPuestoByClave(PuestoName)
        Dim PuestoDst = CLS_PUESTO.GetPuestoByClaveDbPass(PuestoName)
        If PuestoDst Is Nothing Then
            'Insertar el nuevo puesto
            Return PuestoSrc.Insert
        Else
            'Actualizar el puesto
            PuestoSrc.Update()
            Return PuestoDst.ID
        End If

    End Function


    ''' <summary>
    ''' The data layer supplies the project keys that should receive this puesto. The same catch-all
    ''' returns False if any project fails, and the projects after it are skipped.
    ''' </summary>
    Public Shared Function ReplicatePuesto(ByVal ClavePuesto As String) As Boolean
        Try
            Dim Proyectos = CLS_ProjectPermit_DAL.GetProjectsToReplicatePuestos(ClavePuesto)

            If Not Proyectos Is Nothing AndAlso Proyectos.Count > 0 Then
                For Each ProjectKey In Proyectos

                    Dim ProjectBal = New CLS_Proyecto_BAL
                    Dim Project = ProjectBal.GetProjectByClave(ProjectKey)
                    Dim PassConnectionString$ = SqlHelper.BuildSQLConnectionString(Project.PasswordServer,
                                                                                    Project.PasswordUser,
                                                                                    Project.PasswordPassword,
                                                                                    Project.PasswordDatabase)

                    ReplicatePuesto(ClavePuesto, PassConnectionString)


                Next
            End If


            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds a table of project Id to Permit and saves it through the ABCP permit object. It is
    ''' called after ReplicateUser has pointed the shared config at the destination database.
    ''' </summary>
    Private Shared Sub ReplicateProjectPermits(ByVal Iniciales$)
        Try
            Dim ProjectPermission As New Hashtable
            Dim ProyectoBal As New CLS_Proyecto_BAL
            Dim Projects = ProyectoBal.GetProjects([GLOBAL].CONFIG_CORP.LicenseSerial)
            If Not Projects Is Nothing AndAlso Projects.Count > 0 Then
                Dim Dal As New CLS_ProjectPermit_DAL
                Dim Permissions = Dal.GetProjectPermissions(Iniciales)
                If Not Permissions Is Nothing AndAlso Permissions.Count > 0 Then
                    For Each Permission As CLS_ProjectPermission_Info In Permissions
                        ' Keys are compared trimmed and upper-cased; a blank key on either side
                        ' never matches.
                        Dim Project = Projects.Find(Function(x) If(Not String.IsNullOrWhiteSpace(x.ProjectKey) AndAlso Not String.IsNullOrWhiteSpace(Permission.ProjectKey),
                                                                (x.ProjectKey.Trim.ToUpper = Permission.ProjectKey.Trim.ToUpper),
                                                                False))
                        If Not Project Is Nothing Then
                            ' Hashtable.Add throws on a repeated key. For example, two permission
                            ' rows that match the same project Id raise an exception, which is
                            ' rethrown with the method-name prefix.
                            ProjectPermission.Add(Project.Id, Permission.Permit)
                        End If
                    Next
                End If
            End If

            ' Also runs when there are no projects or no permissions, and then saves an empty
            ' table.
            Dim PermitBal As New CoreFoundation.ABCP.BusinessLayer.CLS_ProjectPermit
            PermitBal.SaveProjectPermitions(Iniciales, ProjectPermission)

        Catch ex As Exception
            Throw New Exception($"ReplicateProjectPermits: {ex.Message}")
        End Try
    End Sub



#End Region

End Class
End Namespace
