' Loads project, user, group, position and product data for a corporate licence and streams it to
' a caller through the Callback property, which must be assigned before any public method runs.
' Each public Get* routine brackets its work with SHOWLOADING and HIDELOADING events, reports
' steps as PROGRESS events, sends rows as DATA events through the PostData overloads, and turns
' any uncaught exception into one ERROR event. GetProyectosMigrados compares each locally
' deserialized project with the central tables: it tests the project's servers with CheckDataBase,
' reads the project's own users, groups, positions and products, and marks each row MIGRADO when
' the central table holds a matching key. GetDataSetProjects and the GetDataTable* factories build
' empty schemas whose table and column names match those posted.
Imports System.Data.SqlClient
Imports System.Text
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.General
Imports LORVAVEX.PROCNASA.Funciones
Imports System.IO

Namespace BusinessLayer
Public Class CLS_Corporate_BAL

    ''' <summary>
    ''' Both helpers are created with the instance and reused by every call, so the central project
    ''' and product tables are read through the same objects across methods.
    ''' </summary>
    Private ProyectoBal As New CLS_Proyecto_BAL()
    Private ProductoBal As New CLS_Producto_BAL()

    ''' <summary>
    ''' Every event leaves through this object; a Nothing value makes the first FireEvent inside
    ''' each public method fail, and the Catch block fails on it too.
    ''' </summary>
    Public Property Callback As CLS_BackgroundCallBack

    ''' <summary>
    ''' Runs in two phases: first the five central tables are read and posted, then each project is
    ''' checked against them. A failure in the first phase ends the whole run with an ERROR event,
    ''' while a failure for one project in the second phase is reported with PROGRESSERROR and the
    ''' loop moves on.
    ''' </summary>
    Public Sub GetProyectosMigrados()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            Dim msg As String = String.Format("{0}", "Cargando información de dbMINETRA")

            PostProgress(msg, "Espere un momento...", 0)

            Dim oProject As New CLS_Project()
            ' Read before any central table so the project list is known up front; a Nothing or
            ' empty list skips the second phase and goes straight to the final progress step.
            Dim listProjects As List(Of CLS_ProjectInfo) = oProject.DeserializeProjects()

            PostProgress(msg, "Cargando proyectos", 16)

            ' Kept in dtProjects because the per-project PostData call later looks up each
            ' project's id in this table to decide whether it is migrated.
            Dim dtProjects As DataTable = ProyectoBal.GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)

            ' The five-argument PostData overload posts the table row by row; with ProjectInfo
            ' Nothing and False it only adds the control columns and sets MIGRADO to False on each
            ' row.
            PostData("dbcProyectos", Nothing, dtProjects, Nothing, False)

            PostProgress(msg, "Cargando usuarios", 32)

            ' dtUsers, dtGroups, dtPuestos and dtProducts stay alive for the loop below, where
            ' they are the reference tables that each project's rows are matched against.
            Dim dtUsers As DataTable = CLS_USUARIO.GetAllUsuarioDbMinetra([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            PostData("dbcUsuarios", Nothing, dtUsers, Nothing, False)

            PostProgress(msg, "Cargando grupos", 48)

            Dim dtGroups As DataTable = CLS_GROUP.GetAllGroups([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            PostData("dbcGrupos", Nothing, dtGroups, Nothing, False)

            PostProgress(msg, "Cargando puestos", 64)

            Dim dtPuestos As DataTable = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            PostData("dbcPuestos", Nothing, dtPuestos, Nothing, False)

            PostProgress(msg, "Cargando puestos", 80)

            ' GetDbcProducts renames the product columns so that the ProjectId and PROGRAMCODE
            ' lookup made for "Productos" in PostData finds them.
            Dim dtProducts As DataTable = GetDbcProducts()

            PostData("dbcProductos", Nothing, dtProducts, Nothing, False)

            PostProgress(msg, "Espere un momento...", 100)

            ' Blocks the calling thread for one second before the per-project pass starts.
            Threading.Thread.Sleep(1000)

            Dim sbInaccesibleProjects As New StringBuilder()
            Dim arrInaccesibleProjects As String() = Nothing

            ' The file is looked up relative to the process working directory; each line is
            ' compared as text with a project id.
            If File.Exists("InaccesibleProjects.txt") Then
                arrInaccesibleProjects = File.ReadLines("InaccesibleProjects.txt").ToArray()
            End If

            If Not listProjects Is Nothing Then
                If listProjects.Count > 0 Then
                    ' Each project advances the bar by an equal share, e.g. 4 projects give 25, so
                    ' the values sent are 0, 25, 50 and 75. The Double is rounded when passed to
                    ' the Integer parameter of PostProgress.
                    Dim stepProgress As Double = 100 / Math.Max(1, listProjects.Count)
                    Dim valorProgreso As Double = 0

                    'BAL PARA RECUPERAR INFORMACION DE CADA PROYECTO
                    'PARA CADA PROYECTO HACEMOS
                    For Each ProjectInfo As CLS_ProjectInfo In listProjects
                        Try
                            Dim pInfo As CLS_ProjectInfo = ProjectInfo
                            Dim msgPrc As String = String.Format("Procesando ""{0}""", StringLimit(ProjectInfo.ConfigurationName, 50, "..."))
                            PostProgress(msgPrc, "Espere un momento...", valorProgreso)

                            'POST INFORMACION DEL PROYECTO
                            Dim ProyectoMigrado As Boolean = PostData(ProjectInfo, dtProjects)

                            If Not arrInaccesibleProjects Is Nothing Then
                                ' A listed id skips every connection test and read for that
                                ' project; the thrown message reaches the caller through PostError
                                ' in the Catch below.
                                If arrInaccesibleProjects.Contains(CStr(ProjectInfo.Id)) Then
                                    Throw New Exception("Base de datos inaccesible.")
                                End If
                            End If

                            PostProgress(msgPrc, "Verificando conexión con la base de datos.", valorProgreso)

                            ' Both connection strings are built once and reused for all reads of
                            ' this project: the password database supplies users, groups and
                            ' positions, and the book database supplies products.
                            Dim passwordConnectionString As String = SqlHelper.BuildSQLConnectionString(pInfo.PasswordServer, pInfo.PasswordUser, pInfo.PasswordPassword, pInfo.PasswordDatabase)
                            Dim bookConnectionString As String = SqlHelper.BuildSQLConnectionString(pInfo.EbookServer, pInfo.EbookUser, pInfo.EbookPassword, pInfo.EbookDatabase)

                            ' Both servers are tested before any read, so an unreachable server or
                            ' a missing database is reported with the CheckDataBase message
                            ' instead of a failure inside a data read.
                            CheckDataBase(pInfo.PasswordServer, pInfo.PasswordUser, pInfo.PasswordPassword, pInfo.PasswordDatabase)
                            CheckDataBase(pInfo.EbookServer, pInfo.EbookUser, pInfo.EbookPassword, pInfo.EbookDatabase)

                            PostProgress(msgPrc, "Cargando usuarios", valorProgreso)
                            'GET USUARIOS
                            Dim dtUser As DataTable = CLS_USUARIO.GetAllUsuario_(passwordConnectionString)

                            'POST USUARIOS
                            Dim UsersMigrate As Boolean = PostData("Usuarios", ProjectInfo, dtUser, dtUsers, ProyectoMigrado)

                            PostProgress(msgPrc, "Cargando grupos", valorProgreso)
                            'GET GRUPOS
                            Dim dtGroup As DataTable = CLS_GROUP.GetAllGroups(passwordConnectionString)

                            'POST GRUPOS
                            Dim GroupsMigrate As Boolean = PostData("Grupos", ProjectInfo, dtGroup, dtGroups, ProyectoMigrado)

                            PostProgress(msgPrc, "Cargando puestos", valorProgreso)
                            'GET PUESTOS
                            Dim dtPuesto As DataTable = CLS_PUESTO.GetAllPuestos(passwordConnectionString)

                            'POST PUESTOS
                            Dim PuestosMigrate As Boolean = PostData("Puestos", ProjectInfo, dtPuesto, dtPuestos, ProyectoMigrado)

                            Dim dtProductos As DataTable = GetProducts(bookConnectionString)
                            Dim ProductosMigrate As Boolean = PostData("Productos", ProjectInfo, dtProductos, dtProducts, ProyectoMigrado)

                            ' MigracionCompleta is only ever posted as True here; a project
                            ' missing any of the five parts gets no MigracionCompleta event from
                            ' this method.
                            If ProyectoMigrado AndAlso UsersMigrate AndAlso GroupsMigrate AndAlso PuestosMigrate AndAlso ProductosMigrate Then
                                PostMigrationStatus("MigracionCompleta", pInfo.Id, True)
                            End If
                        Catch ex As Exception
                            ' Reports the failure against the project id and lets the loop
                            ' continue with the next project.
                            PostError(ProjectInfo.Id, ex.Message)
                            sbInaccesibleProjects.AppendLine(CStr(ProjectInfo.Id))
                            Console.WriteLine(ex.Message)
                        Finally
                            ' Runs on success and failure alike, so the progress of later projects
                            ' is not shifted by a failed one.
                            valorProgreso += stepProgress
                        End Try
                    Next
                End If
            End If
            PostProgress("Carga finalizada", String.Empty, 100)

            Threading.Thread.Sleep(1000)
        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetProyectosMigrados: {ex.Message}"})
        Finally
            ' In Finally so the caller always receives HIDELOADING, even after an ERROR event.
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central projects with their server and database names decrypted, then posts one
    ''' user row per project permission.
    ''' </summary>
    Public Sub GetProyectos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            PostProgress("Cargando proyectos.", "Espere un momento...", -1)

            Dim dtProyectos As DataTable = ProyectoBal.GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)
            dtProyectos.TableName = "dbcProyectos"

            If Not dtProyectos Is Nothing Then
                If dtProyectos.Rows.Count > 0 Then
                    For Each row As DataRow In dtProyectos.Rows
                        Try
                            ' All six decryptions share one Try, so a failure on one column leaves
                            ' that column and the ones after it in the row as stored, and the loop
                            ' goes on to the next row.
                            row("EBOOKSERVER") = Components.CLS_AES.Decrypt(row("EBOOKSERVER").ToString())
                            row("CONFIGSERVER") = Components.CLS_AES.Decrypt(row("CONFIGSERVER").ToString())
                            row("PASSWORDSERVER") = Components.CLS_AES.Decrypt(row("PASSWORDSERVER").ToString())
                            row("EBOOKDATABASE") = Components.CLS_AES.Decrypt(row("EBOOKDATABASE").ToString())
                            row("CONFIGDATABASE") = Components.CLS_AES.Decrypt(row("CONFIGDATABASE").ToString())
                            row("PASSWORDDATABASE") = Components.CLS_AES.Decrypt(row("PASSWORDDATABASE").ToString())
                        Catch ex As Exception

                        End Try
                    Next
                End If
            End If

            PostData("dbcProyectos", Nothing, dtProyectos, Nothing, False)

            PostProgress("Cargando usuarios.", "Espere un momento...", -1)

            'RECUPERA DE LA BAL VISTA
            Dim dtUsuarios As DataTable = CLS_Usuario_BAL.GetUsersByProjectPermissions()
            dtUsuarios.TableName = "dbcUsuarios"
            ' Renamed so the posted column matches the ID column of the dbcUsuarios schema.
            dtUsuarios.Columns("CVE_ENC").ColumnName = "ID"
            dtUsuarios.Columns.Add("PROJECTKEY")

            PostProgress("Cargando permisos por proyectos", "Espere un momento...", -1)

            'RECUPERA LOS PERMISOS POR USUARIOS
            Dim pMappingBal As New CLS_ProjectPermit_BAL()
            Dim dtPermisos As DataTable = pMappingBal.GetResolutiveProjectPermissions()

            ' Clone copies the schema, including the renamed ID and the added PROJECTKEY column,
            ' but no rows.
            Dim dtUsuariosAll As DataTable = dtUsuarios.Clone()

            'ENLAZA PROYECTOS CON USUARIOS CONFORME EL PERMISO
            If Not dtPermisos Is Nothing AndAlso Not dtUsuarios Is Nothing Then
                For Each row As DataRow In dtPermisos.Rows
                    ' Single quotes in the initials are doubled so the filter stays a valid
                    ' literal, e.g. O'B becomes 'O''B'.
                    Dim rowUsers() As DataRow = dtUsuarios.Select($"INICPW = '{row("INICIALES").ToString().Replace("'", "''")}'")

                    If Not rowUsers Is Nothing AndAlso rowUsers.Length > 0 Then
                        For Each rowUser As DataRow In rowUsers
                            ' ImportRow copies the row as it is at that moment, so a user whose
                            ' initials appear in permissions for projects A and B yields two rows,
                            ' one with key A and one with key B; the source row ends up holding
                            ' the last key written.
                            rowUser("PROJECTKEY") = row("PROJECTKEY")
                            dtUsuariosAll.ImportRow(rowUser)
                        Next
                    End If
                Next
            End If

            PostData("dbcUsuarios", Nothing, dtUsuariosAll, Nothing, False)

            PostProgress("Carga finalizada", String.Empty, -1)
        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetProyectos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central products enriched with a project display name and a licence status,
    ''' dropping products whose project is not in the licence's project table.
    ''' </summary>
    Public Sub GetProductos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            PostProgress("Cargando productos.", "Espere un momento...", -1)

            Dim dtProductos As DataTable = GetDbcProducts()

            If Not dtProductos Is Nothing Then
                If dtProductos.Rows.Count > 0 Then
                    ' Both columns are added only when missing, because the table returned by
                    ' GetDbcProducts may or may not already have them.
                    If Not dtProductos.Columns.Contains("PROJECTFULLNAME") Then
                        Dim dcProjectFullName As New DataColumn("PROJECTFULLNAME", GetType(String))
                        dtProductos.Columns.Add(dcProjectFullName)
                    End If

                    If Not dtProductos.Columns.Contains("LICENSESTATUS") Then
                        Dim dcLicenseStatus As New DataColumn("LICENSESTATUS", GetType(Integer))
                        dtProductos.Columns.Add(dcLicenseStatus)
                    End If

                    ' Rows are collected here and removed after the loop, since removing rows from
                    ' a table while enumerating its Rows would break the For Each.
                    Dim itemsToRemove As New List(Of DataRow)

                    Dim dtProjects As DataTable = ProyectoBal.GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)

                    For Each rowproduct As DataRow In dtProductos.Rows
                        Dim rowsProject() As DataRow
                        If Not dtProjects Is Nothing Then
                            rowsProject = dtProjects.Select($"PROJECTID = {rowproduct("ProjectId")}")
                        Else
                            rowsProject = Nothing
                        End If

                        If Not rowsProject Is Nothing AndAlso rowsProject.Length > 0 Then
                            rowproduct("PROJECTFULLNAME") = $"{rowsProject(0)("PROJECTID").ToString()} - {rowsProject(0)("PROJECTNAME").ToString()}"
                        End If

                        ' Checked after the lookup above, so a product whose column already held a
                        ' name is kept even when no project row matched.
                        If String.IsNullOrWhiteSpace(rowproduct("PROJECTFULLNAME").ToString()) Then
                            itemsToRemove.Add(rowproduct)
                        End If

                        ' An empty licence is shown as DEMO.
                        If String.IsNullOrWhiteSpace(rowproduct("PRODUCTLICENSE").ToString()) Then
                            rowproduct("ProductLicense") = "DEMO"
                        End If

                        ' Products without an expiration date keep this DESCONOCIDO status.
                        rowproduct("LICENSESTATUS") = Enumeradores.eEstatusLicencia.DESCONOCIDO

                        If Not IsDBNull(rowproduct("EXPIRATIONDATE")) Then
                            Dim dtExpiration As Date = Convert.ToDateTime(rowproduct("EXPIRATIONDATE"))

                            ' With a 15-day window: a date in the past gives EXPIRADO, a date 10
                            ' days ahead gives CERCA_DE_EXPIRAR, and a date 20 days ahead gives
                            ' VIGENTE.
                            If dtExpiration < Now Then
                                rowproduct("LICENSESTATUS") = Enumeradores.eEstatusLicencia.EXPIRADO
                            ElseIf dtExpiration.AddDays(-15) <= Now Then
                                rowproduct("LICENSESTATUS") = Enumeradores.eEstatusLicencia.CERCA_DE_EXPIRAR
                            Else
                                rowproduct("LICENSESTATUS") = Enumeradores.eEstatusLicencia.VIGENTE
                            End If
                        End If
                    Next

                    For Each item As DataRow In itemsToRemove
                        Try
                            ' Failures when removing a row are ignored, so the remaining rows are
                            ' still removed.
                            dtProductos.Rows.Remove(item)
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If

            PostData("dbcProductos", Nothing, dtProductos, Nothing, False)

            PostProgress("Carga finalizada", String.Empty, -1)
        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetProductos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central users with their position description, then the groups with their related
    ''' data.
    ''' </summary>
    Public Sub GetUsuarios()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            PostProgress("Cargando usuarios.", "Espere un momento...", -1)

            Dim dtUsuarios As DataTable = CLS_USUARIO.GetAllUsuarioDbMinetra([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtUsuarios.TableName = "dbcUsuarios"
            dtUsuarios.Columns("CVE_ENC").ColumnName = "ID"
            dtUsuarios.Columns("CVEPUESS").ColumnName = "CVEPUESS"
            dtUsuarios.Columns.Add("DESPUESS", GetType(String))

            PostProgress("Cargando puestos.", "Espere un momento...", -1)

            Dim dtPuestos As DataTable = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            If Not dtPuestos Is Nothing Then
                If dtPuestos.Rows.Count > 0 Then
                    ' For each user the first position with the same CVEPUESS supplies DESPUESS;
                    ' users without a match keep a null description.
                    For Each rowUsuario As DataRow In dtUsuarios.Rows
                        Dim rowPuestos() As DataRow = dtPuestos.Select($"CVEPUESS = '{rowUsuario("CVEPUESS").ToString().Replace("'", "''")}'")

                        If Not rowPuestos Is Nothing AndAlso rowPuestos.Length > 0 Then
                            rowUsuario("DESPUESS") = rowPuestos(0)("DESPUESS").ToString()
                        End If
                    Next
                End If
            End If

            PostData("dbcUsuarios", Nothing, dtUsuarios, Nothing, False)

            PostProgress("Cargando grupos.", "Espere un momento...", -1)

            ' The group key column is renamed to ID so the posted rows match the ID column of the
            ' dbcGrupos schema.
            Dim dtGroupsRelated As DataTable = CLS_Grupo_BAL.GetGroupsRelated([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtGroupsRelated.TableName = "dbcGrupos"
            dtGroupsRelated.Columns("GROUP_ID").ColumnName = "ID"

            PostData("dbcGrupos", Nothing, dtGroupsRelated, Nothing, False)

            PostProgress("Carga finalizada", String.Empty, -1)
        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetUsuarios: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central groups, then the group-related users with their position description in a
    ''' PUESTO column, filled from the first position whose CVEPUESS matches.
    ''' </summary>
    Public Sub GetGrupos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            PostProgress("Cargando grupos.", "Espere un momento...", -1)

            Dim dtGroups As DataTable = CLS_GROUP.GetAllGroups([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtGroups.TableName = "dbcGrupos"
            dtGroups.Columns("CVE_ENC").ColumnName = "ID"

            PostData("dbcGrupos", Nothing, dtGroups, Nothing, False)

            PostProgress("Cargando usuarios.", "Espere un momento...", -1)

            Dim dtUsers As DataTable = CLS_Usuario_BAL.GetUsuarioGroupRelated([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtUsers.TableName = "dbcUsuarios"
            dtUsers.Columns("CVEPUESS").ColumnName = "CVEPUESS"
            dtUsers.Columns.Add("PUESTO", GetType(String))

            PostProgress("Cargando puestos.", "Espere un momento...", -1)

            Dim dtPuestos As DataTable = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            If Not dtPuestos Is Nothing Then
                If dtPuestos.Rows.Count > 0 Then
                    For Each rowUser As DataRow In dtUsers.Rows
                        Dim rowPuesto() As DataRow = dtPuestos.Select($"CVEPUESS = '{rowUser("CVEPUESS").ToString().Replace("'", "''")}'")

                        If Not rowPuesto Is Nothing AndAlso rowPuesto.Length > 0 Then
                            rowUser("PUESTO") = rowPuesto(0)("DESPUESS").ToString()
                        End If
                    Next
                End If
            End If

            PostData("dbcUsuarios", Nothing, dtUsers, Nothing, False)

            PostProgress("Carga finalizada", String.Empty, -1)
        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetGrupos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central positions and users with their key column renamed to ID.
    ''' </summary>
    Public Sub GetPuestos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            PostProgress("Cargando puestos.", "Espere un momento...", -1)

            Dim dtPuestos As DataTable = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtPuestos.Columns("CVE_ENC").ColumnName = "ID"
            dtPuestos.TableName = "dbcPuestos"

            PostData("dbcPuestos", Nothing, dtPuestos, Nothing, False)

            PostProgress("Cargando usuarios.", "Espere un momento...", -1)

            Dim dtUsers As DataTable = CLS_USUARIO.GetAllUsuarioDbMinetra([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtUsers.TableName = "dbcUsuarios"
            dtUsers.Columns("CVE_ENC").ColumnName = "ID"

            PostData("dbcUsuarios", Nothing, dtUsers, Nothing, False)

            PostProgress("Carga finalizada", String.Empty, -1)
        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetPuestos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub


    ''' <summary>
    ''' Returns an empty, schema-only data set: five detail tables linked to Proyectos by ProjectId,
    ''' plus five dbc* tables shaped like the central data.
    ''' </summary>
    Public Function GetDataSetProjects() As DataSet
        Dim dsProjects As New DataSet("LicenseProjects")

        ' Each factory call creates a new DataTable, which is needed because a table can belong to
        ' only one DataSet and the names here must be unique; for example Proyectos and
        ' dbcProyectos are two separate instances built from the same schema.
        Dim dtProyectos As DataTable = GetDataTableProyectos()
        Dim dtUsuarios As DataTable = GetDataTableUsuarios()
        Dim dtGrupos As DataTable = GetDataTableGrupos()
        Dim dtPuestos As DataTable = GetDataTablePuestos()
        Dim dtProductos As DataTable = GetDataTableProductos()

        dsProjects.Tables.Add(dtProyectos)
        dsProjects.Tables.Add(dtUsuarios)
        dsProjects.Tables.Add(dtGrupos)
        dsProjects.Tables.Add(dtPuestos)
        dsProjects.Tables.Add(dtProductos)

        Dim projectIdColumn As DataColumn = dtProyectos.Columns("ProjectId")

        ' Relations.Add with default options also creates a unique constraint on
        ' Proyectos.ProjectId and foreign keys on the child tables, so any child row added later
        ' must carry a ProjectId present in Proyectos, or null.
        dsProjects.Relations.Add("Usuarios", projectIdColumn, dtUsuarios.Columns("ProjectId"))
        dsProjects.Relations.Add("Grupos", projectIdColumn, dtGrupos.Columns("ProjectId"))
        dsProjects.Relations.Add("Puestos", projectIdColumn, dtPuestos.Columns("ProjectId"))
        dsProjects.Relations.Add("Productos", projectIdColumn, dtProductos.Columns("ProjectId"))

        Dim dtDbcProyectos As DataTable = GetDataTableDbcProyectos()
        Dim dtDbcUsuarios As DataTable = GetDataTableDbcUsuarios()
        Dim dtDbcGrupos As DataTable = GetDataTableDbcGrupos()
        Dim dtDbcPuestos As DataTable = GetDataTableDbcPuestos()
        Dim dtDbcProductos As DataTable = GetDataTableDbcProductos()

        dsProjects.Tables.Add(dtDbcProyectos)
        dsProjects.Tables.Add(dtDbcUsuarios)
        dsProjects.Tables.Add(dtDbcGrupos)
        dsProjects.Tables.Add(dtDbcPuestos)
        dsProjects.Tables.Add(dtDbcProductos)

        Return dsProjects
    End Function

    ''' <summary>
    ''' The dbcProyectos schema extended with the message and the per-part completion flags that
    ''' MIGRATIONSTATUS events refer to by column name, e.g. "UsuariosCompletos".
    ''' </summary>
    Private Function GetDataTableProyectos() As DataTable
        Dim dtProyectos As DataTable = GetDataTableDbcProyectos()
        dtProyectos.TableName = "Proyectos"
        dtProyectos.Columns.Add("Message", GetType(String))
        dtProyectos.Columns.Add("MIGRADO", GetType(Boolean))
        dtProyectos.Columns.Add("UsuariosCompletos", GetType(Boolean))
        dtProyectos.Columns.Add("GruposCompletos", GetType(Boolean))
        dtProyectos.Columns.Add("PuestosCompletos", GetType(Boolean))
        dtProyectos.Columns.Add("ProductosCompletos", GetType(Boolean))
        dtProyectos.Columns.Add("MigracionCompleta", GetType(Boolean))
        Return dtProyectos
    End Function

    Private Function GetDataTableProductos() As DataTable
        Dim dtProductos As DataTable = GetDataTableDbcProductos()
        dtProductos.TableName = "Productos"
        dtProductos.Columns.Add("MIGRADO", GetType(Boolean))
        Return dtProductos
    End Function

    Private Function GetDataTableUsuarios() As DataTable
        Dim dtUsuarios As DataTable = GetDataTableDbcUsuarios()
        dtUsuarios.TableName = "Usuarios"
        dtUsuarios.Columns.Add("PROJECTFULLNAME", GetType(String))
        dtUsuarios.Columns.Add("MIGRADO", GetType(Boolean))
        Return dtUsuarios
    End Function

    Private Function GetDataTableGrupos() As DataTable
        Dim dtGrupos As DataTable = GetDataTableDbcGrupos()
        dtGrupos.TableName = "Grupos"
        dtGrupos.Columns.Add("PROJECTFULLNAME", GetType(String))
        dtGrupos.Columns.Add("MIGRADO", GetType(Boolean))
        Return dtGrupos
    End Function

    Private Function GetDataTablePuestos() As DataTable
        Dim dtPuestos As DataTable = GetDataTableDbcPuestos()
        dtPuestos.TableName = "Puestos"
        ' The dbcPuestos schema has no ProjectId, so it is added here before GetDataSetProjects
        ' links this table to Proyectos.
        dtPuestos.Columns.Add("ProjectId", GetType(Integer))
        dtPuestos.Columns.Add("PROJECTFULLNAME", GetType(String))
        dtPuestos.Columns.Add("MIGRADO", GetType(Boolean))
        Return dtPuestos
    End Function

    ''' <summary>
    ''' The Dbc* factories are the column layouts that the posted DATA rows and the data set share.
    ''' </summary>
    Public Function GetDataTableDbcProyectos() As DataTable
        Dim dtDbcProyectos As New DataTable("dbcProyectos")
        dtDbcProyectos.Columns.Add("ProjectId", GetType(Integer))
        dtDbcProyectos.Columns.Add("ProjectKey", GetType(String))
        dtDbcProyectos.Columns.Add("ProjectName", GetType(String))
        dtDbcProyectos.Columns.Add("Exe_Version", GetType(String))
        Return dtDbcProyectos
    End Function

    Public Function GetDataTableDbcProductos() As DataTable
        Dim dtDbcProductos As New DataTable("dbcProductos")
        dtDbcProductos.Columns.Add("ProjectId", GetType(Integer))
        dtDbcProductos.Columns.Add("ID", GetType(Integer))
        dtDbcProductos.Columns.Add("PROJECTFULLNAME", GetType(String))
        dtDbcProductos.Columns.Add("PROGRAMCODE", GetType(String))
        dtDbcProductos.Columns.Add("EXPIRATIONDATE", GetType(Date))
        dtDbcProductos.Columns.Add("VERSION", GetType(String))
        dtDbcProductos.Columns.Add("PRODUCTLICENSE", GetType(String))
        dtDbcProductos.Columns.Add("LICENSESTATUS", GetType(Integer))
        Return dtDbcProductos
    End Function

    Public Function GetDataTableDbcUsuarios() As DataTable
        Dim dtDbcUsuarios As New DataTable("dbcUsuarios")
        dtDbcUsuarios.Columns.Add("ProjectId", GetType(Integer))
        dtDbcUsuarios.Columns.Add("ID", GetType(Integer))
        dtDbcUsuarios.Columns.Add("INICPW", GetType(String))
        dtDbcUsuarios.Columns.Add("NOMBREPW", GetType(String))
        dtDbcUsuarios.Columns.Add("LOGIN", GetType(String))
        dtDbcUsuarios.Columns.Add("EMAIL", GetType(String))
        dtDbcUsuarios.Columns.Add("TELEFONO", GetType(String))
        Return dtDbcUsuarios
    End Function

    Public Function GetDataTableDbcGrupos() As DataTable
        Dim dtDbcGrupos As New DataTable("dbcGrupos")
        dtDbcGrupos.Columns.Add("ProjectId", GetType(Integer))
        dtDbcGrupos.Columns.Add("ID", GetType(Integer))
        dtDbcGrupos.Columns.Add("GROUP_NAME", GetType(String))
        dtDbcGrupos.Columns.Add("GROUP_DESCRIPTION", GetType(String))
        Return dtDbcGrupos
    End Function

    Public Function GetDataTableDbcPuestos() As DataTable
        Dim dtDbcPuestos As New DataTable("dbcPuestos")
        dtDbcPuestos.Columns.Add("ID", GetType(Integer))
        dtDbcPuestos.Columns.Add("CVEPUESS", GetType(String))
        dtDbcPuestos.Columns.Add("DESPUESS", GetType(String))
        Return dtDbcPuestos
    End Function

    ''' <summary>
    ''' Builds the project's summary row in a table created only to supply the Proyectos schema,
    ''' posts that row, and returns whether the project id already exists in the central project
    ''' table.
    ''' </summary>
    Private Function PostData(ProjectInfo As CLS_ProjectInfo, dbcDataSource As DataTable) As Boolean
        Dim DataSource As DataTable = GetDataTableProyectos()
        Dim ProyectoMigrado As Boolean = False

        Try
            Dim rowProject As DataRow = DataSource.NewRow()
            rowProject.BeginEdit()
            rowProject("ProjectId") = ProjectInfo.Id
            rowProject("ProjectName") = ProjectInfo.ConfigurationName
            rowProject("Message") = String.Empty
            rowProject("MIGRADO") = False

            If Not dbcDataSource Is Nothing AndAlso dbcDataSource.Rows.Count > 0 Then
                ' Any row with this id in the central table counts as migrated; an empty or
                ' Nothing central table leaves the result False.
                Dim rowsdbc() As DataRow = dbcDataSource.Select($"ProjectId = {ProjectInfo.Id}")

                ProyectoMigrado = (Not rowsdbc Is Nothing AndAlso rowsdbc.Length > 0)

                rowProject("MIGRADO") = ProyectoMigrado
            End If

            rowProject("UsuariosCompletos") = False
            rowProject("GruposCompletos") = False
            rowProject("PuestosCompletos") = False
            rowProject("ProductosCompletos") = False
            rowProject("MigracionCompleta") = False
            rowProject.EndEdit()

            ' The row is added to its table before it is posted, and the table is disposed
            ' afterwards in Finally.
            DataSource.Rows.Add(rowProject)

            PostData("Proyectos", rowProject)
        Finally
            DataSource.Dispose()
        End Try

        Return ProyectoMigrado
    End Function

    ''' <summary>
    ''' Prepares and posts each row of DataSource under TableName, then, for a migrated project,
    ''' reports whether every row was found in dbcDataSource. A Nothing DataSource posts nothing and
    ''' returns False.
    ''' </summary>
    Private Function PostData(TableName As String, ProjectInfo As CLS_ProjectInfo, DataSource As DataTable, dbcDataSource As DataTable, ProyectoMigrado As Boolean) As Boolean
        'AGREGA UNA COLUMNA DE CONTROL DE PROYECTOID
        If DataSource Is Nothing Then
            Return False
        End If

        ' The three control columns are added to the caller's table in place, so the table passed
        ' in is changed as well as posted.
        If Not DataSource.Columns.Contains("ProjectId") Then
            DataSource.Columns.Add("ProjectId", GetType(Integer))
        End If

        If Not DataSource.Columns.Contains("PROJECTFULLNAME") Then
            DataSource.Columns.Add("PROJECTFULLNAME", GetType(String))
        End If

        If Not DataSource.Columns.Contains("MIGRADO") Then
            DataSource.Columns.Add("MIGRADO", GetType(Boolean))
        End If

        'AGREGA EL ID DEL PROYECTO A LAS ENTIDADES CORRESPONDIENTES
        For Each row As DataRow In DataSource.Rows
            If Not ProjectInfo Is Nothing Then
                row("ProjectId") = ProjectInfo.Id
                row("PROJECTFULLNAME") = $"{ProjectInfo.Id} - {ProjectInfo.ConfigurationName}"
            End If

            ' Reset on each row before the lookup, so rows are never left with an earlier value.
            row("MIGRADO") = False

            If ProyectoMigrado Then
                'VERIFICA SI LOS USUARIOS FUERON MIGRADOS COMPLETAMENTE, AL IGUAL QUE LOS GRUPOS Y PUESTOS
                If Not dbcDataSource Is Nothing Then
                    Dim filter As String = Nothing

                    ' Products match on both project id and program code; users, groups and
                    ' positions match only on their own key, across all projects in the central
                    ' table. "Proyectos" and any other name build no filter, so their rows stay
                    ' False.
                    Select Case TableName
                        Case "Proyectos"
                        Case "Productos"
                            filter = $"ProjectId = {row("ProjectId").ToString()} AND PROGRAMCODE = '{row("PROGRAMCODE").ToString().Replace("'", "''")}'"
                        Case "Usuarios"
                            ' Quotes are doubled for the Select literal, e.g. a login O'Neil
                            ' becomes 'O''Neil'.
                            filter = $"LOGIN = '{row("LOGIN").ToString().Replace("'", "''")}'"
                        Case "Grupos"
                            filter = $"GROUP_NAME = '{row("GROUP_NAME").ToString().Replace("'", "''")}'"
                        Case "Puestos"
                            filter = $"CVEPUESS = '{row("CVEPUESS").ToString().Replace("'", "''")}'"
                    End Select

                    If Not filter Is Nothing Then
                        Dim rowsdbc() As DataRow = dbcDataSource.Select(filter)

                        row("MIGRADO") = (Not rowsdbc Is Nothing AndAlso rowsdbc.Length > 0)
                    End If
                End If
            End If

            ' Each row is sent as its own DATA event rather than the table as a whole.
            PostData(TableName, row)
        Next

        Dim DatosMigrados As Boolean = False

        If ProyectoMigrado Then
            Select Case TableName
                Case "Usuarios", "Grupos", "Puestos", "Productos"
                    ' ISNULL(MIGRADO,0)=0 selects rows whose flag is False or null. With three
                    ' rows of which one is False, DatosMigrados is False; with no rows the
                    ' selection is empty and DatosMigrados is True.
                    Dim rowNoMigrados() As DataRow = DataSource.Select("ISNULL(MIGRADO,0)=0")
                    DatosMigrados = (rowNoMigrados Is Nothing OrElse Not rowNoMigrados.Length > 0)

                    'LOS DATOS GENERALES SE MIGRARON COMPLETAMENTE
                    PostMigrationStatus($"{TableName}Completos", ProjectInfo.Id, DatosMigrados)
            End Select
        End If

        ' Stays False when the project is not migrated or when TableName is not one of the four
        ' detail tables.
        Return DatosMigrados
    End Function

    ''' <summary>
    ''' The event's StrValue carries the table name and Obj the row or object, so the receiver can
    ''' route each item by name.
    ''' </summary>
    Private Sub PostData(TableName As String, Data As Object)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "DATA", .StrValue = TableName, .Obj = Data})
    End Sub

    Private Sub PostProgress(Caption As String, Description As String, ProgressValue As Integer)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROGRESS", .MssgGral = Caption, .MssgDet = Description, .IntValue = ProgressValue})
    End Sub

    ''' <summary>
    ''' Reports one completion flag for one project; ColumnName names the flag column, e.g.
    ''' "MigracionCompleta".
    ''' </summary>
    Private Sub PostMigrationStatus(ColumnName As String, ProjectId As Integer, AllMigrated As Boolean)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "MIGRATIONSTATUS", .IntValue = ProjectId, .StrValue = ColumnName, .BoolValue = AllMigrated})
    End Sub

    ''' <summary>
    ''' Carries only the project id and message; the caller keeps running after this event.
    ''' </summary>
    Private Sub PostError(ProjectId As Integer, ErrorMessage As String)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROGRESSERROR", .IntValue = ProjectId, .MssgError = ErrorMessage})
    End Sub

#Region "DBAccess"

    ''' <summary>
    ''' Only literal IP addresses return True; a host name such as a machine name returns False, and
    ''' CheckDataBase then skips the ping.
    ''' </summary>
    Private Function AddressIsValid(ByVal IpString As String) As Boolean
        Try
            Dim ip As Net.IPAddress = Nothing
            Return Net.IPAddress.TryParse(IpString, ip)
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sends one ping with a timeout in milliseconds; any status other than Success, or no reply,
    ''' is rethrown with the host name in the message.
    ''' </summary>
    Private Sub CheckAddress(ByVal HostNameOrAdress As String, Optional timeout As Integer = 3000)
        Try
            Using pingSender As New System.Net.NetworkInformation.Ping()
                Dim reply As System.Net.NetworkInformation.PingReply = pingSender.Send(HostNameOrAdress, timeout)

                If reply Is Nothing Then
                    Throw New Exception("No se pudo evaluar la conexión.")
                End If

                If reply.Status <> System.Net.NetworkInformation.IPStatus.Success Then
                    Throw New Exception(reply.Status.ToString)
                End If
            End Using
        Catch ex As Exception
            Throw New System.Exception(String.Format("CheckAddress: No fue posible conectarse con el servidor ({0}). {1}", HostNameOrAdress, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Opens and immediately closes a connection only to prove the server accepts it. A positive
    ''' Timeout is appended as Connection Timeout; zero or less leaves the string's own setting. Any
    ''' failure is rethrown as a new exception with the message prefixed "CheckDataBase:".
    ''' </summary>
    Private Sub CheckDataBase(ConnectionString As String, Optional Timeout As Integer = 30)
        Try
            Dim sBuilder As New StringBuilder
            sBuilder.Append(ConnectionString)

            If Timeout > 0 Then
                sBuilder.AppendFormat(";Connection Timeout={0}", Timeout)
            End If

            If String.IsNullOrWhiteSpace(ConnectionString) Then
                Throw New Exception("No se recibió la cadena conexión.")
            End If

            Using Connection As New SqlConnection(sBuilder.ToString())
                Connection.Open()
                Connection.Close()
            End Using
        Catch ex As Exception
            Throw New System.Exception(String.Format("CheckDataBase: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Checks in order: ping when the server part is an IP, a login to master, the presence of the
    ''' database in sys.databases, and finally a login to that database, so each failure gives its
    ''' own message.
    ''' </summary>
    Public Sub CheckDataBase(Server As String, User As String, Password As String, DataBase As String)
        'TESTEA CONEXION CON EL SERVIDOR
        Dim arrSrvName() As String = Server.Split(New String() {"\"}, StringSplitOptions.RemoveEmptyEntries)

        If AddressIsValid(arrSrvName(0)) Then
            'TESTEA CONEXION POR IP
            CheckAddress(arrSrvName(0), 3000)
        End If

        Dim MasterConnectionString As String = SqlHelper.BuildSQLConnectionString(Server, User, Password, "master")
        CheckDataBase(MasterConnectionString, 10)

        Dim databaseConnectionString As String = SqlHelper.BuildSQLConnectionString(Server, User, Password, DataBase)

        Dim sqlExist As String = "select 1 as [Exists] from sys.databases where name = @name"
        Dim Exists As Object

        Using Connection As New SqlConnection(MasterConnectionString)
            Using Command As New SqlCommand(sqlExist, Connection)
                ' A Nothing database name is sent as an empty string, which matches no database.
                Command.Parameters.AddWithValue("@name", If(DataBase, String.Empty))
                Connection.Open()
                Exists = Command.ExecuteScalar()
            End Using
        End Using

        ' ExecuteScalar returns Nothing when no row matches, which CStr turns into an empty
        ' string, so a missing database raises this message; a found database returns 1.
        If String.IsNullOrWhiteSpace(CStr(Exists)) Then
            'FALTA LA CONFIGURACION DE LA BASE DE DATOS
            Throw New Exception($"La conexión al servidor es correcta, pero no se encontró la base de datos: {DataBase}")
        End If

        CheckDataBase(databaseConnectionString, 10)
    End Sub

#End Region

    ''' <summary>
    ''' Renames the product columns, when present, to the upper-case names used by the dbcProductos
    ''' schema and by the lookups in PostData and GetProductos; a Nothing table is returned as is.
    ''' </summary>
    Private Function GetDbcProducts() As DataTable
        Dim dtProducts As DataTable = ProductoBal.GetProductosTable()

        If Not dtProducts Is Nothing Then
            If dtProducts.Columns.Contains("Name") Then
                dtProducts.Columns("Name").ColumnName = "PROGRAMCODE"
            End If

            If dtProducts.Columns.Contains("Version") Then
                dtProducts.Columns("Version").ColumnName = "VERSION"
            End If

            If dtProducts.Columns.Contains("PROJECT_ID") Then
                dtProducts.Columns("PROJECT_ID").ColumnName = "ProjectId"
            End If

            If dtProducts.Columns.Contains("ExpirationDate") Then
                dtProducts.Columns("ExpirationDate").ColumnName = "EXPIRATIONDATE"
            End If

            If dtProducts.Columns.Contains("ProductLicense") Then
                dtProducts.Columns("ProductLicense").ColumnName = "PRODUCTLICENSE"
            End If
        End If

        Return dtProducts
    End Function

    ''' <summary>
    ''' Turns each satellite entry from the given database into a row holding program code,
    ''' expiration date and version; ProjectId and the other columns stay null until PostData stamps
    ''' the project. Errors are rethrown with the message prefixed "GetProducts:".
    ''' </summary>
    Private Function GetProducts(ConnectionString As String) As DataTable
        Try
            Dim oSatelliteBAL As New CLS_SatelliteBAL()
            Dim listSatellites As List(Of CLS_SatelliteInfo) = oSatelliteBAL.GetSatellites(ConnectionString)
            Dim dtProducts As DataTable = GetDataTableProductos()

            If Not listSatellites Is Nothing Then
                For Each info As CLS_SatelliteInfo In listSatellites
                    Dim rowProduct As DataRow = dtProducts.NewRow()
                    rowProduct.BeginEdit()
                    rowProduct("PROGRAMCODE") = info.ProgramCode
                    rowProduct("EXPIRATIONDATE") = info.ExpirationDate
                    rowProduct("VERSION") = info.Version
                    rowProduct.EndEdit()
                    dtProducts.Rows.Add(rowProduct)
                Next
            End If

            Return dtProducts
        Catch ex As Exception
            Throw New Exception($"GetProducts: {ex.Message}")
        End Try
    End Function

End Class
End Namespace
