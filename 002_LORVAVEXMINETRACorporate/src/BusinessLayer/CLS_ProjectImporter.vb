' Moves projects listed by a license service into the corporate database in three calls, each
' reporting to a UI through CLS_BackgroundCallBack events. LoadProjects lists the candidate
' projects. DownloadInformation reads groups, puestos, users, user-group relations and products
' from each chosen project's own database into one DataSet and marks cross-project conflicts.
' ImportProjects writes the rows still marked ReadyToImport into the corporate store. The
' CLS_Import_Info built by DownloadInformation is the input ImportProjects expects, so the calls
' must run in that order. Tables are named by a kind prefix plus the project's ProjectKey, e.g.
' GPO_, PTO_, USR_, RGP_ or PDO_ followed by the key.
Imports System.Reflection
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.DataAccess

Namespace BusinessLayer
''' <summary>
''' Per-instance state is the Callback that receives every event, the late-bound ProductProcess used
''' while reading products, and DownloadCompleted; the nested types carry data between the three
''' public steps.
''' </summary>
Public Class CLS_ProjectImporter

    ''' <summary>
    ''' Typed as Object, so the GetProducts(Project) call on it is resolved at run time; if it is
    ''' Nothing when DownloadInformation reaches the product step, the call throws and that project
    ''' fails with the product error message and Status 2.
    ''' </summary>
    Public Property ProductProcess As Object
    ''' <summary>
    ''' Set to True only when DownloadInformation ends without an outer exception, which includes a
    ''' null or empty project list; nothing in this class resets it.
    ''' </summary>
    Public Property DownloadCompleted As Boolean

    ''' <summary>
    ''' PostCallbackObject silently skips events when this is Nothing, while every
    ''' PostCallbackString call here passes this same property as its argument.
    ''' </summary>
    Public Property Callback As CLS_BackgroundCallBack
    Public Sub New(Callback As CLS_BackgroundCallBack)
        Me.Callback = Callback
    End Sub


    ''' <summary>
    ''' Flow is SHOWLOADING, fetch from the license service, version filter, conversion, marking of
    ''' already-imported projects, then LOAD_PROJECTS with the list and FINISHED; any exception
    ''' becomes an ERROR event with its message, and HIDELOADING is always sent last.
    ''' </summary>
    Public Sub LoadProjects(License As String, LicenseService As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy)
        Try

            PostCallbackString(Callback, "SHOWLOADING", "Cargando proyectos...")
            Dim daProjects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)
            ' GetProjects returning Nothing is turned into an exception so the UI gets an ERROR
            ' event; an empty list is not an error and yields an empty LOAD_PROJECTS list.
            daProjects = LicenseService.GetProjects(License)

            If daProjects Is Nothing Then Throw New Exception($"La licnecia {License} no tiene proyectos.")

            ' Versions are compared by numeric parts; a value that does not parse is compared as a string.
            daProjects = daProjects.FindAll(Function(x) IsNewerVersion(x.Exe_Version, "5.1.0.0"))

            ' Converted to the nested subclass so each project can carry UI state (IsSelected,
            ' HasAccess, ImportEstatus, Message) through the later steps.
            Dim Projects As List(Of CLS_ProjectImporter.CLS_ProjectInfo) = CLS_ProjectInfo.ConvertList(daProjects)

            ' Projects already present in the corporate database, read by the global license
            ' serial, not by the License argument.
            Dim alreadyImportedProjects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) = New CLS_Proyecto_BAL().GetProjects(PROCNASA.[GLOBAL].CONFIG_CORP.LicenseSerial)

            ' Matching is by Id only; projects with no match keep ImportEstatus 0 and a Message of
            ' Nothing, and corporate projects missing from the service list are ignored.
            For Each project As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo In alreadyImportedProjects
                Dim importedProject = Projects.Find(Function(x) x.Id = project.Id)
                If importedProject IsNot Nothing Then
                    importedProject.ImportEstatus = 1
                    importedProject.Message = "IMPORTADO"
                End If
            Next

            ' Sent as an object event, so the receiver gets the converted list itself rather than
            ' a string.
            PostCallbackObject("LOAD_PROJECTS", Projects)

            PostCallbackString(Callback, "FINISHED", Nothing)

        Catch ex As Exception
            PostCallbackString(Callback, "ERROR", ex.Message)
        Finally
            ' Runs after FINISHED on success and after ERROR on failure, so the loading indicator
            ' closes in both cases.
            PostCallbackString(Callback, "HIDELOADING", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a string payload in StrValue; takes the callback as a parameter instead of reading the
    ''' property, and every call in this class passes Me.Callback.
    ''' </summary>
    Public Sub PostCallbackString(Callback As CLS_BackgroundCallBack, StepCustom As String, str As String)
        Callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = StepCustom, .StrValue = str})
    End Sub

    ''' <summary>
    ''' Sends an arbitrary payload in Obj under the given step code; used for project lists, Status
    ''' objects and the CLS_Import_Info.
    ''' </summary>
    Public Sub PostCallbackObject(StepCustom As String, Obj As Object)
        If Callback IsNot Nothing Then Callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = StepCustom, .Obj = Obj})
    End Sub

    Private Shared Function IsNewerVersion(value As String, minimum As String) As Boolean
        Dim parsed As Version = Nothing
        If Version.TryParse(value, parsed) Then Return parsed > Version.Parse(minimum)
        Return value > minimum
    End Function

    ''' <summary>
    ''' Reads every project in the list into one DataSet, then runs three conflict passes (groups,
    ''' users, puestos) against the corporate tables and against the other projects, and posts the
    ''' result as a DATA event holding a CLS_Import_Info; per-project failures are reported and do
    ''' not stop the others.
    ''' </summary>
    Public Sub DownloadInformation(ListProjects As List(Of CLS_ProjectImporter.CLS_ProjectInfo))
        Try
            PostCallbackString(Callback, "SHOWLOADING", "Descarga iniciada")
            Dim dsDATA As New DataSet
            ' A null or empty list skips straight to FINISHED with no DATA event, so the receiver
            ' must not wait for one.
            If ListProjects IsNot Nothing AndAlso ListProjects.Count > 0 Then
                Dim UsersTableNameList As New List(Of String)
                Dim GroupsTableNameList As New List(Of String)
                Dim PuestosTableNameList As New List(Of String)
                Dim ProductsTableNameList As New List(Of String)
                ' Collects the name lists, flags and DataSet that ImportProjects later uses to
                ' find each project's tables.
                Dim importer As New CLS_Import_Info

                For Each project As CLS_ProjectImporter.CLS_ProjectInfo In ListProjects
                    ' Each project has its own Try, so one failing database only marks that
                    ' project and the loop continues with the next.
                    Try
                        Dim dbConnString As String

                        With project
                            ' Uses the project's Password* server, user, password and database
                            ' fields; products use the separate Ebook* fields inside GetProducts.
                            dbConnString = SqlHelper.BuildSQLConnectionString(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                        End With

                        PostCallbackString(Callback, "PROCESS", $"Validando conexión con {project.ConfigurationName}")

                        ' A failed check throws into the per-project catch, which sets HasAccess
                        ' False and posts Status 2 with this message.
                        If Not SqlHelper.VerifyDatabaseConnection(dbConnString) Then
                            Throw New Exception("No fue posible conectarse con el proyecto")
                        End If

                        ' Set True only after the connection check passes; ImportProjects imports
                        ' only projects whose flag is still True when the loop ends.
                        project.HasAccess = True

                        ' The global CONFIG is replaced for every project before its reads; the
                        ' user query below is the only one here called without dbConnString.
                        PROCNASA.[GLOBAL].CONFIG = New PROCNASA.BusinessLayer.CLS_Config99
                        PROCNASA.[GLOBAL].CONFIG.CONN_STRING_PASS = dbConnString

                        'Grupos
                        Try
                            Dim dtGpos As DataTable
                            dtGpos = PROCNASA.Classes.CLS_GROUP.GetAllGroups(dbConnString)
                            ' The name pattern PREFIX_ProjectKey is how the conflict loops, the
                            ' failure cleanup and ImportProjects find this table again.
                            dtGpos.TableName = $"GPO_{project.ProjectKey}"
                            ' The name is listed before the table is added to the DataSet, so a
                            ' failure in between leaves a listed name with no table; the later
                            ' loops check Tables.Contains for that reason.
                            GroupsTableNameList.Add(dtGpos.TableName)
                            ' Adds the bookkeeping columns before the table joins the DataSet, so
                            ' every row starts importable and not yet in corp.
                            AddExtraColumns(dtGpos, project, dtGpos.TableName)
                            dsDATA.Tables.Add(dtGpos)
                        Catch ex As Exception
                            ' Each read is wrapped so the outer catch reports which step failed,
                            ' with the inner message appended.
                            Throw New Exception($"Falló al obtener grupos : {ex.Message}")
                        End Try

                        'Puestos
                        Try
                            Dim dtPuestos As DataTable = PROCNASA.Classes.CLS_PUESTO.GetAllPuestos(dbConnString)
                            dtPuestos.TableName = $"PTO_{project.ProjectKey}"
                            PuestosTableNameList.Add(dtPuestos.TableName)
                            AddExtraColumns(dtPuestos, project, dtPuestos.TableName)
                            dsDATA.Tables.Add(dtPuestos)
                        Catch ex As Exception
                            Throw New Exception($"Falló al obtener puestos : {ex.Message}")
                        End Try

                        'Usuarios
                        Try
                            Dim dtUsers As DataTable = PROCNASA.Classes.CLS_USUARIO.GetAllUsuarioDbPass
                            dtUsers.TableName = $"USR_{project.ProjectKey}"
                            UsersTableNameList.Add(dtUsers.TableName)
                            AddExtraColumns(dtUsers, project, dtUsers.TableName)
                            dsDATA.Tables.Add(dtUsers)
                        Catch ex As Exception
                            Throw New Exception($"Falló al obtener usuarios : {ex.Message}")
                        End Try


                        'Relaciones usuario x grupos
                        Try
                            ' The relation table gets no extra columns; ImportProjects only
                            ' queries it by USER_ID and reads GROUP_ID from it.
                            Dim DtRelations As DataTable = PROCNASA.Classes.CLS_GROUP.GetAllRelations(dbConnString)
                            DtRelations.TableName = $"RGP_{project.ProjectKey}"
                            dsDATA.Tables.Add(DtRelations)
                        Catch ex As Exception
                            Throw New Exception($"Falló al obtener relación usuarios-grupos : {ex.Message}")
                        End Try

                        'Productos
                        Try
                            ' Product rows come from ProductProcess joined with the project's
                            ' eBook satellites, not from dbConnString.
                            Dim dtProducts As DataTable = GetProducts(project, PROCNASA.[GLOBAL].CONFIG_CORP.LicenseSerial)
                            dtProducts.TableName = $"PDO_{project.ProjectKey}"
                            ProductsTableNameList.Add(dtProducts.TableName)
                            AddExtraColumns(dtProducts, project, dtProducts.TableName)
                            dsDATA.Tables.Add(dtProducts)
                        Catch ex As Exception
                            Throw New Exception($"Falló al obtener productos : {ex.Message}")
                        End Try

                    Catch ex As Exception
                        ' Tables this project already added stay in the DataSet and in the name
                        ' lists but are emptied, so the conflict passes find no rows for it;
                        ' HasAccess False keeps ImportProjects from touching them.
                        project.HasAccess = False
                        PostCallbackObject("PROCESS", New Status() With {
                                           .ProjectId = project.Id,
                                           .Status = 2,
                                           .MessageStatus = ex.Message})
                        Dim dtFailed As DataTable
                        ' DataTableCollection returns Nothing for a missing name, which is why
                        ' each lookup is checked before Rows.Clear.
                        dtFailed = dsDATA.Tables($"GPO_{project.ProjectKey}")
                        If dtFailed IsNot Nothing Then dtFailed.Rows.Clear()

                        dtFailed = dsDATA.Tables($"PTO_{project.ProjectKey}")
                        If dtFailed IsNot Nothing Then dtFailed.Rows.Clear()

                        dtFailed = dsDATA.Tables($"USR_{project.ProjectKey}")
                        If dtFailed IsNot Nothing Then dtFailed.Rows.Clear()

                        dtFailed = dsDATA.Tables($"RGP_{project.ProjectKey}")
                        If dtFailed IsNot Nothing Then dtFailed.Rows.Clear()

                        dtFailed = dsDATA.Tables($"PDO_{project.ProjectKey}")
                        If dtFailed IsNot Nothing Then dtFailed.Rows.Clear()
                    End Try
                Next

                importer.UsersTableNameList = UsersTableNameList
                importer.GroupsTableNameList = GroupsTableNameList
                importer.PuestosTableNameList = PuestosTableNameList
                importer.ProductsTableNameList = ProductsTableNameList
                ' The same list the caller passed, with HasAccess now set per project, is handed
                ' on as the import set.
                importer.ProjectsToImport = ListProjects

                ' Built up from every user row of every project; becomes RelationsUserProjects and
                ' is read by SaveUserProjectPermissions by INICPW.
                Dim DtRelationUserProjects As New DataTable("RelacionUsuariosConProyectos")

                DtRelationUserProjects.Columns.Add("INICPW", GetType(String))
                DtRelationUserProjects.Columns.Add("PROJECT_KEY", GetType(String))

                ' Corporate groups are read once and reused for every project's group table.
                Dim dtCorpGroups As DataTable = CLS_Grupo_BAL.GetAllInTable
                For Each GroupTableName As String In GroupsTableNameList
                    If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 AndAlso dsDATA.Tables.Contains(GroupTableName) Then

                        Dim dtG As DataTable = dsDATA.Tables(GroupTableName)
                        Dim thisProject = ListProjects.Find(Function(x) x.ProjectKey = GroupTableName.Split("_")(1))

                        For Each row As DataRow In dtG.Rows
                            ' ExistsInCorp is only recalculated when the corporate table has rows;
                            ' otherwise the False default stays. Quotes are doubled for the
                            ' filter, so a name O'Brien is searched as 'O''Brien'.
                            If dtCorpGroups IsNot Nothing AndAlso dtCorpGroups.Rows.Count > 0 Then
                                Dim dr() As DataRow = dtCorpGroups.Select($"GROUP_NAME = '{row("GROUP_NAME").ToString.Replace("'", "''")}'")
                                row("ExistsInCorp") = If(dr IsNot Nothing AndAlso dr.Length > 0, True, False)
                            End If
                            ' ParentKey is the group's natural key, GROUP_NAME; ParentKey has no
                            ' default, so it is set here for every row.
                            row("ParentKey") = row("GROUP_NAME")
                        Next

                        ' Every group table except the current one is compared, in list order.
                        Dim AllOtherGroups As List(Of String) = GroupsTableNameList.FindAll(Function(x) Not x.Equals(GroupTableName))

                        For Each OtherTable As String In AllOtherGroups
                            If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 AndAlso dsDATA.Tables.Contains(OtherTable) Then
                                Dim otherdt As DataTable = dsDATA.Tables(OtherTable)

                                ' Rows already in corp or already unmarked are skipped, and "Grupo
                                ' Default" never counts as a conflict. If group "Ventas" is absent
                                ' from corp and appears in both GPO_A and GPO_B, scanning GPO_A
                                ' against GPO_B sets the A row's ReadyToImport to False and
                                ' HasConflictsInGroups to True.
                                For Each row As DataRow In dtG.Rows
                                    If CBool(row("ExistsInCorp")) Then Continue For
                                    If CBool(row("ReadyToImport")) Then
                                        Dim thisGroupName As String = row("GROUP_NAME").ToString.Trim
                                        If Not String.IsNullOrWhiteSpace(thisGroupName) AndAlso thisGroupName = "Grupo Default" Then Continue For
                                        Dim dr() As DataRow = otherdt.Select($"GROUP_NAME = '{thisGroupName.Replace("'", "''")}'")
                                        If dr IsNot Nothing AndAlso dr.Length > 0 Then
                                            row("ReadyToImport") = False
                                            importer.HasConflictsInGroups = True
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If

                Next

                ' Corporate users are read once; presence is decided by INICPW alone.
                Dim dtCorpUsers As DataTable = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetAllUsers
                For Each UserTableName As String In UsersTableNameList
                    If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 AndAlso dsDATA.Tables.Contains(UserTableName) Then
                        Dim dtU As DataTable = dsDATA.Tables(UserTableName)

                        Dim thisProject = ListProjects.Find(Function(x) x.ProjectKey = UserTableName.Split("_")(1))

                        For Each row As DataRow In dtU.Rows
                            If dtCorpUsers IsNot Nothing AndAlso dtCorpUsers.Rows.Count > 0 Then
                                Dim dr() As DataRow = dtCorpUsers.Select($"INICPW = '{row("INICPW")}'")
                                row("ExistsInCorp") = If(dr IsNot Nothing AndAlso dr.Length > 0, True, False)
                            End If
                            row("ParentKey") = row("INICPW")

                            ' Every user row gets a relation row whether or not it is already in
                            ' corp, pairing its INICPW with the ProjectKey column default from
                            ' AddExtraColumns.
                            DtRelationUserProjects.Rows.Add(row("INICPW"), row("ProjectKey"))
                        Next

                        ' The first user table installs the relation table itself; later tables
                        ' merge into it.
                        If importer.RelationsUserProjects Is Nothing Then
                            importer.RelationsUserProjects = DtRelationUserProjects
                        Else
                            importer.RelationsUserProjects.Merge(DtRelationUserProjects)
                        End If

                        Dim AllOtherUserTables As List(Of String) = UsersTableNameList.FindAll(Function(x) Not x.Equals(UserTableName))

                        For Each OtherTable As String In AllOtherUserTables
                            If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 AndAlso dsDATA.Tables.Contains(OtherTable) Then
                                Dim otherdt As DataTable = dsDATA.Tables(OtherTable)

                                ' A user conflicts only when both INICPW and EMAIL match a row in
                                ' another project, so the same initials with a different email
                                ' stay importable; LORVAVEX and DEMO initials are never unmarked.
                                For Each row As DataRow In dtU.Rows
                                    If CBool(row("ExistsInCorp")) Then Continue For

                                    If CBool(row("ReadyToImport")) Then
                                        Dim ini As String = row("INICPW").ToString.Trim
                                        Dim Email As String = row("EMAIL").ToString.Trim
                                        If Not String.IsNullOrWhiteSpace(ini) Then
                                            If ini = "LORVAVEX" OrElse ini = "DEMO" Then
                                                Continue For
                                            End If
                                        End If

                                        Dim dr() As DataRow = otherdt.Select($"INICPW = '{ini}' AND EMAIL = '{Email}'")
                                        If dr IsNot Nothing AndAlso dr.Length > 0 Then
                                            row("ReadyToImport") = False
                                            importer.HasConflictsInUsers = True
                                        End If

                                    End If
                                Next
                            End If
                        Next
                    End If

                Next

                ' Corporate puestos are read once; presence is decided by CVEPUESS.
                Dim dtCorpPuestos As DataTable = CLS_Puesto_BAL.GetAllInTable
                For Each PuestoTableName As String In PuestosTableNameList
                    If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 AndAlso dsDATA.Tables.Contains(PuestoTableName) Then

                        Dim dtP As DataTable = dsDATA.Tables(PuestoTableName)
                        Dim thisProject = ListProjects.Find(Function(x) x.ProjectKey = PuestoTableName.Split("_")(1))

                        For Each row As DataRow In dtP.Rows
                            If dtCorpPuestos IsNot Nothing AndAlso dtCorpPuestos.Rows.Count > 0 Then
                                Dim dr() As DataRow = dtCorpPuestos.Select($"CVEPUESS = '{row("CVEPUESS")}'")
                                row("ExistsInCorp") = If(dr IsNot Nothing AndAlso dr.Length > 0, True, False)
                            End If
                            ' ParentKey holds the puesto key CVEPUESS, as GROUP_NAME and INICPW do
                            ' for the other kinds.
                            row("ParentKey") = row("CVEPUESS")
                        Next

                        Dim AllOtherPuestosTables As List(Of String) = PuestosTableNameList.FindAll(Function(x) Not x.Equals(PuestoTableName))

                        For Each OtherTable As String In AllOtherPuestosTables
                            If dsDATA IsNot Nothing AndAlso dsDATA.Tables.Count > 0 AndAlso dsDATA.Tables.Contains(OtherTable) Then
                                Dim otherdt As DataTable = dsDATA.Tables(OtherTable)

                                ' The same pass as for groups, keyed only on CVEPUESS, with SIST
                                ' exempt, so a SIST row is never unmarked.
                                For Each row As DataRow In dtP.Rows
                                    If CBool(row("ExistsInCorp")) Then Continue For

                                    If CBool(row("ReadyToImport")) Then
                                        Dim idPuesto As String = row("CVEPUESS").ToString.Trim

                                        If Not String.IsNullOrWhiteSpace(idPuesto) Then
                                            If idPuesto = "SIST" Then
                                                Continue For
                                            End If
                                        End If

                                        Dim dr() As DataRow = otherdt.Select($"CVEPUESS = '{idPuesto}'")
                                        If dr IsNot Nothing AndAlso dr.Length > 0 Then
                                            'El puesto ya esta en otra tabla, por tanto desmarcamos para NO importar en el otro registro
                                            row("ReadyToImport") = False
                                            importer.HasConflictsInPuestos = True
                                        End If

                                    End If
                                Next
                            End If
                        Next
                    End If

                Next

                ' The DataSet is attached only after all three passes, so the DATA receiver sees
                ' final ReadyToImport, ExistsInCorp and conflict flags.
                importer.dsDATA = dsDATA
                PostCallbackObject("DATA", importer)

            End If

            DownloadCompleted = True
            PostCallbackString(Callback, "FINISHED", Nothing)

        Catch ex As Exception
            PostCallbackString(Callback, "ERROR", ex.Message)
        Finally
            PostCallbackString(Callback, "HIDELOADING", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Payload of PROCESS object events: Status 2 is posted when a project fails during download
    ''' and Status 1 when its import completes; ProjectName and Message are never set in this class.
    ''' </summary>
    Public Class Status
        Public Property ProjectId As Integer
        Public Property ProjectName As Integer
        Public Property Status As Integer
        Public Property MessageStatus As String
        Public Property Message As String
    End Class

    ''' <summary>
    ''' Adds six columns with defaults and a ParentKey column without one. Because each column has a
    ''' DefaultValue, rows already in the table take it: ReadyToImport True, ExistsInCorp False,
    ''' plus the project's key, id, name and the table name. ParentKey stays DBNull until a conflict
    ''' pass sets it, which never happens for products.
    ''' </summary>
    Private Sub AddExtraColumns(dt As DataTable, Project As CLS_ProjectInfo, TableName As String)
        If dt Is Nothing Then Exit Sub

        With dt.Columns
            .Add(New DataColumn With {.ColumnName = "ReadyToImport", .DataType = GetType(Boolean), .DefaultValue = True})
            .Add(New DataColumn With {.ColumnName = "ProjectKey", .DataType = GetType(String), .DefaultValue = Project.ProjectKey})
            .Add(New DataColumn With {.ColumnName = "ProjectId", .DataType = GetType(Integer), .DefaultValue = Project.Id})
            .Add(New DataColumn With {.ColumnName = "ConfigurationName", .DataType = GetType(String), .DefaultValue = Project.ConfigurationName})
            .Add(New DataColumn With {.ColumnName = "TableName", .DataType = GetType(String), .DefaultValue = TableName})
            .Add(New DataColumn With {.ColumnName = "ExistsInCorp", .DataType = GetType(Boolean), .DefaultValue = False})
        End With

        dt.Columns.Add("ParentKey", GetType(String))

    End Sub

    ''' <summary>
    ''' Joins the products returned by ProductProcess with the satellites in the project's eBook
    ''' database. With no products it returns a table with no columns and no rows; otherwise only
    ''' satellites whose ProgramCode matches a product Name produce a row.
    ''' </summary>
    Private Function GetProducts(Project As CLS_ProjectInfo, License As String) As DataTable
        Dim dt As New DataTable
        Dim ListProduct As List(Of CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo) = ProductProcess.GetProducts(Project)

        If ListProduct IsNot Nothing AndAlso ListProduct.Count > 0 Then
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

            Dim dbConnString As String
            With Project
                ' The eBook connection is built from the Ebook* fields, separate from the database
                ' that supplies users and groups.
                dbConnString = SqlHelper.BuildSQLConnectionString(.EbookServer, .EbookUser, .EbookPassword, .EbookDatabase)
            End With

            Dim ListNewProductsInfo As List(Of CLS_SatelliteInfo) = New CoreFoundation.Chk_Net.BusinessLayer.CLS_SatelliteBAL().GetSatellites(dbConnString)

            If ListNewProductsInfo IsNot Nothing AndAlso ListNewProductsInfo.Count > 0 Then
                For Each CurrentNewProduct As LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_SatelliteInfo In ListNewProductsInfo
                    ' Case-insensitive match, so a satellite with ProgramCode "x1" pairs with a
                    ' product named "X1"; when several products share the name only the first is
                    ' used.
                    Dim foundOldProducts As List(Of CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo) = ListProduct.FindAll(Function(product) product.Name.Equals(CurrentNewProduct.ProgramCode, StringComparison.OrdinalIgnoreCase))

                    If foundOldProducts IsNot Nothing AndAlso foundOldProducts.Count > 0 Then
                        Dim foundOldProduct As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo = foundOldProducts(0)
                        If foundOldProduct IsNot Nothing Then
                            Dim NewRow As DataRow = dt.NewRow

                            ' Identity, description, URL, executable and icon come from the
                            ' product, while version, dates and serial come from the satellite.
                            NewRow("NUM_DOC") = foundOldProduct.Id
                            NewRow("Name") = foundOldProduct.Name
                            'Forzando a que se le ponga la version del elemento de la corp
                            NewRow("Version") = If(String.IsNullOrEmpty(CurrentNewProduct.Version), "", CurrentNewProduct.Version)

                            NewRow("Description") = foundOldProduct.Description
                            NewRow("URL") = foundOldProduct.URL
                            NewRow("ExeFile") = foundOldProduct.ExeFile
                            NewRow("Icon") = foundOldProduct.Icon

                            ' Expiration, installation date and license are per-project satellite
                            ' data, so the same product can carry different values in each PDO_
                            ' table.
                            NewRow("ExpirationDate") = CurrentNewProduct.ExpirationDate
                            NewRow("InstallationDate") = CurrentNewProduct.CreationDate
                            NewRow("ProductLicense") = CurrentNewProduct.SerialKey

                            dt.Rows.Add(NewRow)

                        End If
                    End If
                Next
            End If

        End If


        Return dt
    End Function


    ''' <summary>
    ''' Carries the downloaded DataSet, the per-kind table-name lists, the import set and the
    ''' conflict flags from DownloadInformation to ImportProjects, which updates ExistsInCorp in its
    ''' tables while importing.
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
        ''' <summary>
        ''' True when any of the three conflict passes unmarked at least one row.
        ''' </summary>
        Public ReadOnly Property HasConflicts As Boolean
            Get
                Return HasConflictsInUsers OrElse HasConflictsInGroups OrElse HasConflictsInPuestos
            End Get
        End Property

        Public Property ProjectsToImport As List(Of CLS_ProjectInfo)
        ''' <summary>
        ''' Columns INICPW and PROJECT_KEY, one row per user row read from any project.
        ''' </summary>
        Public Property RelationsUserProjects As DataTable
    End Class


    ''' <summary>
    ''' Gives a user a permission row for every imported project they appeared in and copies the
    ''' corporate user into each reachable project database. Permissions are read, extended in
    ''' memory and saved as one list, and any exception is written to the console and swallowed so
    ''' the user insert that preceded it stands.
    ''' </summary>
    Private Shared Sub SaveUserProjectPermissions(User As PROCNASA.Classes.CLS_USUARIO, dtRelationUserProjects As DataTable, listprojects As List(Of CLS_ProjectImporter.CLS_ProjectInfo))
        Try
            Dim proBal As New CLS_ProjectPermit_BAL

            If User IsNot Nothing Then

                ' Existing permissions are loaded first so projects the user already has are not
                ' added twice.
                Dim lstPermissions As List(Of CoreFoundation.CORP.EntityObjects.CLS_ProjectPermission_Info) = proBal.GetProjectPermissions(User.Iniciales)

                'Los agrego en la lista de proyectos
                Dim resRelation() = dtRelationUserProjects.Select($"INICPW = '{User.Iniciales}'")

                If resRelation IsNot Nothing AndAlso resRelation.Length > 0 Then

                    For Each rowRelation As DataRow In resRelation

                        ' Relation rows for projects outside the import set are ignored.
                        Dim thisListProject = listprojects.Find(Function(p) p.ProjectKey = rowRelation("PROJECT_KEY").ToString)

                        If thisListProject IsNot Nothing Then

                            Dim csProj As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
                            Dim Key As String = thisListProject.ProjectKey

                            With thisListProject
                                ' Replication happens only when the project database answers; the
                                ' user is read back from corp by initials, which is why this runs
                                ' after the corporate insert succeeds.
                                If CLS_Proyecto_BAL.VerifyConnection(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase) Then
                                    Dim UsuarioBD As PROCNASA.Classes.CLS_USUARIO = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(User.Iniciales)
                                    Dim ConnString As String = SqlHelper.BuildSQLConnectionString(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                                    If UsuarioBD IsNot Nothing Then
                                        CLS_ProjectPermit_BAL.ReplicateUser(UsuarioBD, ConnString)
                                    End If
                                End If
                            End With

                            'Lo obtenemos solo en el foreach sin el where para verificar si 
                            'ya existe en las relaciones, en lugar de evaluar una estructura de datos,
                            'evaluamos un objeto de lista ya existente [lstPermissions] así evitamos
                            'hacer 2 arreglos de la misma info.
                            Dim CorpProyectoPermit = lstPermissions.Find(Function(perm) perm.ProjectKey = Key)

                            ' A permission is added only when none exists for this ProjectKey; new
                            ' ones copy the user's Nivel and are marked permitted and replicated.
                            If CorpProyectoPermit Is Nothing Then
                                'Agregamos la relación.
                                lstPermissions.Add(New CoreFoundation.CORP.EntityObjects.CLS_ProjectPermission_Info With {
                                        .Nivel = User.Nivel,
                                        .Permit = True,
                                        .Replicated = True,
                                        .ProjectKey = Key
                                    })
                            End If
                        End If
                    Next
                End If

                'Guardando dirtamente en corp
                proBal.SaveProjectPermissions(User.Iniciales, lstPermissions)
            End If
        Catch ex As Exception
            ' Failures here never reach the callback; they only appear on the console.
            Console.WriteLine($"SavePermisivoProyecto: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the downloaded rows to corp project by project in a fixed order: project record,
    ''' groups, puestos, users with their groups, puesto and permissions, then products.
    ''' ExistsInCorp is set on each inserted row so later projects and the user pass treat it as
    ''' present. The projects share one Try, so an exception stops the remaining projects and posts
    ''' ERROR.
    ''' </summary>
    Public Sub ImportProjects(Importer As CLS_Import_Info)
        Try
            PostCallbackString(Callback, "SHOWLOADING", "Importación iniciada...")
            If Importer.ProjectsToImport IsNot Nothing AndAlso Importer.ProjectsToImport.Count > 0 Then

                For Each project As CLS_ProjectInfo In Importer.ProjectsToImport

                    ' Projects that failed the download keep HasAccess False and are skipped
                    ' without any event.
                    If project.HasAccess Then
                        PostCallbackString(Callback, "PROCESS", $"Importando proyecto {project.ConfigurationName}")

                        'Projectos
                        Dim projectBal As New CLS_Proyecto_BAL
                        ' The project record is saved to corp and through SaveProjectsWS before
                        ' its contents are imported.
                        projectBal.Save(project, PROCNASA.[GLOBAL].CONFIG_CORP.LicenseSerial)
                        projectBal.SaveProjectsWS(project)

                        'Grupos
                        Dim dtGrupos As DataTable = Importer.dsDATA.Tables($"GPO_{project.ProjectKey}")
                        If dtGrupos IsNot Nothing AndAlso dtGrupos.Rows.Count > 0 Then
                            For Each rowGpo As DataRow In dtGrupos.Rows
                                ' Only rows still importable and not in corp are inserted, so
                                ' conflicting groups unmarked during download are left for the
                                ' user pass to resolve by name.
                                If CBool(rowGpo("ReadyToImport")) And Not rowGpo("ExistsInCorp") Then
                                    Dim grupo As PROCNASA.Classes.CLS_GROUP = PROCNASA.Classes.CLS_GROUP.GetEntityObject(rowGpo)
                                    CLS_Grupo_BAL.Insert(grupo)
                                    rowGpo("ExistsInCorp") = True
                                End If

                            Next
                        End If

                        'Puestos
                        Dim dtPuestos As DataTable = Importer.dsDATA.Tables($"PTO_{project.ProjectKey}")
                        If dtPuestos IsNot Nothing AndAlso dtPuestos.Rows.Count > 0 Then
                            For Each rowPuesto As DataRow In dtPuestos.Rows
                                ' Same rule as groups; marking ExistsInCorp lets users in this and
                                ' later projects resolve to the inserted puesto.
                                If CBool(rowPuesto("ReadyToImport")) And Not CBool(rowPuesto("ExistsInCorp")) Then
                                    Dim puesto As PROCNASA.Classes.CLS_PUESTO = PROCNASA.Classes.CLS_PUESTO.GetEntityObject(rowPuesto)
                                    CLS_Puesto_BAL.Insert(puesto)
                                    rowPuesto("ExistsInCorp") = True
                                End If

                            Next
                        End If

                        Dim dtUsers As DataTable = Importer.dsDATA.Tables($"USR_{project.ProjectKey}")
                        Dim dtRGP As DataTable = Importer.dsDATA.Tables($"RGP_{project.ProjectKey}")

                        'Usuarios
                        For Each rowUsuario As DataRow In dtUsers.Rows
                            If CBool(rowUsuario("ReadyToImport")) AndAlso
                                Not CBool(rowUsuario("ExistsInCorp")) Then

                                Dim Usuario As PROCNASA.Classes.CLS_USUARIO = CLS_Usuario_BAL.GetEntityWithoutResolutive(rowUsuario)

                                ' The user's group links are found in this project's relation
                                ' table by its ID.
                                Dim drRGP() As DataRow = dtRGP.Select($"USER_ID = {rowUsuario("ID")}")

                                Dim CorpGroupsNames As New List(Of String)
                                For Each d As DataRow In drRGP
                                    ' Group IDs are local to each project, so they are resolved
                                    ' against this project's GPO_ table only.
                                    Dim drGpos() As DataRow = dtGrupos.Select($"ID = {d("GROUP_ID")}")
                                    If drGpos IsNot Nothing AndAlso drGpos.Length > 0 Then
                                        If CBool(drGpos(0)("ExistsInCorp")) Then
                                            CorpGroupsNames.Add(CType(drGpos(0)("GROUP_NAME"), String))
                                        Else
                                            ' For a group not yet in corp, every group table is
                                            ' searched for a same-named row still marked ready, so
                                            ' a row unmarked here can be satisfied by another
                                            ' project's copy, which is inserted on the spot.
                                            For Each ot As String In Importer.GroupsTableNameList
                                                Dim drOT() As DataRow = Importer.dsDATA.Tables(ot).Select($"GROUP_NAME = '{drGpos(0)("GROUP_NAME").ToString.Replace("'", "''")}' AND ReadyToImport = 1")
                                                If drOT IsNot Nothing AndAlso drOT.Length > 0 Then
                                                    If Not drOT(0)("ExistsInCorp") AndAlso CBool(drOT(0)("ReadyToImport")) Then
                                                        'El Usuario al importarlo, ya habia sido importado en otro proyecto
                                                        'ENTONCES YA PUEDE RELACIONAR con los grupos.

                                                        Dim GpoItem As PROCNASA.Classes.CLS_GROUP = PROCNASA.Classes.CLS_GROUP.GetEntityObject(drOT(0))
                                                        ' Insert returning more than zero is treated as
                                                        ' success; only then is the row marked and the name
                                                        ' linked to the user.
                                                        If CLS_Grupo_BAL.Insert(GpoItem) > 0 Then
                                                            drOT(0)("ExistsInCorp") = True
                                                            CorpGroupsNames.Add(CType(drOT(0)("GROUP_NAME"), String))
                                                        End If

                                                    Else

                                                        If CBool(drOT(0)("ExistsInCorp")) Then
                                                            CorpGroupsNames.Add(CType(drOT(0)("GROUP_NAME"), String))
                                                        Else
                                                            'Buscar asignar un grupo default
                                                            CorpGroupsNames.Add("Grupo Default")
                                                        End If

                                                    End If

                                                End If
                                            Next
                                        End If
                                    End If
                                Next

                                ' The user is linked by group name, since corporate groups are
                                ' keyed by GROUP_NAME.
                                Usuario.GroupsNames = CorpGroupsNames

                                'Puesto
                                Dim drPT() As DataRow = If(IsDBNull(rowUsuario("PUESTO")), New DataRow() {}, dtPuestos.Select($"ID = {rowUsuario("PUESTO")}"))
                                If drPT IsNot Nothing AndAlso drPT.Length > 0 Then
                                    If CBool(drPT(0)("ExistsInCorp")) Then
                                        Usuario.ClavePuesto = CType(drPT(0)("CVEPUESS"), String)
                                    Else
                                        ' Mirrors the group resolution: any ready same-key puesto
                                        ' row in any project is inserted and used, and SIST is the
                                        ' fallback key.
                                        For Each ot As String In Importer.PuestosTableNameList
                                            Dim drOT() As DataRow = Importer.dsDATA.Tables(ot).Select($"CVEPUESS = '{drPT(0)("CVEPUESS").ToString.Replace("'", "''")}' AND ReadyToImport = 1")
                                            If drOT IsNot Nothing AndAlso drOT.Length > 0 Then
                                                If Not drOT(0)("ExistsInCorp") AndAlso CBool(drOT(0)("ReadyToImport")) Then
                                                    Dim PuestoItem As PROCNASA.Classes.CLS_PUESTO = PROCNASA.Classes.CLS_PUESTO.GetEntityObject(drOT(0))
                                                    If CLS_Puesto_BAL.Insert(PuestoItem) > 0 Then
                                                        drOT(0)("ExistsInCorp") = True
                                                        Usuario.ClavePuesto = CType(drOT(0)("CVEPUESS"), String)
                                                    End If
                                                Else
                                                    If CBool(drOT(0)("ExistsInCorp")) Then
                                                        Usuario.ClavePuesto = CType(drOT(0)("CVEPUESS"), String)
                                                    Else
                                                        'Buscar asignar un Puesto default
                                                        Usuario.ClavePuesto = "SIST"
                                                    End If
                                                End If
                                            End If
                                        Next

                                    End If
                                End If

                                ' Permissions are saved only for users that were actually
                                ' inserted, and the row is marked so a later project's copy is
                                ' skipped.
                                If CLS_Usuario_BAL.Insert(Usuario) > 0 Then
                                    rowUsuario("ExistsInCorp") = True
                                    SaveUserProjectPermissions(Usuario, Importer.RelationsUserProjects, Importer.ProjectsToImport)
                                End If

                            End If
                        Next

                        'Products
                        Dim dtProducts As DataTable = Importer.dsDATA.Tables($"PDO_{project.ProjectKey}")
                        If dtProducts IsNot Nothing AndAlso dtProducts.Rows.Count > 0 Then

                            Dim ProductBal As New CLS_Producto_BAL

                            For Each rowProduct As DataRow In dtProducts.Rows
                                If CBool(rowProduct("ReadyToImport")) Then
                                    ' ReadyToImport is never cleared for product rows in this
                                    ' class, so every product row of the project is saved by name.
                                    ProductBal.SaveByName(ProductBal.GetEntityObject(rowProduct), project.Id, project.ProjectKey)
                                End If
                            Next

                        End If

                        'TerminandoImportacion
                        PostCallbackObject("PROCESS", New Status() With {
                                           .ProjectId = project.Id,
                                           .Status = 1,
                                           .MessageStatus = "IMPORTACIÓN COMPLETA"})
                    End If


                Next
            End If

            ' Unlike the other steps, FINISHED here carries the CLS_Import_Info, whose tables now
            ' show which rows reached corp.
            PostCallbackObject("FINISHED", Importer)
        Catch ex As Exception
            PostCallbackString(Callback, "ERROR", ex.Message)
        Finally
            PostCallbackString(Callback, "HIDELOADING", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The service's project entity plus the UI and import state used only by this importer.
    ''' </summary>
    Public Class CLS_ProjectInfo
        Inherits CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
        Public Property IsSelected As Boolean
        Public Property HasAccess As Boolean
        Public Property ImportEstatus As Integer
        Public Property Message As String
        Public Property IsSharedDB As Boolean

        ''' <summary>
        ''' Copies every writable public property of the source's runtime type onto a new instance
        ''' by reflection, so base-class data survives while the added fields start at their
        ''' defaults.
        ''' </summary>
        Public Shared Function Convert(SourceObject As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) As CLS_ProjectInfo
            Try
                If SourceObject Is Nothing Then Throw New Exception("No recibí una instancia del objeto.")

                Dim target As New CLS_ProjectInfo

                ' The runtime type is used, so properties declared on the source's actual class
                ' are read, not only those of the declared parameter type.
                Dim infoType As Type = SourceObject.GetType()

                Dim propsources As PropertyInfo() = infoType.GetProperties()

                If propsources IsNot Nothing AndAlso propsources.Length > 0 Then
                    For i As Integer = 0 To propsources.Length - 1
                        Dim item As PropertyInfo = propsources(i)
                        ' Read-only properties are skipped, since SetValue on them would throw.
                        If item.CanWrite Then
                            item.SetValue(target, item.GetValue(SourceObject, Nothing), Nothing)
                        End If
                    Next
                End If

                Return target
            Catch ex As Exception
                Dim Msg As String = $"Convert: {ex.Message}"
                Console.WriteLine(Msg)
                ' Logs to the console and rethrows with a "Convert:" prefix; the original
                ' exception object is not kept.
                Throw New Exception(Msg)
            End Try
        End Function

        ''' <summary>
        ''' Converts item by item; any failure aborts the whole list and is rethrown prefixed, e.g.
        ''' "ConvertList: Convert: ...".
        ''' </summary>
        Public Shared Function ConvertList(ListProjects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)) As List(Of CLS_ProjectInfo)
            Try
                If ListProjects Is Nothing Then Throw New Exception("No recibí una lista valida.")
                Dim result As New List(Of CLS_ProjectInfo)
                For Each item As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo In ListProjects
                    result.Add(Convert(item))
                Next
                Return result

            Catch ex As Exception
                Throw New Exception($"ConvertList: {ex.Message}")
            End Try
        End Function

    End Class

End Class

End Namespace
