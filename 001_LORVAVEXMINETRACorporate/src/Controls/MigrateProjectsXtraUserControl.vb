' Lets a user pick projects returned by the license service and copy each project's groups,
' puestos, users and products into the corporate DbMinetra database. The work runs in three
' background passes. Each pass is driven by a CLS_BackgroundCallBack whose StepCustom strings the
' matching CallBack_ handler turns into UI updates. LoadProjects fills the grid. GetDataProjects
' reads every selected project's source databases into staging and conflict tables, and its
' FINISHED event starts ImportDataToDbMinetra, which writes the staged rows. The passes share the
' DataTable fields and the ProjectName, ProjectId and License fields, so LoadProjects must run
' before any import.
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.PROCNASA.Controls
Imports System.Threading
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.Classes
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid

Imports LORVAVEX.MINETRA.WinForms.Chk_Net.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects

Namespace Controls
Public Class MigrateProjectsXtraUserControl


#Region "Enums"
    ''' <summary>
    ''' Tags a ProcessStatus as coming from the download pass or the import pass.
    ''' </summary>
    Enum TypeProcess
        Download = 1
        Import = 2
    End Enum
    ''' <summary>
    ''' Names the stage a ProcessStatus reports. The handlers branch only on Projects and Products:
    ''' Projects updates the project status column and Products updates the data status column. The
    ''' import pass reports the stages as Projects, Groups, Puess, Users, Products, which is not
    ''' their numeric order.
    ''' </summary>
    Enum StepProcess
        Projects = 0
        Puess = 1
        Groups = 2
        Users = 3
        Products = 4
    End Enum

#End Region

#Region "Properties"
    ''' <summary>
    ''' Load wires CallBackProjects to CallBack_LoadProjects, CallBackGetData to
    ''' CallBack_DownloadData and CallBackImport to CallBack_ImportData. The StepCustom strings a
    ''' pass fires therefore reach only its own handler.
    ''' </summary>
    Private CallBackProjects As CLS_BackgroundCallBack
    Private CallBackGetData As CLS_BackgroundCallBack
    Private CallBackImport As CLS_BackgroundCallBack
    ''' <summary>
    ''' SplashDownload and SplashImport show a progress bar with a percentage, and splashLoading
    ''' shows dots while the project list loads.
    ''' </summary>
    Private SplashDownload As CTRL_LoadingSplash
    Private SplashImport As CTRL_LoadingSplash
    Private splashLoading As CTRL_LoadingSplash

    ''' <summary>
    ''' Load adds dtAllProjects and dtProducts to this dataset; nothing else in this control adds
    ''' tables to it.
    ''' </summary>
    Private dbMinetra As New DataSet("DbMinetra")
    Private dtProducts As New DataTable("Products")
    ''' <summary>
    ''' Product catalogue of the project being downloaded. GetDataProjects overwrites it for each
    ''' project, and TableProducts matches satellites against it by name.
    ''' </summary>
    Private AllProducts As List(Of CLS_ProductoSatelliteInfo)

    'All projects ready to import
    Dim ListProjects As List(Of CLS_ProjectInfo)
    ''' <summary>
    ''' Projects already in the corporate database. YaImportados uses it to mark grid rows, and
    ''' ImportDataToDbMinetra uses it to avoid saving a project twice. It is reloaded at the start
    ''' of every load and every download.
    ''' </summary>
    Dim ProjectsImported As List(Of CLS_ProjectInfo)
    Private ProjectBAL As New CLS_Project
    Private ProjectCorpBal As New CLS_Proyecto_BAL

    ''' <summary>
    ''' Clone of dtAllProjects, with the same columns and the PROJECTID key, holding the selected
    ''' projects whose source server answered. ImportDataToDbMinetra walks only these rows.
    ''' </summary>
    Dim dtProjectsToImport As DataTable
    ''' <summary>
    ''' Grid source with one row per project and PROJECTID as primary key. Every column except
    ''' Import, ImportData and ImportProject holds strings, which is why every filter on it quotes
    ''' the id, e.g. PROJECTID = '12'.
    ''' </summary>
    Private dtAllProjects As New DataTable("Projects")
    ''' <summary>
    ''' Users, groups and puestos follow one pattern. The ...ToImport tables are staged rows to
    ''' write, the dtConflictos... tables are rows handed to the conflict form, and the ...Imported
    ''' tables are rows already in DbMinetra, reloaded each download with TableName set to the
    ''' DbMinetra database name.
    ''' </summary>
    Dim dtUsuariosToImport As New DataTable
    Dim dtConflictosUsuarios As New DataTable
    Dim dtUsuariosImported As DataTable

    Dim dtGruposToImport As New DataTable
    Dim dtConflictosGrupos As New DataTable
    Dim dtGruposImported As New DataTable

    Dim dtPuestosToImport As New DataTable
    Dim dtConflictosPuestos As New DataTable
    Dim dtPuestosImported As New DataTable

    ''' <summary>
    ''' Group/user relation rows from every downloaded project, tagged with PROJECT_ID and
    ''' PROJECT_NAME. The import looks up each user's relation here by USER_ID and PROJECT_ID.
    ''' </summary>
    Dim dtRelationGroupsUsers As New DataTable

    ''' <summary>
    ''' While a flag is True, the next matching Obtener call rebuilds its staging and conflict
    ''' tables as clones of the incoming table; ConfigProject does the same for dtProjectsToImport.
    ''' Their columns therefore follow the first project of a run. ClearTables and ClearVariables
    ''' set every flag back to True.
    ''' </summary>
    Private ConfigGroup As Boolean = True
    Private ConfigUser As Boolean = True
    Private ConfigPuesto As Boolean = True
    Private ConfigRelation As Boolean = True
    Private ConfigProject As Boolean = True
    ''' <summary>
    ''' Identity of the project currently being downloaded, read by the Obtener methods,
    ''' TableProducts and the status reports. ProjectId is kept as the text of the PROJECTID cell.
    ''' License still holds the last downloaded project's serial when the import pass reads it.
    ''' </summary>
    Private ProjectName As String
    Private ProjectId As String
    Private License As String
    ''' <summary>
    ''' Entity rebuilt from each dtProjectsToImport row during the import pass.
    ''' </summary>
    Private ProjectInfo As CLS_ProjectInfo
    ''' <summary>
    ''' Denominator for both splash percentages. The click handler and GetDataProjects set it to the
    ''' number of checked rows, and ImportDataToDbMinetra resets it to the number of staged rows.
    ''' Example: 3 checked rows with one unreachable server give 3 while downloading and 2 while
    ''' importing.
    ''' </summary>
    Private TotalProjects As Integer

    Private ListProducts As New List(Of CLS_ProductoSatelliteInfo)
    ''' <summary>
    ''' Both must be set by the host before LoadProjects runs. The project list is read through
    ''' them, and the import's FINISHED step rereads projects for LicenseInfo.SerialKey.
    ''' </summary>
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy
    Public Property LicenseInfo As CLS_LicenseInfo

    Private _Complete As Boolean = False
    ''' <summary>
    ''' Becomes True only after the import pass's FINISHED event has been handled and the optional
    ''' results form has closed.
    ''' </summary>
    Public Property Complete As Boolean
        Get
            Return _Complete
        End Get
        Set(value As Boolean)
            _Complete = value
        End Set
    End Property

    Private _IsFirstImport As Boolean
    ''' <summary>
    ''' Handed unchanged to the conflict form opened during the download.
    ''' </summary>
    Public Property IsFirstImport As Boolean
        Get
            Return _IsFirstImport
        End Get
        Set(value As Boolean)
            _IsFirstImport = value
        End Set
    End Property
    ''' <summary>
    ''' Counters that number newly staged groups, puestos and users in their IdInterno column.
    ''' ClearTables resets all three to 0, so numbering restarts at 1 on each run.
    ''' </summary>
    Private IdInternoGroup As Integer = 0
    Private IdInternoPuesto As Integer = 0
    Private IdInternoUsuario As Integer = 0
    ''' <summary>
    ''' Initials/project-name pairs for every downloaded user. InitTable creates it, ObtenerUsuarios
    ''' fills it, and SavePermisivoProyecto reads it to learn which projects a user belongs to.
    ''' </summary>
    Private dtRelationProjectsUsers As DataTable
#End Region

#Region "Methods"

    ''' <summary>
    ''' Replaces the global PROCNASA config, creates the three callbacks and splashes, builds both
    ''' table schemas and assigns the status editors. Any failure shows a message box, and the steps
    ''' after the failure are not run.
    ''' </summary>
    Private Sub MigrateProjectsXtraUserControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            PROCNASA.GLOBAL.CONFIG = New PROCNASA.BusinessLayer.CLS_Config99
            CallBackProjects = New CLS_BackgroundCallBack
            AddHandler CallBackProjects.GralCallBack, AddressOf CallBack_LoadProjects
            CallBackGetData = New CLS_BackgroundCallBack
            AddHandler CallBackGetData.GralCallBack, AddressOf CallBack_DownloadData
            CallBackImport = New CLS_BackgroundCallBack
            AddHandler CallBackImport.GralCallBack, AddressOf CallBack_ImportData

            SplashDownload = New CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.Bar, DevExpress.Utils.HorzAlignment.Center)
            splashLoading = New CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.Dots, DevExpress.Utils.HorzAlignment.Center)
            SplashImport = New CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.Bar, DevExpress.Utils.HorzAlignment.Center)
            ' The structures are built before the tables go into dbMinetra, because both methods
            ' replace the instances created by the field initializers.
            EstructureTableProducts()
            EstructureTableProjects()
            dbMinetra.Tables.Add(dtAllProjects)
            dbMinetra.Tables.Add(dtProducts)
            ' Both status columns get the editor from
            ' Funciones.GetStatusRepositoryItemImageComboBox, which displays the integer status
            ' that UpdateRow writes into them.
            ImportGridColumn.ColumnEdit = Funciones.GetStatusRepositoryItemImageComboBox(False)
            DataGridColumn.ColumnEdit = Funciones.GetStatusRepositoryItemImageComboBox(False)
        Catch ex As Exception
            MessageBox.Show(String.Format("MigrateProjectsXtraUserControl_Load: {0}", ex.Message))
        End Try
    End Sub


    ''' <summary>
    ''' Starts a download only when at least one grid row has Import checked and the user answers
    ''' Yes. GetDataProjects then runs on a new thread handed to CallBackGetData, and
    ''' CallBack_DownloadData starts the import when that pass finishes.
    ''' </summary>
    Private Sub ImportSimpleButton_Click(sender As Object, e As EventArgs) Handles ImportSimpleButton.Click
        Try
            ' Interpolating the Boolean True yields the filter text Import = True.
            Dim ListProjectsToImport As DataRow() = dtAllProjects.Select($"Import = {True}")

            If ListProjectsToImport.Length > 0 Then
                If MessageBox.Show($"Se importarán los proyectos seleccionados{Environment.NewLine}Durante el proceso de importación podrían presentarse conflictos, en caso de que esto suceda, se abrirá una ventana que le ayudará a corregir cada uno de estos conflictos{Environment.NewLine}¿Continuar con la importación?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Set here so the first progress reports already have a denominator;
                    ' GetDataProjects recomputes the same count.
                    TotalProjects = ListProjectsToImport.Length
                    CallBackGetData.RunMethod(New System.Threading.Thread(Sub() GetDataProjects(CallBackGetData)))
                End If
            Else
                MessageBox.Show($"No hay proyectos seleccionados", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show($"MigrarSimpleButton_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Reloading goes through LoadProjects, which empties every staging table and the grid before
    ''' fetching the list again.
    ''' </summary>
    Private Sub ReloadSimpleButton_Click(sender As Object, e As EventArgs) Handles ReloadSimpleButton.Click
        Try
            LoadProjects()
        Catch ex As Exception
            MessageBox.Show($"ReloadSimpleButton_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the checkbox editor read-only on rows whose Import cell is DBNull. This matches the
    ''' DBNull skip in CheckProjects, so such rows can be changed neither by hand nor by the menu.
    ''' </summary>
    Private Sub ProjectsGridView_ShownEditor(sender As Object, e As EventArgs) Handles ProjectsGridView.ShownEditor
        Dim view As GridView = CType(sender, GridView)
        view.ActiveEditor.Properties.ReadOnly = ProjectsGridView.GetRowCellValue(ProjectsGridView.FocusedRowHandle, "Import") Is DBNull.Value
    End Sub

    Private Sub SeleccionarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeleccionarTodosToolStripMenuItem.Click
        CheckProjects(True)
    End Sub

    Private Sub DeseleccionarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeseleccionarToolStripMenuItem.Click
        CheckProjects(False)
    End Sub

    ''' <summary>
    ''' Sets Import on every grid row at once from the context menu; rows whose Import is DBNull are
    ''' left as they are. The grid shows dtAllProjects directly, so the change is visible at once.
    ''' </summary>
    Private Sub CheckProjects(ByVal Check As Boolean)
        If dtAllProjects IsNot Nothing AndAlso dtAllProjects.Rows.Count > 0 Then
            For Each row As DataRow In dtAllProjects.Rows
                If row("Import") IsNot DBNull.Value Then
                    row("Import") = Check
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Public entry point for the host. It resets all state on the calling thread, then fetches
    ''' projects on a background thread. If Load has not run yet, CallBackProjects is Nothing, and
    ''' only the reset happens.
    ''' </summary>
    Public Sub LoadProjects()
        Try
            ClearVariables()
            If CallBackProjects IsNot Nothing Then
                CallBackProjects.RunMethod(New System.Threading.Thread(Sub() LoadProjects(CallBackProjects)))
            End If
        Catch ex As Exception
            MessageBox.Show($"LoadProjects: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Background worker for the project list. It fires SHOWLOADING, then LOADDATA or EMPTY, then
    ''' HIDELOADING and FINISHED, and the Finally fires HIDELOADING once more, which only hides the
    ''' splash again. On failure, ERROR or CANCELLED replaces the remaining events, so FINISHED is
    ''' not raised.
    ''' </summary>
    Private Sub LoadProjects(ByVal CallBack As CLS_BackgroundCallBack)
        Try
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            ListProjects = LicenseServiceProxy.GetProjects(LicenseInfo.SerialKey)
            Me.ListProjects = ListProjects.FindAll(Function(x) x.Exe_Version > "5.1.0.0")

            ' Loaded on the worker so YaImportados can mark these projects when LOADDATA reaches
            ' the handler.
            ProjectsImported = ProjectCorpBal.GetProjects([GLOBAL].CONFIG_CORP.LicenseSerial)


            ' An empty filtered list leads to EMPTY, which disables Import but leaves Reload
            ' enabled.
            If (ListProjects IsNot Nothing AndAlso ListProjects.Count > 0) Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOADDATA"})
            Else
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "EMPTY"})
            End If
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})
        Catch ex As Exception
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = String.Format("LoadProjects: {0}", ex.Message)})
            End If
        Finally
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Handles every event LoadProjects fires. ERROR re-enables only Reload, so Import stays
    ''' disabled from SHOWLOADING; only FINISHED turns both buttons back on.
    ''' </summary>
    Private Sub CallBack_LoadProjects(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR"
                    MessageBox.Show($"Error: {e.Response.StrValue}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ReloadSimpleButton.Enabled = True
                Case "CANCELLED"
                    MessageBox.Show($"Se cancelo la carga de proyectos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "SHOWLOADING"
                    EnableButtons(False)
                    splashLoading.Show("Por favor espere", "Cargando proyectos...")
                Case "HIDELOADING"
                    splashLoading.Hide()
                Case "LOADDATA"
                    ' ListToDatatable appends to the same dtAllProjects instance held in
                    ' dbMinetra. ClearVariables must have emptied it first, or the PROJECTID key
                    ' rejects the repeated rows.
                    dtAllProjects = ListToDatatable(ListProjects)
                    dtAllProjects.TableName = "Projects"
                    ' Must run after the rows exist, because it edits them in place by PROJECTID.
                    YaImportados(dtAllProjects)
                    ' The grid is bound to the same table instance the selection and progress code
                    ' read, so checkbox edits land in dtAllProjects.
                    ProjectsGridControl.DataSource = dtAllProjects
                Case "EMPTY"
                    MessageBox.Show($"No hay proyectos para migrar", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ImportSimpleButton.Enabled = False
                    ReloadSimpleButton.Enabled = True
                Case "FINISHED"
                    EnableButtons(True)
            End Select
        Catch ex As Exception
            MessageBox.Show($"CallBack_GralCallBackProjects: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub EnableButtons(ByVal Enable As Boolean)
        ReloadSimpleButton.Enabled = Enable
        ImportSimpleButton.Enabled = Enable
    End Sub

    ''' <summary>
    ''' Marks grid rows of projects already in the corporate database: it unchecks Import, sets
    ''' ImportProject and ImportData to 2 and puts IMPORTADO in the message. Imported projects that
    ''' are absent from the grid are ignored, and with no imported projects nothing changes.
    ''' Example: imported project Id 7 matches the row PROJECTID = '7'.
    ''' </summary>
    Private Sub YaImportados(ByVal db As DataTable)
        If ProjectsImported IsNot Nothing AndAlso ProjectsImported.Count > 0 Then
            ProjectsImported.ForEach(
                Sub(project As CLS_ProjectInfo)
                    Dim Filter As String = $"PROJECTID = '{project.Id}'"
                    Dim projects As DataRow() = db.Select(Filter)
                    If projects.Length > 0 Then
                        projects(0)("Import") = False
                        projects(0)("ImportProject") = 2
                        projects(0)("ImportData") = 2
                        projects(0)("ImportMessage") = "IMPORTADO"
                    End If
                End Sub
                )
        End If
    End Sub

    ''' <summary>
    ''' Resets per-run staging before each download: counters go to 0, every Config flag goes to
    ''' True, and rows are removed from the staged, conflict and products tables. Unlike
    ''' ClearVariables, it keeps dtAllProjects and dtRelationProjectsUsers. dtRelationGroupsUsers is
    ''' replaced when ObtenerRelaciones next clones it.
    ''' </summary>
    Private Sub ClearTables()
        IdInternoGroup = 0
        IdInternoUsuario = 0
        IdInternoPuesto = 0
        ConfigGroup = True
        ConfigUser = True
        ConfigPuesto = True
        ConfigRelation = True
        ConfigProject = True
        If dtProjectsToImport IsNot Nothing Then
            dtProjectsToImport.Rows.Clear()
        End If

        If dtUsuariosToImport IsNot Nothing Then
            dtUsuariosToImport.Rows.Clear()
        End If

        If dtConflictosUsuarios IsNot Nothing Then
            dtConflictosUsuarios.Rows.Clear()
        End If

        If dtUsuariosImported IsNot Nothing Then
            dtUsuariosImported.Clear()
        End If

        If dtGruposToImport IsNot Nothing Then
            dtGruposToImport.Rows.Clear()
        End If

        If dtConflictosGrupos IsNot Nothing Then
            dtConflictosGrupos.Rows.Clear()
        End If

        If dtGruposImported IsNot Nothing Then
            dtGruposImported.Clear()
        End If

        If dtPuestosToImport IsNot Nothing Then
            dtPuestosToImport.Rows.Clear()
        End If

        If dtConflictosPuestos IsNot Nothing Then
            dtConflictosPuestos.Rows.Clear()
        End If

        If dtPuestosImported IsNot Nothing Then
            dtPuestosImported.Clear()
        End If

        If dtProducts IsNot Nothing Then
            dtProducts.Rows.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Download pass, run on a background thread. For each checked row it tests the password
    ''' server. It then either marks the project as sharing a database already staged, or reads the
    ''' project's groups, relations, puestos and users into staging and opens the conflict form when
    ''' a reader reports a clash. Last, it reads the project's products. Each reachable project adds
    ''' exactly 1.0 to Status.Progress: 0.2 at start, then either 0.6 for a shared database or three
    ''' steps of 0.2, then 0.2 after products.
    ''' </summary>
    Private Sub GetDataProjects(ByVal CallBack As CLS_BackgroundCallBack)
        ' One ProcessStatus is reused for every report of the pass. Its Progress keeps growing
        ' across projects, so the handler can divide it by TotalProjects.
        Dim Status As New ProcessStatus With {.TypeProcess = TypeProcess.Download, .Status = Funciones.StatusProcess.Downloading, .Message = String.Empty}
        Dim State As Integer = 0
        Dim index As Integer = 0
        Dim total As Integer = 0
        Try
            ' ClearTables runs first so the Config flags are True and the first project read fixes
            ' the staging schemas.
            ClearTables()

            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            ' A fresh config is created because the loop overwrites its connection fields for
            ' every project.
            [GLOBAL].CONFIG = New PROCNASA.BusinessLayer.CLS_Config99

            ' The three DbMinetra tables get TableName set to the DbMinetra database name. The
            ' Obtener methods compare a match's TableName with that name to tell a destination row
            ' from a staged one.
            ProjectsImported = ProjectCorpBal.GetProjects([GLOBAL].CONFIG_CORP.LicenseSerial)
            dtUsuariosImported = PROCNASA.Classes.CLS_USUARIO.GetAllUsuarioDbMinetra([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtUsuariosImported.TableName = [GLOBAL].CONFIG_CORP.DbMinetraDataBase

            dtGruposImported = PROCNASA.Classes.CLS_GROUP.GetAllGroups([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtGruposImported.TableName = [GLOBAL].CONFIG_CORP.DbMinetraDataBase

            dtPuestosImported = PROCNASA.Classes.CLS_PUESTO.GetAllPuestos([GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            dtPuestosImported.TableName = [GLOBAL].CONFIG_CORP.DbMinetraDataBase

            ' Cloned only on the first run after ConfigProject is reset, so dtProjectsToImport
            ' gets dtAllProjects' columns and PROJECTID key.
            If ConfigProject Then
                ConfigProject = False
                dtProjectsToImport = dtAllProjects.Clone()
            End If

            TotalProjects = dtAllProjects.Select($"Import = true").Length
            If dtAllProjects IsNot Nothing AndAlso dtAllProjects.Rows.Count > 0 Then
                ' index walks grid rows, while total counts only checked rows and feeds
                ' Status.Index. The splash therefore shows 2/3 for the second selected project
                ' even when it sits in the fifth grid row.
                For index = 0 To dtAllProjects.Rows.Count - 1
                    If dtAllProjects.Rows(index)("Import") IsNot DBNull.Value Then
                        If dtAllProjects.Rows(index)("Import") = True Then
                            State = 1
                            Dim Serverp As String = dtAllProjects.Rows(index)("PASSWORDSERVER")
                            Dim Passwordp As String = dtAllProjects.Rows(index)("PASSWORDPASSWORD")
                            Dim Userp As String = dtAllProjects.Rows(index)("PASSWORDUSER")
                            Dim Databasep As String = dtAllProjects.Rows(index)("PASSWORDDATABASE")
                            ProjectName = dtAllProjects.Rows(index)("PROJECTNAME")
                            ProjectId = dtAllProjects.Rows(index)("PROJECTID")
                            License = dtAllProjects.Rows(index)("LICENSESERIAL")
                            Try
                                total += 1
                                ' A server that does not answer skips everything else for that
                                ' project, so the project is neither staged nor imported.
                                If SqlHelper.IsHostAvailable(Serverp, 2) Then
                                    Status.Status = Funciones.StatusProcess.Downloading
                                    Status.ProjectName = ProjectName
                                    Status.StepProcess = StepProcess.Projects
                                    ' Worked progress: with TotalProjects 4 and two projects done,
                                    ' Progress is 2.0. The first report of the third project
                                    ' raises it to 2.2, shown as round(100 * 2.2 / 4) = 55%.
                                    Status.Progress += 0.2
                                    Status.Index = total
                                    Status.ProjectId = CInt(ProjectId)
                                    Status.MessageError = String.Empty
                                    SetProgressStatusDownload(Status)

                                    Dim cnx As String = SqlHelper.BuildSQLConnectionString(Serverp, Userp, Passwordp, Databasep)
                                    [GLOBAL].CONFIG.PassConnectionString = cnx
                                    State += 1
                                    ' Two projects count as sharing data when both
                                    ' PASSWORDDATABASE and PASSWORDSERVER match a project already
                                    ' staged in this run. The later one is staged with Compartido
                                    ' SI and no groups, puestos or users are read again, so each
                                    ' source database is read once per run.
                                    Dim FiltroP As String = $"PASSWORDDATABASE = '{dtAllProjects.Rows(index)("PASSWORDDATABASE")}' AND PASSWORDSERVER = '{dtAllProjects.Rows(index)("PASSWORDSERVER")}'"
                                    Dim ProjectsPX As DataRow() = dtProjectsToImport.Select(FiltroP)
                                    Dim row As DataRow() = dtProjectsToImport.Select($"PROJECTID = '{dtAllProjects.Rows(index)("PROJECTID")}'")
                                    If ProjectsPX IsNot Nothing AndAlso ProjectsPX.Length > 0 Then
                                        ' The shared branch adds the 0.6 that the three readers
                                        ' would otherwise add in 0.2 steps, keeping each project
                                        ' at 1.0 in total.
                                        Status.Progress += 0.6
                                        SetProgressStatusDownload(Status)
                                        dtProjectsToImport.ImportRow(dtAllProjects.Rows(index))
                                        Dim rows As DataRow() = dtProjectsToImport.Select($"PROJECTID = '{dtAllProjects.Rows(index)("PROJECTID")}'")
                                        If rows.Length > 0 Then
                                            rows(0)("Compartido") = "SI"
                                        End If
                                    Else
                                        ' Readers run in this order so relations are collected
                                        ' before users are sorted. Each reader's True result means
                                        ' it added rows to a conflict table.
                                        Dim Grupos As Boolean = ObtenerGrupos(PROCNASA.Classes.CLS_GROUP.GetAllGroups(cnx))
                                        Status.Progress += 0.2
                                        SetProgressStatusDownload(Status)
                                        Dim Relaciones As Boolean = ObtenerRelaciones(PROCNASA.Classes.CLS_GROUP.GetAllRelations(cnx))
                                        Dim Puestos As Boolean = ObtenerPuestos(PROCNASA.Classes.CLS_PUESTO.GetAllPuestos(cnx))
                                        Status.Progress += 0.2
                                        SetProgressStatusDownload(Status)
                                        Dim Usuarios As Boolean = ObtenerUsuarios(PROCNASA.Classes.CLS_USUARIO.GetAllUsuario_(cnx))
                                        Status.Progress += 0.2
                                        SetProgressStatusDownload(Status)
                                        ' The modal form receives the same conflict and staging
                                        ' table objects this control keeps, and it opens only when
                                        ' some reader returned True.
                                        If Grupos OrElse Puestos OrElse Relaciones Or Usuarios Then
                                            Dim frm As New LORVAVEX.MINETRA.Corporate.Forms.xCCP190010 With {.IsFirstImport = IsFirstImport, .DtConflictosGrupos = dtConflictosGrupos, .DtConflictosPuestos = dtConflictosPuestos, .DtConflictosUsuarios = dtConflictosUsuarios, .DtGruposFinal = dtGruposToImport, .DtPuestosFinal = dtPuestosToImport,
                                                    .DtUsuariosFinal = dtUsuariosToImport}
                                            frm.ShowDialog()
                                            frm.Dispose()
                                        End If
                                        ' Staged after the conflict form closes. Compartido NO
                                        ' marks a project whose own database was read.
                                        dtProjectsToImport.ImportRow(dtAllProjects.Rows(index))
                                        Dim rowsP As DataRow() = dtProjectsToImport.Select($"PROJECTID = '{dtAllProjects.Rows(index)("PROJECTID")}'")
                                        If rowsP.Length > 0 Then
                                            rowsP(0)("Compartido") = "NO"
                                        End If
                                    End If

                                    'Productos
                                    Try
                                        ' Product failures only reach the console, so a project
                                        ' whose products cannot be read still counts as downloaded
                                        ' and adds its last 0.2.
                                        Me.AllProducts = CLS_ProductsProcess.GetProducts(New CLS_ProjectInfo With {.Id = CInt(ProjectId), .LicenseSerial = License})

                                        ' The ebook connection values and the license are copied
                                        ' into the global config just before GetSatellites is
                                        ' called.
                                        [GLOBAL].CONFIG.DbSystem = dtAllProjects.Rows(index)("EBOOKDATABASE")
                                        [GLOBAL].CONFIG.Username = dtAllProjects.Rows(index)("EBOOKUSER")
                                        [GLOBAL].CONFIG.Server = dtAllProjects.Rows(index)("EBOOKSERVER")
                                        [GLOBAL].CONFIG.Password = dtAllProjects.Rows(index)("EBOOKPASSWORD")
                                        [GLOBAL].CONFIG.LicenseSerial = License

                                        ' The ebook server is tested separately. When it does not
                                        ' answer, the project gets no product rows but is still
                                        ' staged.
                                        If SqlHelper.IsHostAvailable([GLOBAL].CONFIG.Server, 5) Then
                                            Dim satelites As List(Of CLS_SatelliteInfo) = New CLS_SatelliteBAL().GetSatellites()
                                            TableProducts(satelites, CInt(ProjectId), ProjectName)
                                        End If
                                    Catch ex As Exception
                                        Console.WriteLine("Error ---> " + ex.Message)
                                    End Try

                                    Status.Progress += 0.2
                                    Status.StepProcess = StepProcess.Products
                                    SetProgressStatusDownload(Status)
                                Else
                                    Status.Status = Funciones.StatusProcess.Fail
                                    Status.Index = total
                                    Status.Progress = total
                                    Status.ProjectId = CInt(ProjectId)
                                    Status.MessageError = "No se pudo conectar con el servidor"
                                    SetProgressStatusDownload(Status)
                                End If
                            Catch ex As Exception
                                ' A failure inside one project rounds Progress up to the next
                                ' whole number, e.g. 2.4 becomes 3, reports it on both columns,
                                ' and the loop continues with the next row. Index here is the grid
                                ' row position, not total.
                                With Status
                                    Status.Status = Funciones.StatusProcess.Fail
                                    .Index = index
                                    .Progress = Math.Ceiling(.Progress)
                                    .ProjectId = CInt(ProjectId)
                                    .MessageError = $"GetDataProjects: {ex.Message}"
                                    SetProgressStatusDownload(Status)
                                End With
                            End Try

                        End If
                    End If
                Next
                ' FINISHED hides the download splash, starts the import and re-enables the
                ' buttons. ERROR from the outer catch only hides the splash and re-enables the
                ' buttons. FINISHED is not fired when dtAllProjects is empty or when the
                ' outer catch runs.
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})
            End If
        Catch ex As Exception
            ' Failures outside the per-project catch stop the whole pass. CallBack_DownloadData's
            ' ERROR case hides the splash and re-enables the buttons, and no import follows.
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                Status.Status = Funciones.StatusProcess.Fail
                Status.Index = total
                Status.Progress = Math.Ceiling(Status.Progress)
                Status.ProjectId = CInt(ProjectId)
                Status.MessageError = $"GetDataProjects: {ex.Message}"
                SetProgressStatusDownload(Status)
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = Status.MessageError})
            End If
        Finally
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Handles download-pass events. PROGRESS_DOWNLOAD finds the grid row by PROJECTID and writes
    ''' the status into the project column for the Projects step and into the data column for the
    ''' Products step. When MessageError is set, the status goes into both columns. Other steps only
    ''' move the bar.
    ''' </summary>
    Private Sub CallBack_DownloadData(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR"
                    SplashDownload.Hide()
                    MessageBox.Show($"Error: {e.Response.StrValue}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    EnableButtons(True)
                Case "PROGRESS_DOWNLOAD"
                    Dim Response As ProcessStatus = TryCast(e.Response.Obj, ProcessStatus)
                    Dim Projects As DataRow() = dtAllProjects.Select($"PROJECTID = '{Response.ProjectId}'")

                    If Projects IsNot Nothing AndAlso Projects.Length > 0 Then
                        Dim row As DataRow = Projects(0)
                        SplashDownload.SetDescription($"Descargando {Response.Index}/{TotalProjects}")
                        ' Math.Max keeps the divisor at least 1 when TotalProjects is 0.
                        SplashDownload.SetProgressValue(Convert.ToInt32(Math.Round(100 * Response.Progress / Math.Max(1, TotalProjects))))
                        If String.IsNullOrWhiteSpace(Response.MessageError) Then
                            Select Case Response.StepProcess
                                Case StepProcess.Projects
                                    UpdateRow(row, ImportGridColumn.FieldName, Response)
                                Case StepProcess.Products
                                    UpdateRow(row, DataGridColumn.FieldName, Response)
                            End Select
                        Else
                            UpdateRow(row, ImportGridColumn.FieldName, Response)
                            UpdateRow(row, DataGridColumn.FieldName, Response)
                        End If
                    End If
                Case "CANCELLED"
                    MessageBox.Show($"Importación cancelada", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "SHOWLOADING"
                    EnableButtons(False)
                    SplashDownload.SetProgressValue(0)
                    SplashDownload.SetDescription($"Descargando {e.Response.StrValue}: {e.Response.IntValue + 1}/{TotalProjects}")
                    SplashDownload.Show()
                ' The download handler ignores HIDELOADING, and the splash closes on FINISHED
                ' or ERROR instead.
                Case "HIDELOADING"
                Case "FINISHED"
                    SplashDownload.Hide()
                    ' The import starts only when at least one project was staged. If every server
                    ' failed, the pass ends here with the buttons re-enabled.
                    If dtProjectsToImport IsNot Nothing AndAlso dtProjectsToImport.Rows.Count > 0 Then
                        CallBackImport.RunMethod(New System.Threading.Thread(Sub() ImportDataToDbMinetra(CallBackImport)))
                    End If
                    EnableButtons(True)
            End Select
        Catch ex As Exception
            MessageBox.Show($"CallBack_DownloadData: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the bookkeeping columns that staging and import write: IdInterno, untyped; PROJECT_ID
    ''' unless IdProject is False; PROJECT_NAME; NewId; and ID only when the table lacks it. Adding
    ''' a column name twice throws. Each caller passes a freshly read table, and dtUsuariosImported
    ''' is passed only while ConfigUser is True.
    ''' </summary>
    Private Sub AddControlColumns(ByRef Table As DataTable, Optional ByVal IdProject As Boolean = True)
        Table.Columns.Add("IdInterno")
        If IdProject Then Table.Columns.Add("PROJECT_ID", GetType(Integer))
        Table.Columns.Add("PROJECT_NAME", GetType(String))
        Table.Columns.Add("NewId", GetType(Integer))
        If Not Table.Columns.Contains("ID") Then
            Table.Columns.Add("ID", GetType(Integer))
        End If
    End Sub

    ''' <summary>
    ''' Sorts one project's groups by GROUP_NAME plus GROUP_DESCRIPTION, looking first in DbMinetra
    ''' and then in groups staged from earlier projects. An unmatched group is numbered and staged.
    ''' A match other than Grupo Default puts the incoming row in dtConflictosGrupos. Only a match
    ''' from staging also copies the staged rows there and makes the result True; a DbMinetra match
    ''' leaves it False. Matches on Grupo Default are dropped.
    ''' </summary>
    Private Function ObtenerGrupos(ByVal ListGroups As DataTable) As Boolean
        Dim HayGrupoEnProyecto As Boolean
        If ListGroups IsNot Nothing AndAlso ListGroups.Rows.Count > 0 Then
            AddControlColumns(ListGroups)
            If ConfigGroup Then
                ConfigGroup = False
                ' Conflict and staging tables share the incoming schema, including the control
                ' columns just added, so ImportRow keeps every value.
                dtGruposToImport = ListGroups.Clone
                dtConflictosGrupos = ListGroups.Clone
            End If
            For Each row1 As DataRow In ListGroups.Rows
                row1("PROJECT_NAME") = ProjectName
                row1("PROJECT_ID") = ProjectId
                ' Doubling single quotes keeps the Select filter valid for names and descriptions
                ' that contain a quote.
                Dim Filter As String = $"GROUP_NAME = '{row1("GROUP_NAME").ToString().Replace("'", "''")}' AND GROUP_DESCRIPTION = '{row1("GROUP_DESCRIPTION").ToString().Replace("'", "''")}'"

                Dim RowsMinetra As DataRow() = dtGruposImported.Select(Filter)
                If RowsMinetra.Length = 0 Then
                    RowsMinetra = dtGruposToImport.Select(Filter)
                End If

                If RowsMinetra.Length > 0 Then '¿Si ya existe?

                    If Not RowsMinetra(0)("GROUP_NAME") = "Grupo Default" Then '¿Es el grupo default?

                        For Each rowC As DataRow In RowsMinetra

                            ' Destination rows are skipped here because that table's TableName
                            ' equals the DbMinetra database name. Staged rows copy CVE_ENC into ID
                            ' and are labelled DBMINETRA when the staged table has a CVE_ENC
                            ' column.
                            If RowsMinetra(0).Table.TableName <> [GLOBAL].CONFIG_CORP.DbMinetraDataBase Then
                                If dtGruposToImport.Columns.Contains("CVE_ENC") Then
                                    rowC("ID") = rowC("CVE_ENC")
                                    rowC("PROJECT_NAME") = "DBMINETRA"
                                End If
                                dtConflictosGrupos.ImportRow(rowC)
                                HayGrupoEnProyecto = True
                            End If
                        Next

                        dtConflictosGrupos.ImportRow(row1)
                    End If
                Else
                    ' IdInterno numbers staged groups across all projects of the run, e.g. 1, 2, 3
                    ' for project A and 4, 5 for project B.
                    IdInternoGroup += 1
                    row1("IdInterno") = IdInternoGroup
                    dtGruposToImport.ImportRow(row1)
                End If
            Next
        End If
        Return HayGrupoEnProyecto
    End Function

    ''' <summary>
    ''' Follows the same scheme as ObtenerGrupos but matches on CVEPUESS alone. A match is a
    ''' conflict only when DESPUESS differs and the existing key is not SIST. A match with the same
    ''' description is neither staged nor listed, so the existing puesto is reused. Example: key GER
    ''' with equal DESPUESS in two projects stages only the first.
    ''' </summary>
    Private Function ObtenerPuestos(ByVal ListPuestos As DataTable) As Boolean
        Dim HayPuestoEnProyecto As Boolean
        If ListPuestos IsNot Nothing AndAlso ListPuestos.Rows.Count > 0 Then
            AddControlColumns(ListPuestos)
            If ConfigPuesto Then
                ConfigPuesto = False
                dtPuestosToImport = ListPuestos.Clone
                dtConflictosPuestos = ListPuestos.Clone
            End If
            For Each row1 As DataRow In ListPuestos.Rows
                row1("PROJECT_NAME") = ProjectName
                row1("PROJECT_ID") = ProjectId

                Dim Filter As String = $"CVEPUESS = '{row1("CVEPUESS")}'"

                Dim RowsMinetra As DataRow() = dtPuestosImported.Select(Filter)
                If RowsMinetra.Length = 0 Then
                    RowsMinetra = dtPuestosToImport.Select(Filter)
                End If

                If RowsMinetra IsNot Nothing AndAlso RowsMinetra.Length > 0 Then '¿Ya existe
                    If RowsMinetra(0)("DESPUESS") <> row1("DESPUESS") AndAlso Not RowsMinetra(0)("CVEPUESS") = "SIST" Then
                        For Each rowC As DataRow In RowsMinetra
                            If RowsMinetra(0).Table.TableName <> [GLOBAL].CONFIG_CORP.DbMinetraDataBase Then
                                If dtPuestosToImport.Columns.Contains("CVE_ENC") Then
                                    rowC("ID") = rowC("CVE_ENC")
                                    rowC("PROJECT_NAME") = "DBMINETRA"
                                End If
                                dtConflictosPuestos.ImportRow(rowC)
                                HayPuestoEnProyecto = True
                            End If
                        Next
                        dtConflictosPuestos.ImportRow(row1)
                    End If
                Else
                    ' Only puestos with a new key reach staging, so dtPuestosToImport holds at
                    ' most one row per CVEPUESS from this path.
                    IdInternoPuesto += 1
                    row1("IdInterno") = IdInternoPuesto
                    dtPuestosToImport.ImportRow(row1)
                End If
            Next
        End If
        Return HayPuestoEnProyecto
    End Function

    ''' <summary>
    ''' Copies one project's relations into dtRelationGroupsUsers, tagging each with the current
    ''' project name and id. The table is re-cloned at the first relation read of a run. The second
    ''' loop gives the current project's id to any accumulated row whose PROJECT_ID is still DBNull.
    ''' </summary>
    Private Function ObtenerRelaciones(ByVal ListRelation As DataTable) As Boolean
        If ListRelation IsNot Nothing AndAlso ListRelation.Rows.Count > 0 Then
            ListRelation.Columns.Add("PROJECT_ID")
            ListRelation.Columns.Add("PROJECT_NAME")
            If ConfigRelation Then
                ConfigRelation = False
                dtRelationGroupsUsers = ListRelation.Clone
            End If
            For Each row As DataRow In ListRelation.Rows

                row("PROJECT_NAME") = ProjectName
                row("PROJECT_ID") = ProjectId
                dtRelationGroupsUsers.ImportRow(row)
            Next
            For Each row As DataRow In dtRelationGroupsUsers.Rows
                If row("PROJECT_ID") Is DBNull.Value Then
                    row("PROJECT_ID") = ProjectId
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Sorts one project's users by INICPW after lowercasing EMAIL. A user found nowhere is
    ''' numbered and staged, and a match with the same email is dropped. A DbMinetra match with a
    ''' different email stages the incoming row once, without IdInterno, and records no conflict. A
    ''' staged match with a different email puts both rows in dtConflictosUsuarios and makes the
    ''' result True.
    ''' </summary>
    Private Function ObtenerUsuarios(ByVal ListUsuarios As DataTable) As Boolean

        Dim HayUsuarioEnProyecto As Boolean
        If ListUsuarios IsNot Nothing AndAlso ListUsuarios.Rows.Count > 0 Then
            AddControlColumns(ListUsuarios)
            Try
                If ConfigUser Then
                    ConfigUser = False
                    dtUsuariosToImport = ListUsuarios.Clone
                    dtConflictosUsuarios = ListUsuarios.Clone
                    ' dtUsuariosImported gets the control columns without PROJECT_ID, so rows
                    ' matched in it can carry ID and PROJECT_NAME.
                    AddControlColumns(dtUsuariosImported, False)

                End If
                For Each row1 As DataRow In ListUsuarios.Rows
                    ' Every user of every project is recorded here, whatever the outcome below.
                    ' InitTable must have created the table first, which LoadProjects does through
                    ' ClearVariables.
                    dtRelationProjectsUsers.Rows.Add({row1("INICPW"), ProjectName})
                    row1("PROJECT_NAME") = ProjectName
                    row1("PROJECT_ID") = ProjectId
                    row1("EMAIL") = row1("EMAIL").ToString.ToLower

                    Dim Filter As String = $"INICPW = '{row1("INICPW")}'"

                    Dim RowsMinetra As DataRow() = dtUsuariosImported.Select(Filter)
                    Dim IsInDestinyDb As Boolean = False
                    If RowsMinetra.Length = 0 Then
                        RowsMinetra = dtUsuariosToImport.Select(Filter)
                    Else
                        IsInDestinyDb = True
                    End If

                    If RowsMinetra IsNot Nothing AndAlso RowsMinetra.Length > 0 Then '¿Ya existe
                        Dim Initials As String = RowsMinetra(0)("INICPW")
                        If RowsMinetra(0)("EMAIL") <> row1("EMAIL") Then
                            If IsInDestinyDb Then
                                For Each rowC1 As DataRow In RowsMinetra
                                    If rowC1.Table.Columns.Contains("CVE_ENC") Then
                                        rowC1("ID") = rowC1("CVE_ENC")
                                    End If
                                    ' Staging the incoming row only when no staged user has these
                                    ' initials keeps one staged row per INICPW across projects.
                                    Dim rowsUsers As DataRow() = dtUsuariosToImport.Select($"INICPW = '{rowC1("INICPW").ToString()}'")
                                    If rowsUsers IsNot Nothing Then
                                        If rowsUsers.Length <= 0 Then
                                            dtUsuariosToImport.ImportRow(row1)
                                        End If
                                    End If
                                Next
                            Else
                                For Each rowC As DataRow In RowsMinetra
                                    If RowsMinetra(0).Table.TableName = [GLOBAL].CONFIG_CORP.DbMinetraDataBase Then
                                        If Not dtUsuariosImported.Columns.Contains("ID") Then
                                            dtUsuariosImported.Columns.Add("ID", GetType(Integer))
                                            dtUsuariosImported.Columns.Add("PROJECT_NAME", GetType(String))
                                        End If
                                        rowC("ID") = rowC("CVE_ENC")
                                        rowC("PROJECT_NAME") = "DBMINETRA"
                                    Else
                                        If dtUsuariosToImport.Columns.Contains("CVE_ENC") Then
                                            rowC("ID") = rowC("CVE_ENC")
                                            rowC("PROJECT_NAME") = "DBMINETRA"
                                        End If
                                    End If
                                    dtConflictosUsuarios.ImportRow(rowC)
                                    HayUsuarioEnProyecto = True
                                Next
                                dtConflictosUsuarios.ImportRow(row1)
                            End If

                        End If
                    Else
                        ' New users are numbered like groups and puestos, across all projects of
                        ' the run.
                        IdInternoUsuario += 1
                        row1("IdInterno") = IdInternoUsuario
                        dtUsuariosToImport.ImportRow(row1)
                    End If

                Next

            Catch ex As Exception
                ' A failure shows a message box from the worker thread and ends the loop over this
                ' project's users. The function then returns whatever it found before the failure.
                MessageBox.Show($"Import: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
        Return HayUsuarioEnProyecto
    End Function

    ''' <summary>
    ''' Import pass, run on a background thread after the download. For each staged project it saves
    ''' the project when the corporate database lacks it, then writes that project's staged groups,
    ''' puestos, users and products. Each new id goes into NewId, or into ID for products, with 0 on
    ''' failure. Each of the five stages adds 0.2 to Progress, so a finished project adds 1.0. A
    ''' project skipped for lacking a Consecutivo adds nothing.
    ''' </summary>
    Private Sub ImportDataToDbMinetra(ByVal Callback As CLS_BackgroundCallBack)
        Try

            Dim index As Integer = 0
            Dim ProyectoBal As New CLS_Proyecto_BAL
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            If dtProjectsToImport IsNot Nothing AndAlso dtProjectsToImport.Rows.Count > 0 Then
                TotalProjects = dtProjectsToImport.Rows.Count
                Dim ProcessImportFile As New ProcessStatus With {.TypeProcess = TypeProcess.Import, .Message = String.Empty, .MessageError = String.Empty, .Progress = 0}
                For Each row As DataRow In dtProjectsToImport.Rows
                    Try
                        index += 1
                        ' GetEntityObject builds the project entity from the staged row.
                        ProjectInfo = ProyectoBal.GetEntityObject(row)
                        ProcessImportFile.Status = Funciones.StatusProcess.Processing
                        ProcessImportFile.ProjectName = ProjectInfo.ConfigurationName
                        ProcessImportFile.StepProcess = StepProcess.Projects
                        ProcessImportFile.Index = index
                        ProcessImportFile.ProjectId = ProjectInfo.Id
                        ProcessImportFile.MessageError = String.Empty
                        SetProgressStatusImport(ProcessImportFile)
                        ' The save runs only when ProjectsImported is loaded and holds no project
                        ' with this Id. Projects already present go straight to their groups, and
                        ' so does every project when the list is Nothing.
                        If ProjectsImported IsNot Nothing AndAlso ProjectsImported.Count >= 0 AndAlso ProjectsImported.Find(Function(x) x.Id = ProjectInfo.Id) Is Nothing Then

                            If ProjectInfo IsNot Nothing Then
                                ProjectInfo.MinetraDatabase = [GLOBAL].CONFIG_CORP.DbMinetraDataBase
                                ProjectInfo.MinetraPassword = [GLOBAL].CONFIG_CORP.DbMinetraPassword
                                ProjectInfo.MinetraServer = [GLOBAL].CONFIG_CORP.DbMinetraServer
                                ProjectInfo.MinetraUser = [GLOBAL].CONFIG_CORP.DbMinetraUser
                                ' Save returns the new consecutive number. Only a positive value
                                ' is written back to the row and sent through SaveProjectsWS.
                                ' License is the field last set in GetDataProjects.
                                Dim ProjectId As Integer = ProyectoBal.Save(ProjectInfo, License)
                                If ProjectId > 0 Then
                                    ProjectInfo.Consecutivo = ProjectId
                                    ProyectoBal.SaveProjectsWS(ProjectInfo)
                                    row("Consecutivo") = ProjectId
                                End If
                            End If

                            ' A project left with Consecutivo 0 or less is skipped entirely, so
                            ' none of its groups, puestos, users or products are written.
                            If ProjectInfo.Consecutivo <= 0 Then
                                Continue For
                            End If
                        End If

                        ProcessImportFile.Status = Funciones.StatusProcess.Success
                        ProcessImportFile.StepProcess = StepProcess.Projects
                        ProcessImportFile.Progress += 0.2
                        SetProgressStatusImport(ProcessImportFile)
                        'Grupos

                        If dtGruposToImport IsNot Nothing AndAlso dtGruposToImport.Rows.Count > 0 Then
                            ' PROJECT_ID in the staged tables holds the text of ProjectId, so the
                            ' filter quotes the numeric Id.
                            Dim rows As DataRow() = dtGruposToImport.Select($"PROJECT_ID = '{ProjectInfo.Id}'")

                            If rows IsNot Nothing AndAlso rows.Count > 0 Then
                                For Each Row1 As DataRow In rows
                                    If Row1("PROJECT_ID") = ProjectInfo.Id Then
                                        Try
                                            ' NewId records the id DbMinetra gave the group. The
                                            ' user step below reads it to resolve a user's group
                                            ' by name.
                                            Dim Id As Integer = PROCNASA.Classes.CLS_GROUP.GetEntityObject(Row1).SaveInDbMinetra(ProjectInfo.Id, ProjectInfo.LicenseSerial)
                                            If Id > 0 Then
                                                Row1("NewId") = Id
                                            End If
                                        Catch ex As Exception
                                            Row1("NewId") = 0
                                        End Try
                                    End If
                                Next

                            End If
                        End If

                        ProcessImportFile.Status = Funciones.StatusProcess.Success
                        ProcessImportFile.StepProcess = StepProcess.Groups
                        ProcessImportFile.Progress += 0.2
                        SetProgressStatusImport(ProcessImportFile)
                        'Puestos
                        If dtPuestosToImport IsNot Nothing AndAlso dtPuestosToImport.Rows.Count > 0 Then
                            Dim rows As DataRow() = dtPuestosToImport.Select($"PROJECT_ID = '{ProjectInfo.Id}'")

                            If rows.Length > 0 Then
                                For Each Row1 As DataRow In rows
                                    Try
                                        ' Every puesto is saved with the License field, not with
                                        ' the current project's own serial.
                                        Dim IdPuesto As Integer = PROCNASA.Classes.CLS_PUESTO.GetEntityObject(Row1).SaveInDbMinetra(License)
                                        If IdPuesto > 0 Then
                                            Row1("NewId") = IdPuesto
                                        End If
                                    Catch ex As Exception
                                        Row1("NewId") = 0
                                    End Try
                                Next
                            End If
                        End If

                        ProcessImportFile.Status = Funciones.StatusProcess.Success
                        ProcessImportFile.StepProcess = StepProcess.Puess
                        ProcessImportFile.Progress += 0.2
                        SetProgressStatusImport(ProcessImportFile)

                        'USUARIO
                        If dtUsuariosToImport IsNot Nothing AndAlso dtUsuariosToImport.Rows.Count > 0 Then
                            Dim rows As DataRow() = dtUsuariosToImport.Select($"PROJECT_ID = '{ProjectInfo.Id}'")
                            For Each Row1 As DataRow In rows
                                Dim User As PROCNASA.Classes.CLS_USUARIO = PROCNASA.Classes.CLS_USUARIO.GetEntityObject(Row1)
                                ' If no relation row matches the user's ID and PROJECT_ID,
                                ' RowRUG(0) below throws, and the catch records NewId 0 for that
                                ' user.
                                Dim FilterDbMinetra As String = $"USER_ID = '{Row1("ID")}' AND PROJECT_ID = '{Row1("PROJECT_ID")}'"
                                Dim RowRUG As DataRow() = dtRelationGroupsUsers.Select(FilterDbMinetra)
                                ' Group resolution: a DbMinetra group with the same name gives its
                                ' CVE_ENC. Otherwise a staged group with that name gives its NewId
                                ' once saved with a positive id, and a name found nowhere gives
                                ' GroupId 1. A staged group whose save failed leaves GroupId as
                                ' GetEntityObject set it.
                                Dim FilterMinetra As String = $"GROUP_NAME = '{Row1("GROUP_NAME").ToString().Replace("'", "''")}'"
                                Dim RowsMinetraGroups As DataRow() = dtGruposImported.Select(FilterMinetra)
                                If RowsMinetraGroups.Length > 0 Then
                                    User.GroupId = RowsMinetraGroups(0)("CVE_ENC")
                                Else
                                    Dim rowsNew As DataRow() = dtGruposToImport.Select(FilterMinetra)
                                    If rowsNew.Length > 0 Then
                                        If rowsNew(0)("NewId") IsNot DBNull.Value AndAlso rowsNew(0)("NewId") > 0 Then
                                            User.GroupId = rowsNew(0)("NewId")
                                        End If
                                    Else
                                        User.GroupId = 1
                                    End If
                                End If

                                ' Puesto resolution follows the same order but keeps the key
                                ' instead of an id: the DbMinetra key, else the staged key once
                                ' saved, else SIST when the key is unknown.
                                Dim FilterMinetraP As String = $"CVEPUESS='{Row1("CVEPUESS")}'"
                                Dim RowsMinetraP As DataRow() = dtPuestosImported.Select(FilterMinetraP)
                                If RowsMinetraP.Length > 0 Then
                                    User.ClavePuesto = RowsMinetraP(0)("CVEPUESS").ToString
                                Else
                                    Dim rowsNewP As DataRow() = dtPuestosToImport.Select(FilterMinetraP)
                                    If rowsNewP.Length > 0 Then
                                        If rowsNewP(0)("NewId") IsNot DBNull.Value AndAlso rowsNewP(0)("NewId") > 0 Then
                                            User.ClavePuesto = rowsNewP(0)("CVEPUESS").ToString
                                        End If
                                    Else
                                        User.ClavePuesto = "SIST"
                                    End If
                                End If

                                Try
                                    ' A user with an empty GroupCode or ClavePuesto is not written
                                    ' and gets NewId 0. A user whose initials already exist in
                                    ' DbMinetra is not inserted again; the existing ID is used and
                                    ' permissions are still saved.
                                    If User.GroupCode.Length > 0 And User.ClavePuesto.Length > 0 Then

                                        Dim IdUsuario As Integer

                                        Dim ExistingUser As PROCNASA.Classes.CLS_USUARIO = LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(User.Iniciales)
                                        If ExistingUser Is Nothing Then
                                            IdUsuario = User.ImportToDbMinetra(RowRUG(0), License)

                                        Else
                                            IdUsuario = ExistingUser.ID
                                        End If

                                        If IdUsuario > 0 Then
                                            ' Permissions are saved only when the user ended with
                                            ' a positive id.
                                            Call SavePermisivoProyecto(User)
                                            Row1("NewId") = IdUsuario
                                        End If
                                    Else
                                        Row1("NewId") = 0
                                    End If

                                Catch ex As Exception
                                    Row1("NewId") = 0
                                End Try

                            Next
                        End If

                        ProcessImportFile.Status = Funciones.StatusProcess.Success
                        ProcessImportFile.StepProcess = StepProcess.Users
                        ProcessImportFile.Progress += 0.2
                        SetProgressStatusImport(ProcessImportFile)
                        ' A short pause separates the Users report from the Processing report for
                        ' the Products step.
                        Thread.Sleep(100)
                        ProcessImportFile.Status = Funciones.StatusProcess.Processing
                        ProcessImportFile.StepProcess = StepProcess.Products
                        SetProgressStatusImport(ProcessImportFile)

                        Dim BalProducts As New CLS_Producto_BAL
                        ' The global corporate license serial is switched to the project's own
                        ' serial before its products are saved. Products are matched to the
                        ' project by PROJECTID, stored as text. Imported gets Success or Fail, and
                        ' ID gets the new id or 0.
                        If dtProducts IsNot Nothing AndAlso dtProducts.Rows.Count > 0 Then
                            Dim rows As DataRow() = dtProducts.Select($"PROJECTID = '{ProjectInfo.Id}'")
                            If rows.Length > 0 Then
                                [GLOBAL].CONFIG_CORP.LicenseSerial = ProjectInfo.LicenseSerial
                                For Each Row1 As DataRow In rows
                                    Try
                                        Dim IdProduct As Integer = BalProducts.SaveByName(BalProducts.GetEntityObject(Row1), ProjectInfo.Id, ProjectInfo.ProjectKey)
                                        Row1("Imported") = If(IdProduct > 0, Funciones.StatusProcess.Success, Funciones.StatusProcess.Fail)
                                        Row1("ID") = If(IdProduct > 0, IdProduct, 0)
                                    Catch ex As Exception
                                        Row1("ID") = 0
                                    End Try
                                Next
                            End If

                        End If
                        ProcessImportFile.Status = Funciones.StatusProcess.Success
                        ProcessImportFile.StepProcess = StepProcess.Products
                        ProcessImportFile.Progress += 0.2
                        ProcessImportFile.Message = "IMPORTACION COMPLETA"
                        SetProgressStatusImport(ProcessImportFile)

                    Catch ex As Exception
                        MessageBox.Show("Error" & ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                Next
            Else
                MessageBox.Show($"No hay datos para importar", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' FINISHED is raised even when nothing was staged, so the results step in
            ' CallBack_ImportData still runs.
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})

        Catch ex As Exception
            If CallBackImport.CancellationPending Then
                Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = String.Format("ImportData: {0}", ex.Message)})
            End If
        Finally
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Handles import-pass events. Progress updates mirror the download handler, except that a
    ''' Products report without error passes Enable True, which sets the field behind
    ''' ImportarGridColumn to False. FINISHED rereads the project list for the license, serializes
    ''' it when it is not empty, offers the results form and sets Complete.
    ''' </summary>
    Private Sub CallBack_ImportData(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR"
                    MessageBox.Show($"Error: {e.Response.StrValue}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "CANCELLED"
                    MessageBox.Show($"La importación fue cancelada ", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "SHOWLOADING"
                    SplashImport.SetProgressValue(0)
                    SplashImport.SetDescription($"Importando {e.Response.IntValue + 1}/{TotalProjects}")
                    SplashImport.Show()
                Case "HIDELOADING"
                    SplashImport.Hide()
                Case "PROGRESS_IMPORT"
                    Dim Response As ProcessStatus = TryCast(e.Response.Obj, ProcessStatus)
                    Dim Projects As DataRow() = dtAllProjects.Select($"PROJECTID = '{Response.ProjectId}'")

                    If Projects IsNot Nothing AndAlso Projects.Length > 0 Then
                        Dim row As DataRow = Projects(0)
                        SplashImport.SetDescription($"Importanto {Response.Index}/{TotalProjects}")
                        SplashImport.SetProgressValue(Convert.ToInt32(Math.Round(100 * Response.Progress / Math.Max(1, TotalProjects))))
                        If String.IsNullOrWhiteSpace(Response.MessageError) Then
                            Select Case Response.StepProcess
                                Case StepProcess.Projects
                                    UpdateRow(row, ImportGridColumn.FieldName, Response)
                                Case StepProcess.Products
                                    UpdateRow(row, DataGridColumn.FieldName, Response, True)
                            End Select
                        Else
                            UpdateRow(row, ImportGridColumn.FieldName, Response)
                            UpdateRow(row, DataGridColumn.FieldName, Response)
                        End If
                    End If
                Case "FINISHED"
                    Dim list As List(Of CLS_ProjectInfo) = ProjectBAL.GetProjects(LicenseInfo.SerialKey)

                    If list IsNot Nothing AndAlso list.Count > 0 Then
                        ProjectBAL.SerializeProjects(list)
                    End If

                    If MessageBox.Show($"Información Importada{Environment.NewLine}¿Desea ver el resultado de la importacion?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                        ' The results form receives the staging tables themselves, with the NewId,
                        ' ID and Imported values the import wrote.
                        Dim frm As New LORVAVEX.MINETRA.Corporate.Forms.xCCP240010 With {.DtGroups = dtGruposToImport, .DtProjects = dtProjectsToImport, .DtUsers = dtUsuariosToImport,
                                                                                  .DtPuestos = dtPuestosToImport, .DtProducts = dtProducts}
                        frm.ShowDialog()
                        frm.Dispose()
                    End If

                    Complete = True

            End Select
        Catch ex As Exception
            MessageBox.Show($"CallBack_ImportData: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Raises PROGRESS_IMPORT through CallBackImport and then pauses 10 ms after each report.
    ''' </summary>
    Private Sub SetProgressStatusImport(ByVal Status As ProcessStatus)
        CallBackImport.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROGRESS_IMPORT", .Obj = Status})
        Thread.Sleep(10)
    End Sub

    ''' <summary>
    ''' Download reports go through CallBackGetData with no pause.
    ''' </summary>
    Private Sub SetProgressStatusDownload(ByVal Status As ProcessStatus)
        CallBackGetData.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROGRESS_DOWNLOAD", .Obj = Status})
    End Sub

    ''' <summary>
    ''' Writes one status into a grid row between BeginEdit and EndEdit. The status value goes into
    ''' ColumnName. The message column gets MessageError when present, otherwise Message. With
    ''' Enable True, the field of ImportarGridColumn is set to False.
    ''' </summary>
    Private Sub UpdateRow(ByVal row As DataRow, ByVal ColumnName As String, ByVal Status As ProcessStatus, Optional ByVal Enable As Boolean = False)
        row.BeginEdit()
        row(ColumnName) = Status.Status
        If Not String.IsNullOrWhiteSpace(Status.MessageError) Then
            row(MessageGridColumn.FieldName) = Status.MessageError
        Else
            row(MessageGridColumn.FieldName) = Status.Message
        End If

        If Enable Then
            row(ImportarGridColumn.FieldName) = False
        End If
        row.EndEdit()
    End Sub

    ''' <summary>
    ''' Full reset run before each project load. It empties the project list and every table,
    ''' recreates dtRelationProjectsUsers through InitTable and sets every Config flag to True, so
    ''' the next download rebuilds the staging schemas. A failure shows a message box and leaves the
    ''' rest of the reset undone.
    ''' </summary>
    Private Sub ClearVariables()
        'Project
        Try
            If ListProjects IsNot Nothing Then
                ListProjects.Clear()
            End If
            ' Emptying dtAllProjects in place keeps the instance held by dbMinetra and lets
            ' ListToDatatable refill it without key clashes.
            If dtAllProjects IsNot Nothing Then
                dtAllProjects.Rows.Clear()
            End If

            If dtProjectsToImport IsNot Nothing Then
                dtProjectsToImport.Rows.Clear()
            End If

            'Usuarios
            If dtUsuariosToImport IsNot Nothing Then
                dtUsuariosToImport.Rows.Clear()
            End If

            If dtConflictosUsuarios IsNot Nothing Then
                dtConflictosUsuarios.Rows.Clear()
            End If

            If dtUsuariosImported IsNot Nothing Then
                dtUsuariosImported.Clear()
            End If

            'Grupos
            If dtGruposToImport IsNot Nothing Then
                dtGruposToImport.Rows.Clear()
            End If

            If dtConflictosGrupos IsNot Nothing Then
                dtConflictosGrupos.Rows.Clear()
            End If

            If dtGruposImported IsNot Nothing Then
                dtGruposImported.Clear()
            End If

            'Puestos
            If dtPuestosToImport IsNot Nothing Then
                dtPuestosToImport.Rows.Clear()
            End If

            If dtConflictosPuestos IsNot Nothing Then
                dtConflictosPuestos.Rows.Clear()
            End If

            If dtPuestosImported IsNot Nothing Then
                dtPuestosImported.Clear()
            End If

            If dtRelationGroupsUsers IsNot Nothing AndAlso dtRelationGroupsUsers.Rows.Count > 0 Then
                If dtAllProjects IsNot Nothing Then
                    dtAllProjects.Rows.Clear()

                End If

            End If
            ' Only this reset calls InitTable, so user/project pairs accumulate across downloads
            ' until projects are reloaded.
            InitTable()
            ConfigProject = True
            ConfigGroup = True
            ConfigPuesto = True
            ConfigRelation = True
            ConfigUser = True

        Catch ex As Exception
            MessageBox.Show($"ClearVariables: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the grid table schema. Only Import, ImportData and ImportProject are typed; the other
    ''' columns hold strings. PROJECTID is the primary key, so adding two rows with the same project
    ''' Id throws a constraint error.
    ''' </summary>
    Private Sub EstructureTableProjects()
        dtAllProjects = New DataTable
        dtAllProjects.Columns.Add("Import", GetType(Boolean))
        dtAllProjects.Columns.Add("CVE_ENC")
        dtAllProjects.Columns.Add("PROJECTNAME")
        dtAllProjects.Columns.Add("PROJECTKEY")
        dtAllProjects.Columns.Add("PROJECTID")
        dtAllProjects.Columns.Add("FHA_ALTA")
        dtAllProjects.Columns.Add("EBOOKDATABASE")
        dtAllProjects.Columns.Add("EBOOKPASSWORD")
        dtAllProjects.Columns.Add("EBOOKSERVER")
        dtAllProjects.Columns.Add("EBOOKUSER")
        dtAllProjects.Columns.Add("CONFIGDATABASE")
        dtAllProjects.Columns.Add("CONFIGPASSWORD")
        dtAllProjects.Columns.Add("CONFIGSERVER")
        dtAllProjects.Columns.Add("CONFIGUSER")
        dtAllProjects.Columns.Add("PASSWORDDATABASE")
        dtAllProjects.Columns.Add("PASSWORDPASSWORD")
        dtAllProjects.Columns.Add("PASSWORDSERVER")
        dtAllProjects.Columns.Add("PASSWORDUSER")
        dtAllProjects.Columns.Add("MINETRADATABASE")
        dtAllProjects.Columns.Add("MINETRAPASSWORD")
        dtAllProjects.Columns.Add("MINETRASERVER")
        dtAllProjects.Columns.Add("MINETRAUSER")
        dtAllProjects.Columns.Add("LICENSEOBJECTID")
        dtAllProjects.Columns.Add("LICENSESERIAL")
        dtAllProjects.Columns.Add("CONSECUTIVO")
        dtAllProjects.Columns.Add("EXE_VERSION")
        dtAllProjects.Columns.Add("ImportData", GetType(Integer))
        dtAllProjects.Columns.Add("ImportProject", GetType(Integer))
        dtAllProjects.Columns.Add("ImportMessage")
        dtAllProjects.Columns.Add("Compartido")
        Dim fieldsPk(0) As DataColumn
        fieldsPk(0) = dtAllProjects.Columns("PROJECTID")
        dtAllProjects.PrimaryKey = fieldsPk
    End Sub

    ''' <summary>
    ''' Appends one row per project to the existing dtAllProjects, building the schema first if the
    ''' field is Nothing, and returns that same table. Every row starts unchecked, with both
    ''' statuses DBNull and an empty message. Any failure, such as a repeated project Id, shows a
    ''' message and returns Nothing, and rows added before it stay in the table.
    ''' </summary>
    Private Function ListToDatatable(ByVal listprojects As List(Of CLS_ProjectInfo)) As DataTable
        Try
            If dtAllProjects Is Nothing Then
                EstructureTableProjects()
            End If
            For Each project As CLS_ProjectInfo In listprojects
                Dim rownew As DataRow
                rownew = dtAllProjects.NewRow
                rownew("Import") = False
                rownew("CVE_ENC") = 0
                rownew("PROJECTID") = project.Id
                rownew("PROJECTKEY") = project.ProjectKey
                rownew("PROJECTNAME") = project.ConfigurationName
                rownew("FHA_ALTA") = project.CreationDate
                rownew("EBOOKDATABASE") = project.EbookDatabase
                rownew("EBOOKPASSWORD") = project.EbookPassword
                rownew("EBOOKSERVER") = project.EbookServer
                rownew("EBOOKUSER") = project.EbookUser
                rownew("CONFIGDATABASE") = project.EstuderDatabase
                rownew("CONFIGPASSWORD") = project.EstuderPassword
                rownew("CONFIGSERVER") = project.EstuderServer
                rownew("CONFIGUSER") = project.EstuderUser
                rownew("PASSWORDDATABASE") = project.PasswordDatabase
                rownew("PASSWORDPASSWORD") = project.PasswordPassword
                rownew("PASSWORDSERVER") = project.PasswordServer
                rownew("PASSWORDUSER") = project.PasswordUser
                rownew("MINETRADATABASE") = project.MinetraDatabase
                rownew("MINETRAPASSWORD") = project.MinetraPassword
                rownew("MINETRASERVER") = project.MinetraServer
                rownew("MINETRAUSER") = project.MinetraUser
                rownew("LICENSEOBJECTID") = project.LicenseObjectId
                rownew("LICENSESERIAL") = project.LicenseSerial
                rownew("CONSECUTIVO") = project.Consecutivo
                rownew("EXE_VERSION") = project.Exe_Version

                ' DBNull in both status columns means no pass has touched the row yet, until
                ' UpdateRow or YaImportados writes a value.
                rownew("ImportData") = DBNull.Value
                rownew("ImportProject") = DBNull.Value
                rownew("ImportMessage") = String.Empty

                Me.dtAllProjects.Rows.Add(rownew)
            Next
            Return dtAllProjects
        Catch ex As Exception
            MessageBox.Show($"ListToDataTable: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Schema of the product staging table. TableProducts fills it during the download, and the
    ''' import writes Imported and ID. PROJECTID is text here too, so filters quote the id.
    ''' </summary>
    Private Sub EstructureTableProducts()
        dtProducts = New DataTable
        dtProducts.Columns.Add("ID", GetType(Integer))
        dtProducts.Columns.Add("Imported", GetType(Integer))
        dtProducts.Columns.Add("PROJECTID", GetType(String))
        dtProducts.Columns.Add("PROJECTNAME", GetType(String))
        dtProducts.Columns.Add("NUM_DOC", GetType(Integer))
        dtProducts.Columns.Add("Name", GetType(String))
        dtProducts.Columns.Add("Version", GetType(String))
        dtProducts.Columns.Add("Description", GetType(String))
        dtProducts.Columns.Add("URL", GetType(String))
        dtProducts.Columns.Add("ExeFile", GetType(String))
        dtProducts.Columns.Add("Icon", GetType(String))
        dtProducts.Columns.Add("ExpirationDate", GetType(String))
        dtProducts.Columns.Add("InstallationDate", GetType(String))
        dtProducts.Columns.Add("ProductLicense", GetType(String))
    End Sub

    ''' <summary>
    ''' Adds a row for each satellite whose ProgramCode equals a product Name in AllProducts;
    ''' satellites with no match are skipped. For duplicate names, the first product wins. Imported
    ''' starts at 0, and ID stays DBNull until the import writes it. A failure shows a message and
    ''' keeps the rows added before it.
    ''' </summary>
    Private Sub TableProducts(ByVal Products As List(Of CLS_SatelliteInfo), ByVal ProjectId As Integer, ByVal ProjectName As String)
        Try
            If dtProducts Is Nothing Then
                EstructureTableProducts()
            End If
            For Each satelite In Products
                Dim rownew As DataRow = dtProducts.NewRow()
                Dim product As CLS_ProductoSatelliteInfo
                product = Me.AllProducts.Where(Function(x) x.Name = satelite.ProgramCode).FirstOrDefault()

                If product IsNot Nothing Then
                    rownew("Imported") = 0
                    rownew("PROJECTID") = ProjectId
                    rownew("PROJECTNAME") = ProjectName
                    rownew("Name") = product.Name
                    ' A null or empty satellite version is stored as an empty string.
                    rownew("Version") = If(String.IsNullOrEmpty(satelite.Version), "", satelite.Version)
                    rownew("Description") = product.Description
                    rownew("URL") = product.URL
                    rownew("ExeFile") = product.ExeFile
                    rownew("Icon") = product.Icon
                    rownew("ExpirationDate") = satelite.ExpirationDate
                    rownew("ProductLicense") = satelite.SerialKey
                    rownew("InstallationDate") = satelite.CreationDate
                    dtProducts.Rows.Add(rownew)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show($"TableProducts: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    'Permitir visualizar los proyectos de las bades de datos exterior
    Public Sub SavePermisivoProyecto(ByVal User As PROCNASA.Classes.CLS_USUARIO)
        ' Handles each project the user appeared in during the download, found by name in
        ' ListProjects. It replicates the DbMinetra copy of the user into that project's password
        ' database when VerifyConnection returns non-zero. It adds a permission entry with the
        ' user's Nivel and Permit and Replicated set to True, unless one already exists for the
        ' project key. The whole list, old entries included, is then saved. Errors only reach the
        ' console.
        Try
            Dim ProjectPermitBal As New CLS_ProjectPermit_BAL
            If User IsNot Nothing Then
                Dim ProjectPermissionsList As List(Of CLS_ProjectPermission_Info) = ProjectPermitBal.GetProjectPermissions(User.Iniciales)
                Dim ActualUser As DataRow() = dtRelationProjectsUsers.Select($"INICPW = '{User.Iniciales}'")

                If ActualUser IsNot Nothing AndAlso ActualUser.Length > 0 Then
                    For Each Row1 As DataRow In ActualUser
                        ' Projects are matched by ConfigurationName, so when two projects share a
                        ' name the first in ListProjects is used.
                        Dim Project As CLS_ProjectInfo = ListProjects.Find(Function(p) p.ConfigurationName = Row1("PROJECTNAME").ToString)
                        If Project IsNot Nothing Then
                            Dim Projectkey As String = Project.ProjectKey

                            'Verificar si es una db válida
                            With Project
                                Dim restultado As Integer = CLS_Proyecto_BAL.VerifyConnection(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                                ' A result of 0 skips replication, but the permission entry below
                                ' is still added.
                                If restultado <> 0 Then
                                    'ACTUALIZAR EL USUARIO EN EL PROYECTO
                                    Dim userReal As PROCNASA.Classes.CLS_USUARIO = PROCNASA.Classes.CLS_USUARIO.GetUsuarioByInicialesDbMinetra(User.Iniciales)
                                    Dim cnx As String = SqlHelper.BuildSQLConnectionString(.PasswordServer, .PasswordUser, .PasswordPassword, .PasswordDatabase)
                                    If userReal IsNot Nothing Then
                                        CLS_ProjectPermit_BAL.ReplicateUser(userReal, cnx)
                                    End If
                                End If
                            End With

                            ' Existing permissions for the same ProjectKey are kept as they are
                            ' rather than overwritten.
                            Dim Current As CLS_ProjectPermission_Info = ProjectPermissionsList.Find(Function(x) x.ProjectKey = Projectkey)

                            If Current Is Nothing Then
                                ProjectPermissionsList.Add(New CLS_ProjectPermission_Info With {.Nivel = User.Nivel,
                                                           .Permit = True, .Replicated = True, .ProjectKey = Projectkey})
                            End If
                        End If
                    Next
                End If

                ' Saved even when the user has no relation rows; the list read at the start is
                ' then written back unchanged.
                ProjectPermitBal.SaveProjectPermissions(User.Iniciales, ProjectPermissionsList)
            End If

        Catch ex As Exception
            Console.WriteLine($"SavePermisivoProyecto: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Recreates the relation table with INICPW then PROJECTNAME, the order in which
    ''' ObtenerUsuarios passes values to Rows.Add.
    ''' </summary>
    Private Sub InitTable()
        dtRelationProjectsUsers = New DataTable
        dtRelationProjectsUsers.Columns.Add("INICPW", GetType(String))
        dtRelationProjectsUsers.Columns.Add("PROJECTNAME", GetType(String))
    End Sub

#End Region

End Class
End Namespace
