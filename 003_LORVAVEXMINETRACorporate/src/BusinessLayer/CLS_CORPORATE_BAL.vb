' Runs background loading jobs that read projects, users, groups, positions (puestos) and products
' from the central database configured in CONFIG_CORP and from each project's own databases, and
' streams the results to a listener through Callback events. Each public Get* loader fires
' SHOWLOADING, then PROGRESS and DATA events, and fires HIDELOADING in its Finally block. Any
' error that escapes a loader becomes an ERROR event. GetProyectosMigrados also marks each row
' MIGRADO by matching it against the central tables and reports per-project MIGRATIONSTATUS. The
' GetDataTable* functions define the table schemas that GetDataSetProjects assembles, linked by
' ProjectId. Callback must be assigned before any loader runs, because every step reports through
' it.
Imports System.Net.NetworkInformation
Imports System.Text
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.Components
Imports LORVAVEX.MINETRA.Corporate.General

Namespace BusinessLayer
''' <summary>
''' Funciones para lograr la comunicación con procMINETRA y procnasa
''' </summary>
Public Class CLS_Corporate_BAL
    ''' <summary>
    ''' Both helpers are created once per instance and reused by every loader. GetProjectsTable is
    ''' called again by each loader that needs it, so the project table is re-read each time instead
    ''' of being cached.
    ''' </summary>
    Private ProyectoBal As New CLS_Proyecto_BAL
    Private ProductoBal As New CLS_Producto_BAL
    ''' <summary>
    ''' This is the only output channel. Every Post* helper sends a CLS_BackgroundResponseInfo whose
    ''' StepCustom is one of SHOWLOADING, HIDELOADING, PROGRESS, DATA, MIGRATIONSTATUS,
    ''' PROGRESSERROR or ERROR.
    ''' </summary>
    Public Property Callback As CLS_BackgroundCallBack

#Region "GetData"

    ''' <summary>
    ''' Works in two phases. First it posts the central reference tables (dbc*). Then, for each
    ''' deserialized project, it loads that project's users, groups, positions and products and
    ''' flags each row MIGRADO when a match exists in the corresponding central table. A failure
    ''' inside one project is reported with PostError and the loop continues. Only a failure outside
    ''' the loop ends the job with an ERROR event.
    ''' </summary>
    Public Sub GetProyectosMigrados()

        Try
            ' SHOWLOADING is fired inside the Try so that the HIDELOADING in Finally pairs with it
            ' even when a later step throws.
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            Dim NombreTareaPantalla As String = "Cargando información de dbMINETRA"
            PostProgress(NombreTareaPantalla, "Espere un momento...", 0)

            'Cargar tablas de dbcMINETRA
            Dim ProjectList = New CLS_Project().DeserializeProjects()
            ' The central phase moves the bar in steps of 16 across five tables and reaches 100.
            ' The per-project phase then starts the bar again from 0.
            PostProgress(NombreTareaPantalla, "Cargando proyectos", 16)
            ' This table is kept in dbcProyectos because PostData(ProjectInfo, dbcProyectos) looks
            ' up each project's Id in it to decide ProyectoMigrado.
            Dim dbcProyectos As DataTable = ProyectoBal.GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)
            ' With no ProjectInfo and ProyectoMigrado False, the rows only gain empty ProjectId
            ' and PROJECTFULLNAME columns and MIGRADO set to False. No completion status is
            ' posted.
            PostData("dbcProyectos", Nothing, dbcProyectos, Nothing, False)

            PostProgress(NombreTareaPantalla, "Cargando usuarios", 32)
            Dim dbcUsuarios = CLS_USUARIO.GetAllUsuarioDbMinetra([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            PostData("dbcUsuarios", Nothing, dbcUsuarios, Nothing, False)

            PostProgress(NombreTareaPantalla, "Cargando grupos", 48)
            Dim dbcGrupos = CLS_GROUP.GetAllGroups([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            PostData("dbcGrupos", Nothing, dbcGrupos, Nothing, False)


            PostProgress(NombreTareaPantalla, "Cargando puestos", 64)
            Dim dbcPuestos = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            PostData("dbcPuestos", Nothing, dbcPuestos, Nothing, False)

            PostProgress(NombreTareaPantalla, "Cargando puestos", 80)
            Dim dbcProductos = GetDbcProducts()
            PostData("dbcProductos", Nothing, dbcProductos, Nothing, False)
            PostProgress(NombreTareaPantalla, "Espere un momento...", 100)
            Threading.Thread.Sleep(1000)

            ' Receives the Id of each project whose processing throws, one per line.
            Dim InaccesibleDataBases As New StringBuilder
            'Verifica si hay un archivo para leer qué bases de datos son inaccesibles
            Dim arrayInaccesibles As String() = Nothing
            ' The relative path resolves against the process's current directory. Each line is
            ' compared as a whole string with the project Id text, so a line "7" matches project 7
            ' but " 7" does not.
            If IO.File.Exists("InaccesibleProjects.txt") Then
                arrayInaccesibles = IO.File.ReadLines("InaccesibleProjects.txt").ToArray()
            End If

            ' A missing or empty project list skips the per-project phase. The job still ends with
            ' "Carga finalizada" at 100.
            If ProjectList Is Nothing OrElse ProjectList.Count <= 0 Then
            Else
                ' Splits 100 evenly across the projects. For example, with 8 projects each step is
                ' 12.5. CInt then reports 0, 12, 25, 38, 50, 62, 75 and 88, because CInt rounds .5
                ' to the nearest even number. Math.Max keeps the divisor at 1 or more.
                Dim Incremento As Double = 100 / Math.Max(1, ProjectList.Count)
                Dim Progreso As Double = 0

                For Each OProjectInfo In ProjectList
                    With OProjectInfo
                        Try
                            Dim DescriptionSaveProject = String.Format("Procesando ""{0}""", Funciones.StringLimit(OProjectInfo.ConfigurationName, 50, "..."))

                            'Guardar el proyecto actual en tabla temporal
                            PostProgress(DescriptionSaveProject, "Espere un momento...", CInt(Progreso))
                            ' The project row is posted before any connection attempt, so the
                            ' listener has it even if later steps fail. The return value tells
                            ' whether the project's Id exists in the central project table, and it
                            ' gates every MIGRADO lookup below.
                            Dim ProyectoMigrado = PostData(OProjectInfo, dbcProyectos)
                            ' Projects listed in the file fail before any connection is tried. The
                            ' Catch sends this message to PostError, and Progreso still advances
                            ' in Finally.
                            If arrayInaccesibles IsNot Nothing AndAlso arrayInaccesibles.Contains(CStr(OProjectInfo.Id)) Then
                                Throw New Exception("Base de datos inaccesible.")
                            End If

                            PostProgress(DescriptionSaveProject, "Verificando conexión con la base de datos.", CInt(Progreso))
                            '   Cadenas de conexión
                            Dim ConfigurationConnectionString As String = SqlHelper.BuildSQLConnectionString(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                            Dim EbookConnectionString As String = SqlHelper.BuildSQLConnectionString(.EbookServer, .EbookUser, .EbookPassword, .EbookDatabase)
                            '   Verificar conexión
                            CheckDataBase(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                            CheckDataBase(.EbookServer, .EbookUser, .EbookPassword, .EbookDatabase)

                            PostProgress(DescriptionSaveProject, "Cargando usuarios", CInt(Progreso))
                            Dim Usuarios = CLS_USUARIO.GetAllUsuario_(ConfigurationConnectionString)
                            ' Each table-level PostData returns True only when the project is
                            ' migrated and every row of that table found a match in the central
                            ' table.
                            Dim UsuariosLlenos = PostData("Usuarios", OProjectInfo, Usuarios, dbcUsuarios, ProyectoMigrado)

                            PostProgress(DescriptionSaveProject, "Cargando grupos", CInt(Progreso))
                            Dim Grupos = CLS_GROUP.GetAllGroups(ConfigurationConnectionString)
                            Dim GruposLlenos = PostData("Grupos", OProjectInfo, Grupos, dbcGrupos, ProyectoMigrado)

                            PostProgress(DescriptionSaveProject, "Cargando puestos", CInt(Progreso))
                            Dim Puestos = CLS_PUESTO.GetAllPuestos(ConfigurationConnectionString)
                            Dim PuestosLlenos = PostData("Puestos", OProjectInfo, Puestos, dbcPuestos, ProyectoMigrado)
                            Dim Productos = GetProducts(EbookConnectionString)
                            Dim ProductosLlenos = PostData("Productos", OProjectInfo, Productos, dbcProductos, ProyectoMigrado)
                            'Si todas las bases han sido cargadas sin errores
                            If ProyectoMigrado AndAlso UsuariosLlenos AndAlso GruposLlenos AndAlso PuestosLlenos AndAlso ProductosLlenos Then
                                PostMigrationStatus("MigracionCompleta", .Id, True)
                            End If


                        Catch ex As Exception
                            ' The project row posted at the start stays with the listener, and
                            ' this event attaches the error message to its Id.
                            PostError(OProjectInfo.Id, ex.Message)
                            InaccesibleDataBases.AppendLine(OProjectInfo.Id)
                            Console.WriteLine(ex.Message)
                        Finally
                            ' Runs in Finally so that failed projects advance the bar as well.
                            Progreso += Incremento
                        End Try
                    End With
                Next
            End If

            PostProgress("Carga finalizada", String.Empty, 100)
            Threading.Thread.Sleep(1000)
        Catch ex As Exception
            ' The method name is prefixed to the message so the listener can tell which loader
            ' failed.
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetProyectosMigrados: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the project table with its server and database columns decrypted. It then posts one
    ''' user row per pair of user and project permission, matching INICPW against the permission's
    ''' INICIALES.
    ''' </summary>
    Public Sub GetProyectos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            PostProgress("Cargando proyectos.", "Espere un momento...")
            Dim dbcProyectos As DataTable = ProyectoBal.GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)
            dbcProyectos.TableName = "dbcProyectos"

            '   Quitar cifrado
            If Not IsNothing(dbcProyectos) AndAlso (dbcProyectos.Rows.Count > 0) Then
                For Each dr As DataRow In dbcProyectos.Rows
                    Try
                        dr.Item("EBOOKSERVER") = CLS_AES.Decrypt(dr.Item("EBOOKSERVER").ToString())
                        dr.Item("CONFIGSERVER") = CLS_AES.Decrypt(dr.Item("CONFIGSERVER").ToString())
                        dr.Item("PASSWORDSERVER") = CLS_AES.Decrypt(dr.Item("PASSWORDSERVER").ToString())
                        dr.Item("EBOOKDATABASE") = CLS_AES.Decrypt(dr.Item("EBOOKDATABASE").ToString())
                        dr.Item("CONFIGDATABASE") = CLS_AES.Decrypt(dr.Item("CONFIGDATABASE").ToString())
                        dr.Item("PASSWORDDATABASE") = CLS_AES.Decrypt(dr.Item("PASSWORDDATABASE").ToString())
                    Catch
                    End Try
                Next
            End If
            PostData("dbcProyectos", Nothing, dbcProyectos, Nothing, False)


            PostProgress("Cargando usuarios.", "Espere un momento...")
            Dim dbcUsuarios = CLS_Usuario_BAL.GetUsersByProjectPermissions()
            dbcUsuarios.TableName = "dbcUsuarios"
            ' CVE_ENC is renamed to ID to match the ID column used in the dbcUsuarios schema.
            dbcUsuarios.Columns.Item("CVE_ENC").ColumnName = "ID"
            dbcUsuarios.Columns.Add("PROJECTKEY")

            PostProgress("Cargando permisos por proyectos", "Espere un momento...")
            Dim oProjectPermit As New CLS_ProjectPermit_BAL
            Dim PermisosPorProyectos = oProjectPermit.GetResolutiveProjectPermissions()
            ' Clone copies only the schema, including the new PROJECTKEY column, so the result
            ' holds only users that matched a permission.
            Dim ResultUsuarios = dbcUsuarios.Clone
            If Not IsNothing(PermisosPorProyectos) AndAlso Not IsNothing(dbcUsuarios) Then
                For Each drPermiso As DataRow In PermisosPorProyectos.Rows
                    ' Single quotes are doubled for the DataTable.Select filter syntax. For
                    ' example, initials O'N become 'O''N'.
                    Dim drUsuarios = dbcUsuarios.Select($"INICPW = '{Replace(drPermiso("INICIALES").ToString(), "'", "''")}'")
                    If Not IsNothing(drUsuarios) AndAlso drUsuarios.Length > 0 Then
                        For Each drUSuario As DataRow In drUsuarios
                            ' PROJECTKEY is written on the source row and then ImportRow copies
                            ' it. A user matched by several permissions is imported once per
                            ' permission, each copy with that permission's key, while the source
                            ' row keeps the last key written.
                            drUSuario.Item("PROJECTKEY") = drPermiso("PROJECTKEY")
                            ResultUsuarios.ImportRow(drUSuario)
                        Next
                    End If
                Next
            End If
            PostData("dbcUsuarios", Nothing, ResultUsuarios, Nothing, False)

            PostProgress("Carga finalizada", String.Empty)

        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetProyectos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central product table after adding the project display name and a license status,
    ''' and drops products whose ProjectId is not found in the project table.
    ''' </summary>
    Public Sub GetProductos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            PostProgress("Cargando productos.", "Espere un momento...")

            Dim dbcProductos = GetDbcProducts()

            If Not IsNothing(dbcProductos) AndAlso (dbcProductos.Rows.Count > 0) Then
                If Not dbcProductos.Columns.Contains("PROJECTFULLNAME") Then dbcProductos.Columns.Add("PROJECTFULLNAME", GetType(String))
                If Not dbcProductos.Columns.Contains("LICENSESTATUS") Then dbcProductos.Columns.Add("LICENSESTATUS", GetType(Integer))

                'Identificar y remover aquellos proyectos que no existen en el archivo de proyectos
                Dim ProyectosInexistentes As New List(Of DataRow)
                Dim dbcProyectos As DataTable = ProyectoBal.GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)

                'Reasignar el nombre completo del proyecto
                For Each Renglon As DataRow In dbcProductos.Rows
                    'asignar el nombre completo del proyecto
                    If dbcProyectos IsNot Nothing Then
                        ' ProjectId is inserted without quotes, so the filter compares it as a
                        ' number.
                        Dim drProyectos = dbcProyectos.Select($"PROJECTID = {Renglon("ProjectId")}")
                        If drProyectos IsNot Nothing AndAlso drProyectos.Length > 0 Then Renglon("PROJECTFULLNAME") = $"{drProyectos(0)("PROJECTID").ToString()} - {drProyectos(0)("PROJECTNAME").ToString()}"
                    End If

                    ' Rows left without a full name had no matching project. They are only
                    ' collected here and removed after the loop, because removing rows from Rows
                    ' while enumerating it with For Each throws.
                    If String.IsNullOrWhiteSpace(Renglon("PROJECTFULLNAME").ToString()) Then ProyectosInexistentes.Add(Renglon)

                    ' An empty license is shown as DEMO.
                    If String.IsNullOrWhiteSpace(Renglon("PRODUCTLICENSE").ToString()) Then Renglon("ProductLicense") = "DEMO"

                    '   Procesar estatus de licencia
                    Renglon("LICENSESTATUS") = Enumeradores.eEstatusLicencia.DESCONOCIDO
                    If Not IsDBNull(Renglon("EXPIRATIONDATE")) Then
                        Dim expirationDate As Date = Convert.ToDateTime(Renglon("EXPIRATIONDATE"))
                        If expirationDate < Now Then
                            Renglon("LICENSESTATUS") = Enumeradores.eEstatusLicencia.EXPIRADO
                        ElseIf expirationDate.AddDays(-15) <= Now Then
                            Renglon("LICENSESTATUS") = Enumeradores.eEstatusLicencia.CERCA_DE_EXPIRAR
                        Else
                            Renglon("LICENSESTATUS") = Enumeradores.eEstatusLicencia.VIGENTE
                        End If
                    End If

                Next

                For Each Renglon As DataRow In ProyectosInexistentes
                    Try
                        ' A row that cannot be removed is left in the table, and the remaining
                        ' removals still run.
                        dbcProductos.Rows.Remove(Renglon)
                    Catch
                    End Try
                Next
            End If
            PostData("dbcProductos", Nothing, dbcProductos, Nothing, False)
            PostProgress("Carga finalizada", String.Empty)

        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetProductos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central users, each with its position description resolved from CVEPUESS, and then
    ''' posts the related groups with GROUP_ID renamed to ID.
    ''' </summary>
    Public Sub GetUsuarios()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            PostProgress("Cargando usuarios.", "Espere un momento...")
            Dim dbcUsuarios = CLS_USUARIO.GetAllUsuarioDbMinetra([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dbcUsuarios.TableName = "dbcUsuarios"
            dbcUsuarios.Columns.Item("CVE_ENC").ColumnName = "ID"
            dbcUsuarios.Columns.Item("CVEPUESS").ColumnName = "CVEPUESS"
            dbcUsuarios.Columns.Add("DESPUESS", GetType(String))

            '   Cargar puestos
            PostProgress("Cargando puestos.", "Espere un momento...")
            Dim dbcPuestos = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            If dbcPuestos IsNot Nothing AndAlso dbcPuestos.Rows.Count > 0 Then
                For Each Renglon As DataRow In dbcUsuarios.Rows
                    ' Only the first matching position is used. Users whose CVEPUESS has no match
                    ' keep a null DESPUESS.
                    Dim drPuestos = dbcPuestos.Select($"CVEPUESS = '{Replace(Renglon("CVEPUESS").ToString(), "'", "''")}'")
                    If drPuestos IsNot Nothing AndAlso drPuestos.Length > 0 Then Renglon("DESPUESS") = drPuestos(0)("DESPUESS").ToString()
                Next
            End If
            PostData("dbcUsuarios", Nothing, dbcUsuarios, Nothing, False)

            PostProgress("Cargando grupos.", "Espere un momento...")
            Dim dbcGrupos As DataTable = CLS_Grupo_BAL.GetGroupsRelated([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dbcGrupos.TableName = "dbcGrupos"
            dbcGrupos.Columns.Item("GROUP_ID").ColumnName = "ID"
            PostData("dbcGrupos", Nothing, dbcGrupos, Nothing, False)

            PostProgress("Carga finalizada", String.Empty)

        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetUsuarios: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central groups with CVE_ENC renamed to ID. It then posts the users related to
    ''' groups, with the position description copied into the added PUESTO column.
    ''' </summary>
    Public Sub GetGrupos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            PostProgress("Cargando grupos.", "Espere un momento...")
            Dim dbcGrupos = CLS_GROUP.GetAllGroups([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dbcGrupos.TableName = "dbcGrupos"
            dbcGrupos.Columns.Item("CVE_ENC").ColumnName = "ID"
            PostData("dbcGrupos", Nothing, dbcGrupos, Nothing, False)

            PostProgress("Cargando usuarios.", "Espere un momento...")
            Dim dbcUsuarios = CLS_Usuario_BAL.GetUsuarioGroupRelated([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dbcUsuarios.TableName = "dbcUsuarios"
            dbcUsuarios.Columns.Item("CVEPUESS").ColumnName = "CVEPUESS"
            dbcUsuarios.Columns.Add("PUESTO", GetType(String))

            '   Cargar puestos
            PostProgress("Cargando puestos.", "Espere un momento...")
            Dim dbcPuestos = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            If dbcPuestos IsNot Nothing AndAlso dbcPuestos.Rows.Count > 0 Then
                For Each Renglon As DataRow In dbcUsuarios.Rows
                    ' Same first-match lookup as in GetUsuarios. Here the description lands in
                    ' PUESTO instead of DESPUESS.
                    Dim drPuestos = dbcPuestos.Select($"CVEPUESS = '{Replace(Renglon("CVEPUESS").ToString(), "'", "''")}'")
                    If drPuestos IsNot Nothing AndAlso drPuestos.Length > 0 Then Renglon("PUESTO") = drPuestos(0)("DESPUESS").ToString()
                Next
            End If
            PostData("dbcUsuarios", Nothing, dbcUsuarios, Nothing, False)

            PostProgress("Carga finalizada", String.Empty)

        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetGrupos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Posts the central positions and users, renaming CVE_ENC to ID in both, with no joining
    ''' between them.
    ''' </summary>
    Public Sub GetPuestos()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            PostProgress("Cargando puestos.", "Espere un momento...")
            '   Cargar puestos
            Dim dbcPuestos = CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dbcPuestos.Columns.Item("CVE_ENC").ColumnName = "ID"
            dbcPuestos.TableName = "dbcPuestos"
            PostData("dbcPuestos", Nothing, dbcPuestos, Nothing, False)

            PostProgress("Cargando usuarios.", "Espere un momento...")
            Dim dbcUsuarios = CLS_USUARIO.GetAllUsuarioDbMinetra([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dbcUsuarios.TableName = "dbcUsuarios"
            dbcUsuarios.Columns.Item("CVE_ENC").ColumnName = "ID"
            PostData("dbcUsuarios", Nothing, dbcUsuarios, Nothing, False)

            PostProgress("Carga finalizada", String.Empty)

        Catch ex As Exception
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"GetPuestos: {ex.Message}"})
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

#End Region

#Region "Conjuntos de datos"
    ''' <summary>
    ''' Builds an empty schema DataSet. It holds the five detail tables (Proyectos, Usuarios,
    ''' Grupos, Puestos, Productos) and the five dbc tables, and the detail tables hang from
    ''' Proyectos through ProjectId relations.
    ''' </summary>
    Public Function GetDataSetProjects() As DataSet
        Dim res As New DataSet("LicenseProjects")

        Dim dtProyectos = GetDataTableProyectos()
        Dim dtUsuarios = GetDataTableUsuarios()
        Dim dtGrupos = GetDataTableGrupos()
        Dim dtPuestos = GetDataTablePuestos()
        Dim dtProductos = GetDataTableProductos()

        res.Tables.Add(dtProyectos)
        res.Tables.Add(dtUsuarios)
        res.Tables.Add(dtGrupos)
        res.Tables.Add(dtPuestos)
        res.Tables.Add(dtProductos)

        Dim dcProyectos = dtProyectos.Columns("ProjectId")
        ' Adding a relation this way also creates constraints. Proyectos.ProjectId becomes unique,
        ' and each child row's ProjectId must exist in Proyectos or be null.
        res.Relations.Add("Usuarios", dcProyectos, dtUsuarios.Columns("ProjectId"))
        res.Relations.Add("Grupos", dcProyectos, dtGrupos.Columns("ProjectId"))
        res.Relations.Add("Puestos", dcProyectos, dtPuestos.Columns("ProjectId"))
        res.Relations.Add("Productos", dcProyectos, dtProductos.Columns("ProjectId"))

        ' New dbc instances are built instead of reusing the ones renamed above, because a DataSet
        ' needs distinct table names and a table can belong to only one DataSet.
        Dim dbcProyectos = GetDataTableDbcProyectos()
        Dim dbcUsuarios = GetDataTableDbcUsuarios()
        Dim dbcGrupos = GetDataTableDbcGrupos()
        Dim dbcPuestos = GetDataTableDbcPuestos()
        Dim dbcProductos = GetDataTableDbcProductos()

        res.Tables.Add(dbcProyectos)
        res.Tables.Add(dbcUsuarios)
        res.Tables.Add(dbcGrupos)
        res.Tables.Add(dbcPuestos)
        res.Tables.Add(dbcProductos)

        Return res
    End Function
    ''' <summary>
    ''' Proyectos extends the dbcProyectos schema with a message column and six flags. Five of these
    ''' flags (UsuariosCompletos through MigracionCompleta) are the column names that
    ''' PostMigrationStatus sends.
    ''' </summary>
    Private Function GetDataTableProyectos() As DataTable
        Dim res = GetDataTableDbcProyectos()
        res.TableName = "Proyectos"
        res.Columns.Add("Message", GetType(String))
        res.Columns.Add("MIGRADO", GetType(Boolean))
        res.Columns.Add("UsuariosCompletos", GetType(Boolean))
        res.Columns.Add("GruposCompletos", GetType(Boolean))
        res.Columns.Add("PuestosCompletos", GetType(Boolean))
        res.Columns.Add("ProductosCompletos", GetType(Boolean))
        res.Columns.Add("MigracionCompleta", GetType(Boolean))

        Return res
    End Function

    Private Function GetDataTableProductos() As DataTable
        Dim res = GetDataTableDbcProductos()
        res.TableName = "Productos"
        res.Columns.Add("MIGRADO", GetType(Boolean))
        Return res
    End Function

    Private Function GetDataTableUsuarios() As DataTable
        Dim res = GetDataTableDbcUsuarios()
        res.TableName = "Usuarios"
        res.Columns.Add("PROJECTFULLNAME", GetType(String))
        res.Columns.Add("MIGRADO", GetType(Boolean))
        Return res
    End Function

    Private Function GetDataTableGrupos() As DataTable
        Dim res = GetDataTableDbcGrupos()
        res.TableName = "Grupos"
        res.Columns.Add("PROJECTFULLNAME", GetType(String))
        res.Columns.Add("MIGRADO", GetType(Boolean))
        Return res
    End Function

    ''' <summary>
    ''' dbcPuestos has no ProjectId, so one is added here. The Puestos relation in
    ''' GetDataSetProjects needs it.
    ''' </summary>
    Private Function GetDataTablePuestos() As DataTable
        Dim res = GetDataTableDbcPuestos()
        res.TableName = "Puestos"
        res.Columns.Add("ProjectId", GetType(Integer))
        res.Columns.Add("PROJECTFULLNAME", GetType(String))
        res.Columns.Add("MIGRADO", GetType(Boolean))
        Return res
    End Function

    ''' <summary>
    ''' The column names here are the ones the loaders and GetDbcProducts rename their source
    ''' columns to, so rows from either source line up with these schemas.
    ''' </summary>
    Public Function GetDataTableDbcProyectos() As DataTable
        Dim res As New DataTable("dbcProyectos")
        res.Columns.Add("ProjectId", GetType(Integer))
        res.Columns.Add("ProjectKey", GetType(String))
        res.Columns.Add("ProjectName", GetType(String))
        res.Columns.Add("Exe_Version", GetType(String))
        Return res
    End Function

    ''' <summary>
    ''' PROGRAMCODE, VERSION, ProjectId, EXPIRATIONDATE and PRODUCTLICENSE match the renames done in
    ''' GetDbcProducts.
    ''' </summary>
    Public Function GetDataTableDbcProductos() As DataTable
        Dim res As New DataTable("dbcProductos")
        res.Columns.Add("ProjectId", GetType(Integer))
        res.Columns.Add("ID", GetType(Integer))
        res.Columns.Add("PROJECTFULLNAME", GetType(String))
        res.Columns.Add("PROGRAMCODE", GetType(String))
        res.Columns.Add("EXPIRATIONDATE", GetType(Date))
        res.Columns.Add("VERSION", GetType(String))
        res.Columns.Add("PRODUCTLICENSE", GetType(String))
        res.Columns.Add("LICENSESTATUS", GetType(Integer))
        Return res
    End Function
    Public Function GetDataTableDbcUsuarios() As DataTable
        Dim res As New DataTable("dbcUsuarios")
        res.Columns.Add("ProjectId", GetType(Integer))
        res.Columns.Add("ID", GetType(Integer))
        res.Columns.Add("INICPW", GetType(String))
        res.Columns.Add("NOMBREPW", GetType(String))
        res.Columns.Add("LOGIN", GetType(String))
        res.Columns.Add("EMAIL", GetType(String))
        res.Columns.Add("TELEFONO", GetType(String))
        Return res
    End Function

    Public Function GetDataTableDbcGrupos() As DataTable
        Dim res As New DataTable("dbcGrupos")
        res.Columns.Add("ProjectId", GetType(Integer))
        res.Columns.Add("ID", GetType(Integer))
        res.Columns.Add("GROUP_NAME", GetType(String))
        res.Columns.Add("GROUP_DESCRIPTION", GetType(String))
        Return res
    End Function

    Public Function GetDataTableDbcPuestos() As DataTable
        Dim res As New DataTable("dbcPuestos")
        res.Columns.Add("ID", GetType(Integer))
        res.Columns.Add("CVEPUESS", GetType(String))
        res.Columns.Add("DESPUESS", GetType(String))
        Return res
    End Function

#End Region

#Region "Delegar"

    ''' <summary>
    ''' Builds a single Proyectos row for one project, posts that DataRow under "Proyectos", and
    ''' returns whether the project's Id appears in the central project table. The one-row table is
    ''' disposed in Finally after the row is posted.
    ''' </summary>
    Private Function PostData(ProjectInfo As CLS_ProjectInfo, dbcDataSource As DataTable) As Boolean
        Dim data = GetDataTableProyectos()
        Dim res As Boolean = False
        Try
            Dim dr = data.NewRow
            dr.BeginEdit()

            dr("ProjectId") = ProjectInfo.Id
            dr("ProjectName") = ProjectInfo.ConfigurationName
            dr("Message") = String.Empty
            dr("MIGRADO") = False
            ' A missing or empty central table leaves MIGRADO and the result False. That False
            ' then stops every table-level MIGRADO lookup for this project.
            If dbcDataSource IsNot Nothing AndAlso dbcDataSource.Rows.Count > 0 Then
                Dim drs = dbcDataSource.Select($"ProjectId = {ProjectInfo.Id}")
                res = Not IsNothing(drs) AndAlso drs.Length > 0
                dr("MIGRADO") = res
            End If

            dr("UsuariosCompletos") = False
            dr("GruposCompletos") = False
            dr("PuestosCompletos") = False
            dr("ProductosCompletos") = False
            dr("MigracionCompleta") = False
            dr.EndEdit()
            data.Rows.Add(dr)
            PostData("Proyectos", dr)
        Finally
            data.Dispose()
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Adds ProjectId, PROJECTFULLNAME and MIGRADO to the caller's table when they are missing, so
    ''' the passed table itself is changed. It tags and flags each row and posts each row as its own
    ''' DATA event. It returns whether every row matched, which it also reports as
    ''' &lt;TableName&gt;Completos. A null table returns False and posts nothing.
    ''' </summary>
    Private Function PostData(TableName As String, ProjectInfo As CLS_ProjectInfo, DataSource As DataTable, dbcDataSource As DataTable, ProyectoMigrado As Boolean) As Boolean
        If DataSource Is Nothing Then Return False
        If Not DataSource.Columns.Contains("ProjectId") Then DataSource.Columns.Add("ProjectId", GetType(Integer))
        If Not DataSource.Columns.Contains("PROJECTFULLNAME") Then DataSource.Columns.Add("PROJECTFULLNAME", GetType(String))
        If Not DataSource.Columns.Contains("MIGRADO") Then DataSource.Columns.Add("MIGRADO", GetType(Boolean))
        Dim result As Boolean
        For Each dr As DataRow In DataSource.Rows
            If Not IsNothing(ProjectInfo) Then
                dr("ProjectId") = ProjectInfo.Id
                dr("PROJECTFULLNAME") = $"{ProjectInfo.Id} - {ProjectInfo.ConfigurationName}"
            End If
            dr("MIGRADO") = False
            ' Match keys per table: products match on ProjectId plus PROGRAMCODE, while users
            ' match on LOGIN, groups on GROUP_NAME and positions on CVEPUESS across the whole
            ' central table. "Proyectos" has no key, so its rows stay False.
            If ProyectoMigrado AndAlso dbcDataSource IsNot Nothing Then
                Dim whereDB As String = Nothing
                Select Case TableName
                    Case "Proyectos"
                    Case "Productos"
                        whereDB = $"ProjectId = {dr("ProjectId").ToString()} AND PROGRAMCODE = '{Replace(dr("PROGRAMCODE").ToString(), "'", "''")}'"
                    Case "Usuarios"
                        whereDB = $"LOGIN = '{Replace(dr("LOGIN").ToString(), "'", "''")}'"
                    Case "Grupos"
                        whereDB = $"GROUP_NAME = '{Replace(dr("GROUP_NAME").ToString(), "'", "''")}'"
                    Case "Puestos"
                        whereDB = $"CVEPUESS = '{Replace(dr("CVEPUESS").ToString(), "'", "''")}'"
                End Select
                If whereDB IsNot Nothing Then
                    Dim drsDB = dbcDataSource.Select(whereDB)
                    dr("MIGRADO") = Not IsNothing(drsDB) AndAlso drsDB.Length > 0
                End If
            End If
            ' Each row is sent separately, so the listener receives one DATA event per row under
            ' the same table name.
            PostData(TableName, CObj(dr))
        Next
        result = False
        If ProyectoMigrado Then
            Select Case TableName
                Case "Usuarios", "Grupos", "Puestos", "Productos"
                    ' Selects rows whose MIGRADO is null or False. For example, rows flagged True,
                    ' True and False leave one row selected, so the result is False. A table with
                    ' no rows gives True.
                    Dim rDocumentosMigrados = DataSource.Select($"ISNULL(MIGRADO,0)=0")
                    result = IsNothing(rDocumentosMigrados) OrElse rDocumentosMigrados.Length <= 0
                    ' ProjectInfo.Id is read here, so ProyectoMigrado True requires a non-null
                    ' ProjectInfo. Every caller shown that passes Nothing also passes False.
                    PostMigrationStatus($"{TableName}Completos", ProjectInfo.Id, result)
            End Select
        End If
        Return result

    End Function

    ''' <summary>
    ''' The lowest-level sender. The listener receives the table name in StrValue and the row or
    ''' table in Obj.
    ''' </summary>
    Private Sub PostData(TableName As String, Data As Object)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "DATA", .StrValue = TableName, .Obj = Data})
    End Sub

    ''' <summary>
    ''' The default -1 is sent by the loaders that report a step without a numeric position, such as
    ''' GetProyectos.
    ''' </summary>
    Private Sub PostProgress(Caption As String, Description As String, Optional ProgressValue As Integer = -1)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROGRESS", .MssgGral = Caption, .MssgDet = Description, .IntValue = ProgressValue})
    End Sub

    ''' <summary>
    ''' ColumnName names the Proyectos flag column to set, for the project whose Id travels in
    ''' IntValue.
    ''' </summary>
    Private Sub PostMigrationStatus(ColumnName As String, ProjectId As Integer, AllMigrated As Boolean)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "MIGRATIONSTATUS", .IntValue = ProjectId, .StrValue = ColumnName, .BoolValue = AllMigrated})
    End Sub

    ''' <summary>
    ''' PROGRESSERROR carries the project Id, so the listener can attach the message to that
    ''' project's row, unlike the job-level ERROR event.
    ''' </summary>
    Private Sub PostError(ProjectId As Integer, ErrorMessage As String)
        Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROGRESSERROR", .IntValue = ProjectId, .MssgError = ErrorMessage})
    End Sub

    ''' <summary>
    ''' Returns True only for a literal IPv4 or IPv6 address. Host names return False, so
    ''' CheckDataBase skips the ping for them.
    ''' </summary>
    Private Function AddressIsValid(IpString As String) As Boolean
        Try
            Dim ipadress As System.Net.IPAddress = Nothing
            Return System.Net.IPAddress.TryParse(IpString, ipadress)

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends one ICMP echo that waits up to timeout milliseconds. A non-Success status and any ping
    ''' exception are both rethrown with the host in the message.
    ''' </summary>
    Private Sub CheckAddress(HostNameOrAdress As String, Optional timeout As Integer = 3000)
        Try
            Using ping As New Ping
                Dim reply = ping.Send(HostNameOrAdress, timeout)
                If reply Is Nothing Then Throw New Exception("No se pudo evaluar la conexión.")
                If reply.Status <> IPStatus.Success Then Throw New Exception(reply.Status.ToString())
            End Using
        Catch ex As Exception
            Throw New Exception($"CheckAddress: No fue posible conectarse con el servidor ({HostNameOrAdress}). {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Opens and immediately closes a connection to prove the string works. Timeout is in seconds
    ''' and is appended as Connection Timeout. A Timeout of 0 or less adds nothing and leaves the
    ''' client default. Any failure is rethrown with a CheckDataBase prefix.
    ''' </summary>
    Private Sub CheckDataBase(ConnectionString As String, Optional Timeout As Integer = 30)
        Try
            Dim strCn As New StringBuilder
            strCn.Append(ConnectionString)
            If Timeout > 0 Then strCn.AppendFormat(";Connection Timeout={0}", Timeout)
            If String.IsNullOrWhiteSpace(ConnectionString) Then Throw New Exception("No se recibió la cadena conexión.")
            Using cn As New SqlClient.SqlConnection(strCn.ToString())
                cn.Open()
                cn.Close()
            End Using

        Catch ex As Exception
            Throw New Exception($"CheckDataBase: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Checks in order from the network down to the database, so the message says which layer
    ''' failed. It pings the host when it is an IP address, then connects to master, then checks
    ''' that the database exists in sys.databases, and finally connects to the target database.
    ''' </summary>
    Public Sub CheckDataBase(Server As String, User As String, Password As String, DataBase As String)
        '   Validar conexión del servidor
        Dim serverSplit = Server.Split(New String() {"\"}, StringSplitOptions.RemoveEmptyEntries)
        If AddressIsValid(serverSplit(0)) Then CheckAddress(serverSplit(0))

        Dim masterCn = SqlHelper.BuildSQLConnectionString(Server, User, Password, "master")
        CheckDataBase(masterCn, 10)

        '   Validar conexión de la base de datos
        Dim strConnectionString = SqlHelper.BuildSQLConnectionString(Server, User, Password, DataBase)
        ' An empty scalar means no database with that name exists. This separates a missing
        ' database from a server or login failure, which the master connection above would already
        ' have raised.
        Dim dtdb = SqlHelper.ExecuteScalar($"select 1 as [Exists] from sys.databases where name = '{Replace(DataBase, "'", "''")}'", masterCn)
        If String.IsNullOrWhiteSpace(dtdb) Then Throw New Exception($"La conexión al servidor es correcta, pero no se encontró la base de datos: {DataBase}")
        CheckDataBase(strConnectionString, 10)
    End Sub

    ''' <summary>
    ''' Renames only the columns that are present, so product tables with other schemas pass through
    ''' unchanged.
    ''' </summary>
    Private Function GetDbcProducts() As DataTable
        Dim res = ProductoBal.GetProductosTable()
        If Not IsNothing(res) Then
            If res.Columns.Contains("Name") Then res.Columns("Name").ColumnName = "PROGRAMCODE"
            If res.Columns.Contains("Version") Then res.Columns("Version").ColumnName = "VERSION"
            If res.Columns.Contains("PROJECT_ID") Then res.Columns("PROJECT_ID").ColumnName = "ProjectId"
            If res.Columns.Contains("ExpirationDate") Then res.Columns("ExpirationDate").ColumnName = "EXPIRATIONDATE"
            If res.Columns.Contains("ProductLicense") Then res.Columns("ProductLicense").ColumnName = "PRODUCTLICENSE"
        End If
        Return res
    End Function

    ''' <summary>
    ''' Builds a Productos-shaped table from the satellites found through the Ebook connection
    ''' string. ProjectId, PROJECTFULLNAME and MIGRADO are left empty here, and PostData fills them.
    ''' A null satellite list yields an empty table, and any failure is rethrown with a GetProducts
    ''' prefix.
    ''' </summary>
    Private Function GetProducts(ConnectionString As String) As DataTable
        Try
            Dim ostatICSProxy As New CLS_SatelliteBAL
            Dim dgt = ostatICSProxy.GetSatellites(ConnectionString)
            Dim dat = GetDataTableProductos()
            If Not IsNothing(dgt) Then
                For Each info In dgt
                    Dim dr = dat.NewRow()
                    dr.BeginEdit()
                    dr("PROGRAMCODE") = info.ProgramCode
                    dr("EXPIRATIONDATE") = info.ExpirationDate
                    dr("VERSION") = info.Version
                    dr.EndEdit()
                    dat.Rows.Add(dr)
                Next
            End If
            Return dat
        Catch ex As Exception
            Throw New Exception($"GetProducts: {ex.Message}")
        End Try
    End Function


#End Region

End Class

End Namespace
