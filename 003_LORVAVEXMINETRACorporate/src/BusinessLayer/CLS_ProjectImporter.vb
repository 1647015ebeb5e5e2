' Brings projects listed under a license into the corporate database in three steps, each
' reporting through CLS_BackgroundCallBack events. LoadProjects lists the license's projects and
' marks those already imported. DownloadInformation connects to each chosen project and copies its
' groups, puestos, users, user-group links and products into one DataSet. It then flags rows that
' already exist in the corporate data or clash with another chosen project. ImportProjects takes
' that CLS_Import_Info back, inserts the rows still marked ReadyToImport and grants per-project
' permissions. The table names (a prefix plus ProjectKey) and the ReadyToImport and ExistsInCorp
' columns added to every table are the state the last two steps share.
Imports System.Reflection
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL

Namespace BusinessLayer
    ''' <summary>
    ''' Holds the three import steps and the callback they report through; between steps it keeps
    ''' only DownloadCompleted, since the downloaded DataSet travels inside CLS_Import_Info.
    ''' </summary>
    Public Class CLS_ProjectImporter
        ''' <summary>
        ''' Progress record sent with the PROCESS step; in this class Status 1 means a project
        ''' finished importing and Status 2 means its download failed, with the reason in
        ''' MessageStatus.
        ''' </summary>
        Public Class Status
            Public Property ProjectId As Integer
            Public Property ProjectName As Integer
            Public Property Status As Integer
            Public Property MessageStatus As String
            Public Property Message As String
        End Class

        ''' <summary>
        ''' Carries the result of DownloadInformation into ImportProjects: the DataSet, the table
        ''' names per kind, the conflict flags and the user-to-project relation rows. The name lists
        ''' decide which tables the cross-project searches look at.
        ''' </summary>
        Public Class CLS_Import_Info
            Public Property dsDATA As DataSet
            Public Property UsersTableNameList As List(Of String)
            Public Property GroupsTableNameList As List(Of String)
            Public Property PuestosTableNameList As List(Of String)
            Public Property ProductsTableNameList As List(Of String)
            Public Property HasConflictsInUsers As Boolean
            Public Property HasConflictsInGroups As Boolean
            Public Property HasConflictsInPuestos As Boolean
            Public Property ProjectsToImport As List(Of CLS_ProjectInfo)
            Public Property RelationsUserProjects As DataTable
            ''' <summary>
            ''' True when any of the three per-kind conflict flags was raised; products have no
            ''' conflict flag, so they never affect it.
            ''' </summary>
            Public ReadOnly Property HasConflicts As Boolean
                Get
                    Return HasConflictsInUsers OrElse HasConflictsInGroups OrElse HasConflictsInPuestos
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Extends the shared project entity with the selection, access and import state the
        ''' importer needs; HasAccess is what decides in ImportProjects whether a project is
        ''' imported at all.
        ''' </summary>
        Public Class CLS_ProjectInfo : Inherits LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
            Public Property IsSelected As Boolean
            Public Property HasAccess As Boolean
            Public Property ImportEstatus As Integer
            Public Property Message As String
            Public Property IsSharedDB As Boolean

            ''' <summary>
            ''' Builds the derived type from a base instance by copying, through reflection, each
            ''' public property of the source that has a setter. Properties the source lacks, such
            ''' as IsSelected or HasAccess when it is a plain base instance, keep their default
            ''' values.
            ''' </summary>
            Public Shared Function Convert(SourceObject As LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) As CLS_ProjectInfo
                Try
                    If SourceObject Is Nothing Then Throw New Exception("No recibí una instancia del objeto.")
                    Dim result As New CLS_ProjectInfo
                    Dim t As Type = SourceObject.GetType
                    Dim infos() As PropertyInfo = t.GetProperties
                    If infos IsNot Nothing AndAlso infos.Length > 0 Then
                        For index = 0 To infos.Length - 1
                            Dim inf As PropertyInfo = infos(index)
                            ' Read-only properties are skipped because SetValue would throw on
                            ' them.
                            If inf.CanWrite Then
                                inf.SetValue(result, inf.GetValue(SourceObject, Nothing), Nothing)
                            End If
                        Next
                    End If

                    Return result
                Catch ex As Exception
                    Dim msg As String = $"Convert: {ex.Message}"
                    Console.WriteLine(msg)
                    Throw New Exception(msg)
                End Try
            End Function

            ''' <summary>
            ''' Converts item by item in list order; the first failing item aborts the whole list,
            ''' and its message arrives as "ConvertList: Convert: ..." because both layers add a
            ''' prefix.
            ''' </summary>
            Public Shared Function ConvertList(ListProjects As List(Of LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)) As List(Of CLS_ProjectInfo)
                Try
                    If ListProjects Is Nothing Then Throw New Exception("No recibí una lista valida.")
                    Dim result As New List(Of CLS_ProjectInfo)
                    For Each Project As LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo In ListProjects
                        result.Add(CLS_ProjectInfo.Convert(Project))
                    Next
                    Return result
                Catch ex As Exception
                    Throw New Exception($"ConvertList: {ex.Message}")
                End Try
            End Function
        End Class

        ''' <summary>
        ''' Receives every progress event; PostCallbackObject skips when it is Nothing, but
        ''' PostCallbackString is handed this property and does not check it.
        ''' </summary>
        Public Property Callback() As CLS_BackgroundCallBack
        ''' <summary>
        ''' Set once DownloadInformation reaches its end, also when the project list was empty or
        ''' some projects failed; nothing here resets it.
        ''' </summary>
        Public Property DownloadCompleted As Boolean
        ''' <summary>
        ''' Late-bound object whose GetProducts(Project) is called by GetProducts; if it is not set
        ''' before DownloadInformation, the call throws and each project fails at the products step.
        ''' </summary>
        Public Property ProductProcess As Object

        Public Sub New(Callback As CLS_BackgroundCallBack)
            Me.Callback = Callback
        End Sub

        ''' <summary>
        ''' Fills the project list: gets the license's projects from the license service, keeps the
        ''' newer ones and converts them to the importer's project type. Projects whose Id appears
        ''' among the corporate projects for CONFIG_CORP.LicenseSerial get ImportEstatus 1 and
        ''' "IMPORTADO". The list goes out as LOAD_PROJECTS followed by FINISHED; any exception
        ''' sends ERROR instead, and HIDELOADING is always sent last.
        ''' </summary>
        Public Sub LoadProjects(License As String, LicenseService As CLS_LicenseServiceProxy)
            Try
                PostCallbackString(Callback, "SHOWLOADING", "Cargando proyectos...")
                Dim Projects As List(Of LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) = LicenseService.GetProjects(License)
                If Projects Is Nothing AndAlso Projects.Count <= 0 Then Throw New Exception($"La licnecia {License} no tiene proyectos.")
                Projects = Projects.FindAll(Function(x) x.Exe_Version > "5.1.0.0")
                Dim SourceListProjects = CLS_ProjectInfo.ConvertList(Projects)
                ' The already-imported check reads corporate projects by this installation's
                ' license serial, not by the License argument.
                Dim ProyectosImportados = New CLS_Proyecto_BAL().GetProjects(CONFIG_CORP.LicenseSerial)
                For Each proyecto In ProyectosImportados
                    ' Matching is by Id only; projects with no match keep whatever ImportEstatus
                    ' and Message Convert left them.
                    Dim x = SourceListProjects.Find(Function(pr As CLS_ProjectInfo) pr.Id = proyecto.Id)
                    If x IsNot Nothing Then
                        x.ImportEstatus = 1
                        x.Message = "IMPORTADO"
                    End If
                Next
                PostCallbackObject("LOAD_PROJECTS", SourceListProjects)
                PostCallbackString(Callback, "FINISHED", Nothing)
            Catch ex As Exception
                PostCallbackString(Callback, "ERROR", ex.Message)
            Finally
                PostCallbackString(Callback, "HIDELOADING", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Second step: for each selected project, opens its database and adds five tables to one
        ''' DataSet, then compares groups, users and puestos against the corporate tables and
        ''' against the other projects' tables. The result goes out as a CLS_Import_Info with the
        ''' DATA step. A project that fails keeps any table names already listed, but those tables
        ''' are emptied, so the later passes and ImportProjects see no rows for it.
        ''' </summary>
        Public Sub DownloadInformation(ListProjects As List(Of CLS_ProjectInfo))
            Try
                PostCallbackString(Callback, "SHOWLOADING", "Descarga iniciada")
                Dim dsDATA As New DataSet
                ' With an empty or missing list nothing is downloaded and no DATA event is sent,
                ' yet the method still sets DownloadCompleted and reports FINISHED.
                If ListProjects IsNot Nothing AndAlso ListProjects.Count > 0 Then
                    Dim UsersTableNameList As New List(Of String)
                    Dim GroupsTableNameList As New List(Of String)
                    Dim PuestosTableNameList As New List(Of String)
                    Dim ProductsTableNameList As New List(Of String)
                    Dim Importer As New CLS_Import_Info
                    For Each prj As CLS_ProjectInfo In ListProjects
                        ' Per-project try: a failure is reported for that project only, and the
                        ' loop moves on to the next project.
                        Try
                            'Proceso
                            'Validar Conexion
                            Dim ConnectionStringProject As String
                            ' This connection uses the project's Password* server, user, password
                            ' and database fields; GetProducts builds a second connection from the
                            ' Ebook* fields.
                            With prj
                                ConnectionStringProject = SqlHelper.BuildSQLConnectionString(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                            End With

                            PostCallbackString(Callback, "PROCESS", $"Validando conexión con {prj.ConfigurationName}")
                            If Not SqlHelper.VerifyDatabaseConnection(ConnectionStringProject) Then Throw New Exception("No fue posible conectarse con el proyecto")
                            ' HasAccess turns True only after the connection check; the catch
                            ' below sets it back to False if any later download fails.
                            ' ImportProjects imports only projects where it is still True, so each
                            ' such project has all five tables in the DataSet.
                            prj.HasAccess = True

                            'Descargar Grupos
                            CONFIG = New CLS_Config99
                            ' CONFIG is replaced for every project before the user query, which
                            ' takes no connection string, so the global holds this project's
                            ' connection while that query runs.
                            CONFIG.CONN_STRING_PASS = ConnectionStringProject
                            Dim tb_dt_gpo As DataTable
                            Try
                                tb_dt_gpo = CLS_GROUP.GetAllGroups(ConnectionStringProject)
                                ' Names are a three-letter prefix, an underscore and the
                                ' ProjectKey: key ABC gives GPO_ABC, PTO_ABC, USR_ABC, RGP_ABC and
                                ' PDO_ABC, and the lookups below and in ImportProjects rebuild the
                                ' same names.
                                tb_dt_gpo.TableName = $"GPO_{prj.ProjectKey}"
                                GroupsTableNameList.Add(tb_dt_gpo.TableName)
                                ' The extra columns are added before the table joins the DataSet,
                                ' so every downloaded row starts with ReadyToImport True and
                                ' ExistsInCorp False.
                                AddExtraColumns(tb_dt_gpo, prj, tb_dt_gpo.TableName)
                                dsDATA.Tables.Add(tb_dt_gpo)
                            Catch ex As Exception
                                Throw New Exception($"Falló al obtener grupos : {ex.Message}")
                            End Try

                            'Descargar Puestos
                            Dim tb_dt_pto As DataTable
                            Try
                                tb_dt_pto = CLS_PUESTO.GetAllPuestos(ConnectionStringProject)
                                tb_dt_pto.TableName = $"PTO_{prj.ProjectKey}"
                                PuestosTableNameList.Add(tb_dt_pto.TableName)
                                AddExtraColumns(tb_dt_pto, prj, tb_dt_pto.TableName)
                                dsDATA.Tables.Add(tb_dt_pto)
                            Catch ex As Exception
                                Throw New Exception($"Falló al obtener puestos : {ex.Message}")
                            End Try

                            'Descargar Usuarios
                            Dim tb_dt_usr As DataTable
                            Try
                                tb_dt_usr = CLS_USUARIO.GetAllUsuarioDbPass()
                                tb_dt_usr.TableName = $"USR_{prj.ProjectKey}"
                                UsersTableNameList.Add(tb_dt_usr.TableName)
                                AddExtraColumns(tb_dt_usr, prj, tb_dt_usr.TableName)
                                dsDATA.Tables.Add(tb_dt_usr)
                            Catch ex As Exception
                                Throw New Exception($"Falló al obtener usuarios : {ex.Message}")
                            End Try

                            'Descargar Relacion entre usuarios y grupos
                            Dim tb_dt_rel_users_group As DataTable
                            Try
                                tb_dt_rel_users_group = CLS_GROUP.GetAllRelations(ConnectionStringProject)
                                ' The user-group relation table gets no extra columns and is in no
                                ' name list, so no pass compares it; ImportProjects reads it only
                                ' to find each user's groups by USER_ID.
                                tb_dt_rel_users_group.TableName = $"RGP_{prj.ProjectKey}"
                                dsDATA.Tables.Add(tb_dt_rel_users_group)
                            Catch ex As Exception
                                Throw New Exception($"Falló al obtener relación usuarios-grupos : {ex.Message}")
                            End Try

                            'Descargar productos
                            Dim tb_dt_productos As DataTable
                            Try
                                ' When ProductProcess reports no products, the returned table has
                                ' no columns; it is still named, listed and given the extra
                                ' columns.
                                tb_dt_productos = Me.GetProducts(prj, CONFIG_CORP.LicenseSerial)
                                tb_dt_productos.TableName = $"PDO_{prj.ProjectKey}"
                                ProductsTableNameList.Add(tb_dt_productos.TableName)
                                AddExtraColumns(tb_dt_productos, prj, tb_dt_productos.TableName)
                                dsDATA.Tables.Add(tb_dt_productos)
                            Catch ex As Exception
                                Throw New Exception($"Falló al obtener productos : {ex.Message}")
                            End Try
                        Catch ex As Exception
                            ' Tables this project already added are emptied rather than removed,
                            ' so their names stay valid for the lookups that follow while the
                            ' project adds no rows. The Status 2 event carries the message, which
                            ' names the step that failed.
                            prj.HasAccess = False
                            PostCallbackObject("PROCESS", New Status With {.ProjectId = prj.Id, .Status = 2, .MessageStatus = ex.Message})
                            Dim dt As DataTable
                            dt = dsDATA.Tables($"GPO_{prj.ProjectKey}")
                            If dt IsNot Nothing Then dt.Rows.Clear()
                            dt = dsDATA.Tables($"PTO_{prj.ProjectKey}")
                            If dt IsNot Nothing Then dt.Rows.Clear()
                            dt = dsDATA.Tables($"USR_{prj.ProjectKey}")
                            If dt IsNot Nothing Then dt.Rows.Clear()
                            dt = dsDATA.Tables($"RGP_{prj.ProjectKey}")
                            If dt IsNot Nothing Then dt.Rows.Clear()
                            dt = dsDATA.Tables($"PDO_{prj.ProjectKey}")
                            If dt IsNot Nothing Then dt.Rows.Clear()
                        End Try

                    Next
                    Importer.UsersTableNameList = UsersTableNameList
                    Importer.GroupsTableNameList = GroupsTableNameList
                    Importer.PuestosTableNameList = PuestosTableNameList
                    Importer.ProductsTableNameList = ProductsTableNameList
                    ' This is the caller's own list, so the HasAccess values set above are seen by
                    ' the caller and later by ImportProjects.
                    Importer.ProjectsToImport = ListProjects

                    'Agregar Relaciones de Usuarios-proyectos
                    'Crear un DT denominado "RelacionUsuariosConProyectos" con: INICPW, PROJECT_KEY
                    Dim dtRelationUserProjects As New DataTable("RelacionUsuariosConProyectos")
                    dtRelationUserProjects.Columns.Add("INICPW", GetType(String))
                    dtRelationUserProjects.Columns.Add("PROJECT_KEY", GetType(String))
                    ' Corporate groups are read once and reused for every project's group table.
                    Dim dtGroupsInCorp As DataTable = CLS_Grupo_BAL.GetAllInTable
                    ' Groups pass: mark each row's ExistsInCorp by GROUP_NAME, then clear
                    ' ReadyToImport on new rows whose name also appears in another project's
                    ' table. Example: projects A and B both have a new group Ventas. Checking
                    ' GPO_A, its row is held back because GPO_B has Ventas; checking GPO_B, the
                    ' same happens in reverse, since Select ignores ReadyToImport. Both rows end
                    ' up held back and HasConflictsInGroups is True.
                    For Each tablename In GroupsTableNameList
                        If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 Then
                            If dsDATA.Tables.Contains(tablename) Then
                                Dim dt As DataTable = dsDATA.Tables(tablename)
                                ListProjects.Find(Function(x) x.ProjectKey = tablename.Split("_"c)(1))
                                For Each dr As DataRow In dt.Rows
                                    ' When the corporate table is empty or missing, ExistsInCorp
                                    ' keeps its default False and every row counts as new.
                                    If dtGroupsInCorp IsNot Nothing AndAlso dtGroupsInCorp.Rows.Count > 0 Then
                                        Dim drStr() As DataRow = dtGroupsInCorp.Select($"GROUP_NAME = '{dr("GROUP_NAME")}'")
                                        dr("ExistsInCorp") = drStr IsNot Nothing AndAlso drStr.Length > 0
                                    End If
                                    ' ParentKey receives the row's own key: GROUP_NAME here,
                                    ' INICPW and CVEPUESS in the passes for users and puestos.
                                    dr("ParentKey") = dr("GROUP_NAME")
                                Next
                                'Busco Grupos con el mismo nombre en los demás proyectos.
                                Dim TablesSimulares = GroupsTableNameList.FindAll(Function(x) Not x.Equals(tablename))
                                For Each simular In TablesSimulares
                                    If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 Then
                                        If dsDATA.Tables.Contains(simular) Then
                                            Dim SimularDT As DataTable = dsDATA.Tables(simular)
                                            'Busco Grupos a importar donde Grupos - Grupos Similares
                                            For Each Principalrr As DataRow In dt.Rows
                                                ' Rows already in the corporate data or already held
                                                ' back are skipped. Only the exact name "Grupo
                                                ' Default" is let through without a check, so it may
                                                ' repeat across projects; blank names are still
                                                ' compared.
                                                If Not CBool(Principalrr("ExistsInCorp")) AndAlso CBool(Principalrr("ReadyToImport")) Then
                                                    Dim GroupsNameP As String = Principalrr("GROUP_NAME").ToString.Trim
                                                    If String.IsNullOrWhiteSpace(GroupsNameP) OrElse
                                                       Not GroupsNameP = "Grupo Default" Then
                                                        Dim GroupsSimular As DataRow() = SimularDT.Select($"GROUP_NAME = '{GroupsNameP}'")
                                                        If GroupsSimular IsNot Nothing AndAlso GroupsSimular.Length > 0 Then
                                                            Principalrr("ReadyToImport") = False
                                                            Importer.HasConflictsInGroups = True
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                Next

                            End If
                        End If
                    Next
                    'Verificar usuarios del grupo que ya existen en Execute-Net
                    Dim dtUsersInCorp As DataTable = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetAllUsers()
                    For Each tablename In UsersTableNameList
                        If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 Then
                            If dsDATA.Tables.Contains(tablename) Then
                                Dim dt As DataTable = dsDATA.Tables(tablename)
                                ListProjects.Find(Function(x) x.ProjectKey = tablename.Split("_"c)(1))
                                For Each dr As DataRow In dt.Rows
                                    If dtUsersInCorp IsNot Nothing AndAlso dtUsersInCorp.Rows.Count > 0 Then
                                        Dim drStr() As DataRow = dtUsersInCorp.Select($"INICPW = '{dr("INICPW")}'")
                                        dr("ExistsInCorp") = drStr IsNot Nothing AndAlso drStr.Length > 0
                                    End If
                                    dr("ParentKey") = dr("INICPW")
                                    ' Every user row adds one (INICPW, ProjectKey) pair, so a
                                    ' person found in two projects gets two pairs;
                                    ' SavePermisivoProyecto uses these pairs to grant access.
                                    dtRelationUserProjects.Rows.Add(dr("INICPW"), dr("ProjectKey"))
                                Next

                                'Asignación de la Relación usuarios-Proyectos a los datos del proyecto
                                If Importer.RelationsUserProjects Is Nothing Then
                                    Importer.RelationsUserProjects = dtRelationUserProjects
                                Else
                                    Importer.RelationsUserProjects.Merge(dtRelationUserProjects)
                                End If

                                'Busco usuarios con las mismas INICIALES y EMAIL en los demás proyectos.
                                Dim TablesSimulares = UsersTableNameList.FindAll(Function(x) Not x.Equals(tablename))
                                For Each simular In TablesSimulares
                                    If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 Then
                                        If dsDATA.Tables.Contains(simular) Then
                                            Dim SimularDT As DataTable = dsDATA.Tables(simular)
                                            'Busco Usuarios a importar que coincidan con usuarios de otro proyecto
                                            For Each Principalrr As DataRow In dt.Rows
                                                ' A new user clashes only when another project has a
                                                ' row with both the same INICPW and the same EMAIL;
                                                ' equal initials with different emails raise no
                                                ' conflict. Two reserved initials values, one of
                                                ' them DEMO, are never compared. Example: user JPR
                                                ' with one email in projects A and B holds back both
                                                ' rows and sets HasConflictsInUsers.
                                                If Not CBool(Principalrr("ExistsInCorp")) AndAlso CBool(Principalrr("ReadyToImport")) Then
                                                    Dim IniciPRI As String = Principalrr("INICPW").ToString.Trim
                                                    Dim UsernamePrincipal As String = Principalrr("EMAIL").ToString.Trim
                                                    If String.IsNullOrWhiteSpace(IniciPRI) OrElse
                                                        Not IniciPRI = "LORVAVEX" Then
                                                        If Not IniciPRI = "DEMO" Then
                                                            Dim UserSimular As DataRow() = SimularDT.Select($"INICPW = '{IniciPRI}' AND EMAIL = '{UsernamePrincipal}'")
                                                            If UserSimular IsNot Nothing AndAlso UserSimular.Length > 0 Then
                                                                Principalrr("ReadyToImport") = False
                                                                Importer.HasConflictsInUsers = True
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                Next

                            End If
                        End If
                    Next
                    'Verificar Puestos que ya existen en Execute-Net
                    Dim dtPuestosInCorp As DataTable = CLS_Puesto_BAL.GetAllInTable
                    For Each tablename In PuestosTableNameList
                        If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 Then
                            If dsDATA.Tables.Contains(tablename) Then
                                Dim dt As DataTable = dsDATA.Tables(tablename)
                                ListProjects.Find(Function(x) x.ProjectKey = tablename.Split("_"c)(1))
                                For Each dr As DataRow In dt.Rows
                                    If dtPuestosInCorp IsNot Nothing AndAlso dtPuestosInCorp.Rows.Count > 0 Then
                                        Dim drStr() As DataRow = dtPuestosInCorp.Select($"CVEPUESS = '{dr("CVEPUESS")}'")
                                        dr("ExistsInCorp") = drStr IsNot Nothing AndAlso drStr.Length > 0
                                    End If
                                    dr("ParentKey") = dr("CVEPUESS")
                                Next
                                'Busco Puestos con la misma llave en los demás proyectos.
                                Dim TablesSimulares = PuestosTableNameList.FindAll(Function(x) Not x.Equals(tablename))
                                For Each simular In TablesSimulares
                                    If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 Then
                                        If dsDATA.Tables.Contains(simular) Then
                                            Dim SimularDT As DataTable = dsDATA.Tables(simular)
                                            'Busco Puestos a importar donde Puestos - Puestos Similares
                                            For Each Principalrr As DataRow In dt.Rows
                                                If Not CBool(Principalrr("ExistsInCorp")) AndAlso CBool(Principalrr("ReadyToImport")) Then
                                                    Dim CvePuestos As String = Principalrr("CVEPUESS").ToString.Trim
                                                    If String.IsNullOrWhiteSpace(CvePuestos) OrElse
                                                        Not CvePuestos = "SIST" Then
                                                        Dim PuestosSimular As DataRow() = SimularDT.Select($"CVEPUESS = '{CvePuestos}'")
                                                        If PuestosSimular IsNot Nothing AndAlso PuestosSimular.Length > 0 Then
                                                            Principalrr("ReadyToImport") = False
                                                            Importer.HasConflictsInPuestos = True
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                Next

                            End If
                        End If
                    Next
                    ' The DataSet is attached only after all three passes, so it already holds the
                    ' final ExistsInCorp, ReadyToImport and ParentKey values.
                    Importer.dsDATA = dsDATA


                    ' The whole CLS_Import_Info goes out with DATA. ImportProjects works from the
                    ' ReadyToImport flags as they stand in the structure it receives.
                    PostCallbackObject("DATA", Importer)
                End If
                DownloadCompleted = True
                PostCallbackString(Callback, "FINISHED", Nothing)
                If dsDATA IsNot Nothing Then
                    Dim c = dsDATA.Tables.Count
                End If
            Catch ex As Exception
                PostCallbackString(Callback, "ERROR", ex.Message)
            Finally
                PostCallbackString(Callback, "HIDELOADING", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Third step: for each project with HasAccess, saves the project record, then inserts its
        ''' groups and puestos, then its users, then its products. Users come after groups and
        ''' puestos because they pick up names from rows already marked ExistsInCorp. Inserted rows
        ''' are marked in the shared DataSet, so the cross-table searches made for later users see
        ''' them as existing. Each finished project posts a Status 1 event; an exception stops all
        ''' remaining projects and sends ERROR.
        ''' </summary>
        Public Sub ImportProjects(Importer As CLS_Import_Info)
            Try
                PostCallbackString(Callback, "SHOWLOADING", "Importación iniciada...")
                If Importer.ProjectsToImport IsNot Nothing AndAlso Importer.ProjectsToImport.Count > 0 Then
                    For Each Project In Importer.ProjectsToImport
                        ' Projects whose download failed have HasAccess False and are skipped
                        ' without any Status event.
                        If Project.HasAccess Then
                            PostCallbackString(Callback, "PROCESS", $"Importando proyecto {Project.ConfigurationName}")
                            Dim BalProyecto As New CLS_Proyecto_BAL
                            BalProyecto.Save(Project, CONFIG_CORP.LicenseSerial)
                            BalProyecto.SaveProjectsWS(Project)

                            'Importar los grupos
                            Dim dt_grupos As DataTable = Importer.dsDATA.Tables($"GPO_{Project.ProjectKey}")
                            If dt_grupos IsNot Nothing AndAlso dt_grupos.Rows.Count > 0 Then
                                For Each dr As DataRow In dt_grupos.Rows
                                    ' A group is inserted only when it was neither found in the
                                    ' corporate data nor held back by a conflict; held-back groups
                                    ' can still be inserted by the per-user search below.
                                    If CBool(dr("ReadyToImport")) And Not dr("ExistsInCorp") Then
                                        CLS_Grupo_BAL.Insert(CLS_GROUP.GetEntityObject(dr))
                                        dr("ExistsInCorp") = True
                                    End If
                                Next
                            End If
                            Dim dt_puestos As DataTable = Importer.dsDATA.Tables($"PTO_{Project.ProjectKey}")
                            If dt_puestos IsNot Nothing AndAlso dt_puestos.Rows.Count > 0 Then
                                For Each dr As DataRow In dt_puestos.Rows
                                    If CBool(dr("ReadyToImport")) And Not CBool(dr("ExistsInCorp")) Then
                                        CLS_Puesto_BAL.Insert(CLS_PUESTO.GetEntityObject(dr))
                                        dr("ExistsInCorp") = True
                                    End If
                                Next
                            End If
                            Dim dt_usuarios As DataTable = Importer.dsDATA.Tables($"USR_{Project.ProjectKey}")
                            Dim dt_relation_users_groups As DataTable = Importer.dsDATA.Tables($"RGP_{Project.ProjectKey}")

                            ' The users and relation tables exist for every project that reaches
                            ' here, because HasAccess stays True only when all five downloads
                            ' succeeded.
                            For Each dr As DataRow In dt_usuarios.Rows
                                If CBool(dr("ReadyToImport")) AndAlso Not CBool(dr("ExistsInCorp")) Then
                                    Dim user As CLS_USUARIO = CLS_Usuario_BAL.GetEntityWithoutResolutive(dr)
                                    'AQUI GRUPOS
                                    Dim drRelsUserGroup As DataRow() = dt_relation_users_groups.Select($"USER_ID = {dr("ID")}")
                                    Dim GroupNames As New List(Of String)
                                    For Each drRelUserGroup As DataRow In drRelsUserGroup
                                        Dim GroupFind As DataRow() = dt_grupos.Select($"ID = {drRelUserGroup("GROUP_ID")}")
                                        If GroupFind IsNot Nothing AndAlso GroupFind.Length > 0 Then
                                            ' A group already in the corporate data gives its name
                                            ' directly. Otherwise each listed group table is
                                            ' searched for a ReadyToImport row with the same name;
                                            ' a row still new is inserted and its name added once
                                            ' Insert returns a positive value. Example: a user in
                                            ' Ventas of project A, where GPO_A's Ventas is held
                                            ' back but GPO_C's is still ready, gets C's Ventas
                                            ' inserted and linked.
                                            If GroupFind(0)("ExistsInCorp") Then
                                                GroupNames.Add(GroupFind(0)("GROUP_NAME"))
                                            Else
                                                For Each tablegroup In Importer.GroupsTableNameList
                                                    Dim GFIND() As DataRow = Importer.dsDATA.Tables(tablegroup).Select($"GROUP_NAME = '{GroupFind(0)("GROUP_NAME")}' AND ReadyToImport = 1")
                                                    If GFIND IsNot Nothing AndAlso GFIND.Length > 0 Then
                                                        If Not GFIND(0)("ExistsInCorp") AndAlso GFIND(0)("ReadyToImport") Then
                                                            If CLS_Grupo_BAL.Insert(CLS_GROUP.GetEntityObject(GFIND(0))) > 0 Then
                                                                GFIND(0)("ExistsInCorp") = True
                                                                GroupNames.Add(GFIND(0)("GROUP_NAME"))
                                                            End If
                                                        ElseIf GFIND(0)("ExistsInCorp") Then
                                                            GroupNames.Add(GFIND(0)("GROUP_NAME"))
                                                        Else
                                                            GroupNames.Add("Grupo Default")
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    Next
                                    user.GroupsNames = GroupNames
                                    'AQUI Puesto
                                    Dim drp As DataRow() = dt_puestos.Select($"ID = {dr("PUESTO")}")
                                    If drp IsNot Nothing AndAlso drp.Length > 0 Then
                                        If drp(0)("ExistsInCorp") Then
                                            user.ClavePuesto = drp(0)("CVEPUESS")
                                        Else
                                            For Each tablegroup In Importer.PuestosTableNameList
                                                Dim drpos() As DataRow = Importer.dsDATA.Tables(tablegroup).Select($"CVEPUESS = '{drp(0)("CVEPUESS")}' AND ReadyToImport = 1")
                                                If drpos IsNot Nothing AndAlso drpos.Length > 0 Then
                                                    If Not drpos(0)("ExistsInCorp") AndAlso drpos(0)("ReadyToImport") Then
                                                        If CLS_Puesto_BAL.Insert(CLS_PUESTO.GetEntityObject(drpos(0))) > 0 Then
                                                            drpos(0)("ExistsInCorp") = True
                                                            user.ClavePuesto = drpos(0)("CVEPUESS")
                                                        End If
                                                    ElseIf drpos(0)("ExistsInCorp") Then
                                                        user.ClavePuesto = drpos(0)("CVEPUESS")
                                                    Else
                                                        user.ClavePuesto = "SIST"
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' Permissions are granted only when the insert returns a
                                    ' positive value; the marked row shows, in the Importer sent
                                    ' with FINISHED, which users were created.
                                    If CLS_Usuario_BAL.Insert(user) > 0 Then
                                        dr("ExistsInCorp") = True
                                        SavePermisivoProyecto(user, Importer.RelationsUserProjects, Importer.ProjectsToImport)
                                    End If
                                End If
                            Next


                            Dim dt_productos As DataTable = Importer.dsDATA.Tables($"PDO_{Project.ProjectKey}")
                            If dt_productos IsNot Nothing AndAlso dt_productos.Rows.Count > 0 Then
                                Dim BalProduct As New CLS_Producto_BAL
                                For Each dr As DataRow In dt_productos.Rows
                                    ' Products have no ExistsInCorp or conflict check; each row
                                    ' still marked ReadyToImport is saved by name under this
                                    ' project's Id and key.
                                    If dr("ReadyToImport") Then
                                        BalProduct.SaveByName(BalProduct.GetEntityObject(dr), Project.Id, Project.ProjectKey)
                                    End If
                                Next
                            End If
                            PostCallbackObject("PROCESS", New Status With {.ProjectId = Project.Id, .Status = 1, .MessageStatus = "IMPORTACIÓN COMPLETA"})
                        End If
                    Next
                End If
                ' Unlike the other steps, FINISHED here carries the Importer object through
                ' PostCallbackObject, so it is not sent when Callback is Nothing.
                PostCallbackObject("FINISHED", Importer)
            Catch ex As Exception
                PostCallbackString(Callback, "ERROR", ex.Message)
            Finally
                PostCallbackString(Callback, "HIDELOADING", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Gives a newly inserted user access to the projects listed for them. For each relation
        ''' pair with the user's initials whose PROJECT_KEY is in the import list, the corporate
        ''' copy of the user is replicated into that project's database when it can be reached. A
        ''' permission entry is added if none exists for that key. Example: JPR appears in A and B;
        ''' inserting JPR from A grants both A and B. Errors only reach the console, so the user
        ''' insert stands.
        ''' </summary>
        Private Shared Sub SavePermisivoProyecto(User As CLS_USUARIO, dtRelationUserProjects As DataTable, listprojects As List(Of CLS_ProjectInfo))
            Try
                Dim BAL As New CLS_ProjectPermit_BAL

                If User IsNot Nothing Then
                    Dim UserPoermissions As List(Of CLS_ProjectPermission_Info) = BAL.GetProjectPermissions(User.Iniciales)

                    Dim drRtionsUsOfProjects As DataRow() = dtRelationUserProjects.Select($"INICPW = '{User.Iniciales}'")
                    If drRtionsUsOfProjects IsNot Nothing AndAlso drRtionsUsOfProjects.Length > 0 Then
                        For Each dr As DataRow In drRtionsUsOfProjects
                            ' Pairs whose PROJECT_KEY is not in the import list are skipped.
                            Dim CurrentProject As CLS_ProjectInfo = listprojects.Find(Function(p As CLS_ProjectInfo) p.ProjectKey = dr("PROJECT_KEY").ToString)
                            If CurrentProject IsNot Nothing Then
                                Dim BalProject As New CLS_Project
                                Dim IdProject As String = CurrentProject.ProjectKey

                                With CurrentProject
                                    ' The permission entry below is added even when this
                                    ' connection check fails and no replication happens.
                                    If CLS_Proyecto_BAL.VerifyConnection(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase) Then
                                        Dim user_transfer As CLS_USUARIO = CLS_User_BAL.GetUserByInitials(User.Iniciales)
                                        Dim conn As String = SqlHelper.BuildSQLConnectionString(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                                        If user_transfer IsNot Nothing Then CLS_ProjectPermit_BAL.ReplicateUser(user_transfer, conn)
                                    End If
                                End With

                                ' Existing entries for a project are left as they are; new ones
                                ' take the user's Nivel and are marked Permit and Replicated. The
                                ' whole list is saved in one call after the loop.
                                Dim UserPermission As CLS_ProjectPermission_Info = UserPoermissions.Find(Function(x As CLS_ProjectPermission_Info) x.ProjectKey = IdProject)
                                If UserPermission Is Nothing Then
                                    UserPoermissions.Add(New CLS_ProjectPermission_Info() With {
                                                         .Nivel = User.Nivel,
                                                         .Permit = True,
                                                         .Replicated = True,
                                                         .ProjectKey = IdProject})
                                End If
                            End If
                        Next
                    End If

                    BAL.SaveProjectPermissions(User.Iniciales, UserPoermissions)
                End If

            Catch ex As Exception
                Console.WriteLine($"SavePermisivoProyecto: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Sends a step name with a string payload through the callback it is given; unlike
        ''' PostCallbackObject it does not check for Nothing.
        ''' </summary>
        Public Sub PostCallbackString(Callback As CLS_BackgroundCallBack, StepCustom As String, str As String)
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = StepCustom, .StrValue = str})
        End Sub
        ''' <summary>
        ''' Sends a step name with an object payload through the Callback property, doing nothing
        ''' when none is set.
        ''' </summary>
        Public Sub PostCallbackObject(StepCustom As String, Obj As Object)
            If Callback IsNot Nothing Then
                Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = StepCustom, .Obj = Obj})
            End If
        End Sub

        ''' <summary>
        ''' Adds the bookkeeping columns the comparison passes and ImportProjects rely on. Because
        ''' they carry default values, rows already in the table take ReadyToImport True,
        ''' ExistsInCorp False and the project's key, Id, configuration name and table name.
        ''' ParentKey has no default and stays DBNull until a comparison pass fills it.
        ''' </summary>
        Private Sub AddExtraColumns(dt As DataTable, Project As CLS_ProjectInfo, TableName As String)
            If dt IsNot Nothing Then
                dt.Columns.Add(New DataColumn With {.ColumnName = "ReadyToImport", .DataType = GetType(Boolean), .DefaultValue = True})
                dt.Columns.Add(New DataColumn With {.ColumnName = "ProjectKey", .DataType = GetType(String), .DefaultValue = Project.ProjectKey})
                dt.Columns.Add(New DataColumn With {.ColumnName = "ProjectId", .DataType = GetType(Integer), .DefaultValue = Project.Id})
                dt.Columns.Add(New DataColumn With {.ColumnName = "ConfigurationName", .DataType = GetType(String), .DefaultValue = Project.ConfigurationName})
                dt.Columns.Add(New DataColumn With {.ColumnName = "TableName", .DataType = GetType(String), .DefaultValue = TableName})
                dt.Columns.Add(New DataColumn With {.ColumnName = "ExistsInCorp", .DataType = GetType(Boolean), .DefaultValue = False})
                dt.Columns.Add("ParentKey", GetType(String))
            End If
        End Sub

        ''' <summary>
        ''' Builds one project's product table by joining the products ProductProcess knows for the
        ''' project with the satellites installed in its Ebook database. For each satellite whose
        ''' ProgramCode equals a product Name, ignoring case, one row is added. Catalog fields come
        ''' from the first matching product; version, dates and serial key come from the satellite.
        ''' Example: satellite abc and product ABC give one row. With no products the table has no
        ''' columns.
        ''' </summary>
        Private Function GetProducts(Project As CLS_ProjectInfo, License As String) As DataTable
            Dim dt As New DataTable
            Dim ListProds As List(Of CLS_ProductoSatelliteInfo) = ProductProcess.GetProducts(Project)
            If ListProds IsNot Nothing AndAlso ListProds.Count > 0 Then
                dt.Columns.Add("NUM_DOC", GetType(Integer))

                dt.Columns.Add("Name", GetType(String))
                dt.Columns.Add("Version", GetType(String))
                dt.Columns.Add("Description", GetType(String))
                dt.Columns.Add("URL", GetType(String))
                dt.Columns.Add("ExeFile", GetType(String))
                dt.Columns.Add("Icon", GetType(String))
                dt.Columns.Add("ExpirationDate", GetType(String))
                dt.Columns.Add("InstallationDate", GetType(String))
                dt.Columns.Add("ProductLicense", GetType(String))

                Dim ConnectionString As String
                With Project
                    ConnectionString = SqlHelper.BuildSQLConnectionString(.EbookServer, .EbookUser, .EbookPassword, .EbookDatabase)
                End With
                Dim BAL As New CLS_SatelliteBAL()
                Dim ProductsSAT As List(Of CLS_SatelliteInfo) = BAL.GetSatellites(ConnectionString)
                If ProductsSAT IsNot Nothing AndAlso ProductsSAT.Count > 0 Then
                    For Each product In ProductsSAT
                        Dim result2 As List(Of CLS_ProductoSatelliteInfo) = ListProds.FindAll(Function(product_info As CLS_ProductoSatelliteInfo) product_info.Name.Equals(product.ProgramCode, StringComparison.OrdinalIgnoreCase))
                        If result2 IsNot Nothing AndAlso result2.Count > 0 Then
                            Dim prod As CLS_ProductoSatelliteInfo = result2(0)
                            If prod IsNot Nothing Then
                                Dim dr As DataRow = dt.NewRow
                                dr("NUM_DOC") = prod.Id
                                dr("Name") = prod.Name
                                ' A null or empty satellite version is stored as an empty string;
                                ' the other values are copied as given.
                                dr("Version") = If(String.IsNullOrEmpty(product.Version), "", product.Version)
                                dr("Description") = prod.Description
                                dr("URL") = prod.URL
                                dr("ExeFile") = prod.ExeFile
                                dr("Icon") = prod.Icon
                                dr("ExpirationDate") = product.ExpirationDate
                                dr("InstallationDate") = product.CreationDate
                                dr("ProductLicense") = product.SerialKey
                                dt.Rows.Add(dr)
                            End If
                        End If
                    Next
                End If
            End If
            Return dt
        End Function
    End Class
End Namespace
