' A wizard form that updates products for a chosen set of projects in four background stages:
' requirement checks, working out which updates apply, downloading them, and installing them. Load
' builds ProjectsProductsList from the dbMinetra "Projects" and "Products" tables. Each page's
' PageInit or PageCommit hands one updater call to CallBack on a new thread. Every stage reports
' back through CallBack_GralCallBack, which updates the grid tables and the error flags according
' to the StepCustom key. The pages must run in wizard order, because each one reads lists and
' flags set by the page before it. The result page and the progress handlers write statuses and
' versions back into dbMinetra.
Imports System.ComponentModel
Imports System.Threading
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.Classes
Imports LORVAVEX.MINETRA.WinForms.Chk_Net.Classes
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.Classes

Namespace Forms
Public Class xCCP250010

#Region "Constants"
#End Region

#Region "Enums"
#End Region

#Region "Properties"
    ''' <summary>
    ''' Must be set before the form loads, because Load, GetProjects, GetProducts and the status
    ''' methods read and write its "Projects" and "Products" tables.
    ''' </summary>
    Public Property dbMinetra As DataSet
    ''' <summary>
    ''' GetProjects passes each value to Rows(id), so these values are used as row positions in the
    ''' "Projects" table.
    ''' </summary>
    Public Property ProjectsIds As List(Of Integer)
#End Region

#Region "Members"
    ''' <summary>
    ''' One callback is shared by every background run. RunMethod receives the worker thread,
    ''' GralCallBack events come back to CallBack_GralCallBack, and CancelClick aborts its
    ''' ThreadToRun.
    ''' </summary>
    Private CallBack As PROCNASA.BackgroundTask.CLS_BackgroundCallBack
    ''' <summary>
    ''' Rows of the requirements grid, matched by ID against StatusVerifyStep.CurrentStep in the
    ''' PROGRESS_REQUIREMENT handler.
    ''' </summary>
    Private dtRequerimientos As DataTable
    ''' <summary>
    ''' Rows of the download grid, built at requirements commit. Download progress is matched by ID,
    ''' product and version, not by project.
    ''' </summary>
    Private dtDownloadData As DataTable
    ''' <summary>
    ''' Rows of the update grid, built after failed downloads are removed, so those products get no
    ''' rows here.
    ''' </summary>
    Private dtUpdateData As DataTable

    ''' <summary>
    ''' Built at load, sorted by Id, and trimmed at update init. The callback, SaveBitacora,
    ''' UpdateProductVersion, ErrorStatus and the result page all read it.
    ''' </summary>
    Private ProjectsProductsList As List(Of CLS_SatelliteInstaller.CLS_ProjectInfo)
    ''' <summary>
    ''' Updates across all projects returned by GetAllSatellitesUpdates at requirements commit. This
    ''' is the list the download step receives.
    ''' </summary>
    Private CommonProductsList As List(Of CLS_SatelliteInstaller.CLS_ProductInfo)

    ''' <summary>
    ''' A single installer is reused for verify, download and update. Its CallBack and
    ''' KeepDownloadedFile must be set before each run starts.
    ''' </summary>
    Private updater As New CLS_SatelliteInstaller

    Private ProjectBAL As CLS_Project

    ''' <summary>
    ''' Recomputed from every progress status. Its value when FINISHVERIFY or FINISHED arrives
    ''' decides whether Next is allowed on the current page.
    ''' </summary>
    Private EnableButtons As Boolean = True
    ''' <summary>
    ''' Reset at download page init and set by any failed download step. It only changes the wording
    ''' and colour of the final download message.
    ''' </summary>
    Private DownloadError As Boolean = False
    Private UpdateError As Boolean = False

    ''' <summary>
    ''' Keys of failed downloads in the form "Name.vVersion", for example product "Nomina" at
    ''' version "5" gives "Nomina.v5". Entries are added without duplicates.
    ''' </summary>
    Private ProductsNotDownloaded As New List(Of String)
    ''' <summary>
    ''' Stays Nothing when LORVAVEX.sys does not exist, and then RestoreLorvavexSys does nothing.
    ''' </summary>
    Private ConfigBackup As PROCNASA.BusinessLayer.CLS_Config99
    ''' <summary>
    ''' Snapshot of the global user taken at update init. RestoreCurrentUser puts it back when the
    ''' form closes.
    ''' </summary>
    Private CurrentUser As CLS_USUARIO
#End Region

#Region "Methods"
#End Region

#Region "Events"


    ''' <summary>
    ''' Prepares the callback, the requirements grid and the project and product lists. If loading
    ''' products fails, Next is disabled on the start page, so the wizard cannot begin.
    ''' </summary>
    Private Sub xCNC370010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            ' The start page shows "Iniciar". The requirements page sets the text back to
            ' "Siguiente" when it opens.
            UpdateProductsWizardControl.NextText = "Iniciar"
            FormNameBarStaticItem.Caption = Me.Name

            ProjectBAL = New CLS_Project

            CallBack = New LORVAVEX.PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            CallBack = New LORVAVEX.PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            ' The handler is attached once here. Every later background run reports through it.
            AddHandler CallBack.GralCallBack, AddressOf CallBack_GralCallBack

            dtRequerimientos = CLS_Process.FillDefaultVerifyRequirement()
            VerifyGridControl.DataSource = dtRequerimientos

            ' GetProjects returns a list even after an error. Sorting by Id makes the later grids
            ' and runs go through projects in ascending id.
            ProjectsProductsList = GetProjects(ProjectsIds)
            If ProjectsProductsList IsNot Nothing Then
                ProjectsProductsList.Sort(Function(x, y) x.Id.CompareTo(y.Id))
            End If

            If Not GetProducts(ProjectsProductsList) Then
                UpdateProductsWizardControl.SelectedPage.AllowNext = False
            End If

        Catch ex As Exception
            MessageBox.Show($"xCNC370010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Runs the requirement checks off the UI thread. Step results arrive as PROGRESS_REQUIREMENT,
    ''' and Next comes back at FINISHVERIFY only if EnableButtons is still True.
    ''' </summary>
    Private Sub RequerimientosWizardPage_PageInit(sender As Object, e As EventArgs) Handles RequerimientosWizardPage.PageInit
        Try
            UpdateProductsWizardControl.NextText = "Siguiente"

            ' The updater needs the callback before its first run so it can report progress.
            ' Update init assigns it again.
            updater.CallBack = CallBack
            CallBack.RunMethod(New Thread(Sub()
                                              updater.VerifyRequirements(ProjectsProductsList)
                                          End Sub))

        Catch ex As Exception
            MessageBox.Show($"RequerimientosWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the requirements page, gathers the updates for all projects and builds the
    ''' download grid, or skips straight to completion when there is nothing to update.
    ''' </summary>
    Private Sub RequerimientosWizardPage_PageCommit(sender As Object, e As EventArgs) Handles RequerimientosWizardPage.PageCommit
        Try

            CommonProductsList = CLS_SatelliteInstaller.GetAllSatellitesUpdates(ProjectsProductsList)
            ' Sorting by Name makes the download grid alphabetical.
            CommonProductsList.Sort(Function(x, y) x.Name.CompareTo(y.Name))

            If CommonProductsList IsNot Nothing AndAlso CommonProductsList.Count > 0 Then
                dtDownloadData = CLS_Process.FillDefaultStepsUpdate(CommonProductsList, StatusImageCollection)
                ' When downloaded files are kept, every download row whose ID is 10 is removed
                ' before the grid is bound, so no progress is shown for that step.
                If KeepDownloadedFileCheckEdit.Checked Then
                    Dim ImageRow = dtDownloadData.Select($"{"ID"} = {10}")
                    If ImageRow IsNot Nothing AndAlso ImageRow.Length > 0 Then
                        For Each imageR As DataRow In ImageRow
                            dtDownloadData.Rows.Remove(imageR)
                        Next
                    End If
                End If
                ProcessGridControl.DataSource = dtDownloadData
            Else
                ' With no updates, the wizard jumps to the completion page, and the download and
                ' update pages are never initialised.
                UpdateProductsWizardControl.SelectedPage = CompletionWizardPage1
            End If

        Catch ex As Exception
            MessageBox.Show($"RequerimientosWizardPage_PageCommit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Each visit clears the previous error state and the failed list, so a repeated download
    ''' starts from a clean state before the background run.
    ''' </summary>
    Private Sub ProductDownloadWizardPage_PageInit(sender As Object, e As EventArgs) Handles ProductDownloadWizardPage.PageInit
        Try
            MessageLabelControl.Visible = False
            DownloadError = False
            ProductsNotDownloaded.Clear()

            ' The flag is copied from the checkbox here, so the run uses its current state even if
            ' CheckedChanged never fired.
            updater.KeepDownloadedFile = KeepDownloadedFileCheckEdit.Checked
            CallBack.RunMethod(New Thread(Sub()
                                              updater.DownloadSatellites(CommonProductsList)
                                          End Sub))

        Catch ex As Exception
            MessageBox.Show($"ProductDownloadWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Removes products whose download failed, snapshots the config and the global user, builds the
    ''' update grid, then starts the install in the background.
    ''' </summary>
    Private Sub UpdateProductsWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateProductsWizardPage.PageInit
        Try

            MessageLabelControl.Visible = False

            UpdateError = False
            updater.CallBack = CallBack

            ' A product is dropped from every project whose Name and NewVersion form a key in
            ' ProductsNotDownloaded, ignoring case. For example "NOMINA.v5" removes product
            ' "Nomina" with NewVersion "5".
            If ProductsNotDownloaded IsNot Nothing AndAlso ProductsNotDownloaded.Count > 0 Then
                For Each prj In ProjectsProductsList
                    If prj.ProductsListInfo IsNot Nothing AndAlso prj.ProductsListInfo.Count > 0 Then
                        For Each pn In ProductsNotDownloaded
                            Dim productDnF As CLS_SatelliteInstaller.CLS_ProductInfo = prj.ProductsListInfo.Find(Function(x) $"{x.Name}.v{x.NewVersion}".Equals(pn, StringComparison.OrdinalIgnoreCase))
                            If productDnF IsNot Nothing Then
                                prj.ProductsListInfo.Remove(productDnF)
                            End If
                        Next
                    End If
                Next
            End If

            ' The config file and the global user are captured before installing.
            ' RestoreLorvavexSys runs when the install finishes and again on FormClosing, and
            ' RestoreCurrentUser runs on FormClosing.
            BackupLorvavexSys()
            BackupCurrentUser()

            ' The grid is built only after the failed downloads are removed, so only products that
            ' will be installed get progress rows.
            dtUpdateData = CLS_Process.FillDefaultStepsUpdate(ProjectsProductsList, StatusImageCollection)
            UpdateGridControl.DataSource = dtUpdateData

            CallBack.RunMethod(New Thread(Sub()
                                              updater.UpdateSatellites(ProjectsProductsList)
                                          End Sub))

        Catch ex As Exception
            MessageBox.Show($"UpdateProductsWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the updater flag in step with the checkbox between runs.
    ''' </summary>
    Private Sub KeepFileCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles KeepDownloadedFileCheckEdit.CheckedChanged
        updater.KeepDownloadedFile = KeepDownloadedFileCheckEdit.Checked
    End Sub

    ''' <summary>
    ''' Abort is called only while a worker thread exists and is alive. Backups are restored later
    ''' in FormClosing.
    ''' </summary>
    Private Sub UpdateProductsWizardControl_CancelClick(sender As Object, e As CancelEventArgs) Handles UpdateProductsWizardControl.CancelClick
        If CallBack IsNot Nothing AndAlso CallBack.ThreadToRun IsNot Nothing AndAlso CallBack.ThreadToRun.IsAlive Then
            CallBack.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Copies each project's UpdateCompleted into its ProjectStatus row, and each product's
    ''' UpdateCompleted and NewVersion into its product rows. Products with UpdateCompleted 2 are
    ''' saved through SaveByName. For any other value, status 6 is written to the product row and to
    ''' the first matching project row.
    ''' </summary>
    Private Sub UpdateResultWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateResultWizardPage.PageInit
        Try
            MessageLabelControl.Visible = False

            If ProjectsProductsList IsNot Nothing Then
                ProjectsGridControl.DataSource = ProjectsProductsList
                For Each prj In ProjectsProductsList
                    ' PROJECTID is compared as a quoted string built from prj.Id.
                    Dim rowProject = dbMinetra.Tables("Projects").Select($"PROJECTID = '{prj.Id}'")

                    If rowProject IsNot Nothing AndAlso rowProject.Length > 0 Then
                        rowProject(0).BeginEdit()
                        rowProject(0)("ProjectStatus") = prj.UpdateCompleted
                        rowProject(0).EndEdit()
                    End If
                    For Each product In prj.ProductsListInfo
                        Dim rowProduct = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{prj.Id}' AND NAME = '{product.Name}'")
                        Dim productBAL As New CLS_Producto_BAL
                        For Each rowP As DataRow In rowProduct
                            If rowP IsNot Nothing Then
                                rowP.BeginEdit()
                                rowP("ProductStatus") = product.UpdateCompleted
                                rowP("Version") = product.NewVersion
                                rowP.EndEdit()
                                If product.UpdateCompleted = 2 Then
                                    Dim ProductCon As LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo = productBAL.GetEntityObject(rowP)
                                    ' The global ProjectCode is set to the project being saved
                                    ' immediately before SaveByName.
                                    LORVAVEX.PROCNASA.[GLOBAL].CONFIG.ProjectCode = prj.Id
                                    If ProductCon IsNot Nothing Then
                                        productBAL.SaveByName(ProductCon, prj.Id, prj.ProjectKey)
                                    End If
                                Else
                                    ' Overwrites the UpdateCompleted value written a few lines
                                    ' above.
                                    rowP("ProductStatus") = 6
                                    rowProject(0)("ProjectStatus") = 6
                                End If
                            End If
                        Next
                    Next
                Next
            End If

        Catch ex As Exception
            MessageBox.Show($"UpdateResultWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Hides the finish message when moving forward from the update page.
    ''' </summary>
    Private Sub UpdateProductsWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles UpdateProductsWizardPage.PageValidating
        If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
            MessageLabelControl.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Closing restores the config snapshot and the global user whether the wizard finished or was
    ''' cancelled.
    ''' </summary>
    Private Sub xCCP250010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            RestoreLorvavexSys()
            RestoreCurrentUser()
        Catch ex As Exception
            MessageBox.Show($"xCCP250010_FormClosing: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' For each id, takes the row at that position, converts it through GetEntityObjectDecrypt, and
    ''' sets DoBackup from DBBACKUP. Any exception is shown, and the projects collected before it
    ''' are returned, so the result is never Nothing.
    ''' </summary>
    Private Function GetProjects(ListIds As List(Of Integer)) As List(Of CLS_SatelliteInstaller.CLS_ProjectInfo)
        Dim result As New List(Of CLS_SatelliteInstaller.CLS_ProjectInfo)
        Try
            If ListIds IsNot Nothing AndAlso ListIds.Count > 0 Then
                For Each id In ListIds
                    Dim PrjRow As DataRow = dbMinetra.Tables("Projects").Rows(id)
                    If PrjRow IsNot Nothing Then
                        Dim project As CLS_SatelliteInstaller.CLS_ProjectInfo = CLS_SatelliteInstaller.CLS_ProjectInfo.Convert(ProjectBAL.GetEntityObjectDecrypt(PrjRow))
                        If project IsNot Nothing Then
                            ' A DBNull in DBBACKUP means no backup.
                            project.DoBackup = If(IsDBNull(PrjRow.Item("DBBACKUP")), False, PrjRow.Item("DBBACKUP"))
                            result.Add(project)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show($"GetProjects: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Shows any exception and returns False. Projects handled before the failure keep the product
    ''' lists already built.
    ''' </summary>
    Private Function GetProducts(Projects As List(Of CLS_SatelliteInstaller.CLS_ProjectInfo)) As Boolean
        Dim ProductsBal As New CLS_ProductoSatelliteBAL

        Try

            If Projects IsNot Nothing AndAlso Projects.Count > 0 Then
                For Each Project In Projects
                    ' Each project gets a fresh list, so a project with no product rows ends up
                    ' with an empty list rather than Nothing.
                    Project.ProductsListInfo = New List(Of CLS_SatelliteInstaller.CLS_ProductInfo)
                    Dim prows As DataRow() = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{Project.Id}'")
                    If prows IsNot Nothing AndAlso prows.Length > 0 Then
                        For Each prow In prows
                            ' Rows already marked Updated are skipped, so each list holds only
                            ' products that still need updating. A DBNull status counts as
                            ' pending.
                            If Not IsDBNull(prow("ProductStatus")) AndAlso prow("ProductStatus") = Funciones.StatusProduct.Updated Then
                                Continue For
                            End If
                            Dim product As CLS_SatelliteInstaller.CLS_ProductInfo = CLS_SatelliteInstaller.CLS_ProductInfo.Convert(ProductsBal.GetEntityObject(prow))
                            Project.ProductsListInfo.Add(product)
                        Next
                    End If
                Next
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show($"GetProducts: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Dispatches every background report by e.Response.StepCustom. It updates grid rows, error
    ''' flags, page buttons and the finish message.
    ''' </summary>
    Private Sub CallBack_GralCallBack(sender As Object, e As PROCNASA.BackgroundTask.CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' While work runs, both Back and Next are locked on the current page.
                    Me.UpdateProductsWizardControl.SelectedPage.AllowBack = False
                    Me.UpdateProductsWizardControl.SelectedPage.AllowNext = False
                Case "PROGRESS"
                    If e.Response.Obj IsNot Nothing Then
                        Dim Status As CLS_SatelliteInstaller.StatusStep = TryCast(e.Response.Obj, CLS_SatelliteInstaller.StatusStep)
                        If Status IsNot Nothing Then
                            Dim FilterRows As String = String.Empty
                            Dim ImageRow As DataRow()
                            ' CambiosDB and AplicarActualizacion steps belong to dtUpdateData.
                            ' CambiosDB rows match on ID and project; AplicarActualizacion rows
                            ' also match on product and version. Every other step is a download
                            ' row in dtDownloadData, matched without a project, so one row serves
                            ' all projects that share that product and version.
                            Select Case Status.CurrentStep
                                Case CLS_Process.StepTypeUpdate.CambiosDB
                                    FilterRows = $"{"ID"}={CInt(Status.CurrentStep)} AND {"ProyectoId"}='{Status.ProyectId}'"
                                    ImageRow = dtUpdateData.Select(FilterRows)
                                    If Status.Status = CLS_Process.StatusStepType.ErrorStep Then
                                        UpdateError = True
                                    End If
                                Case CLS_Process.StepTypeUpdate.AplicarActualizacion
                                    FilterRows = $"{"ID"}={CInt(Status.CurrentStep)} AND {"ProyectoId"}='{Status.ProyectId}' AND {"Producto"}='{Status.ProductName}' AND {"Version"}='{Status.Version}'"
                                    ImageRow = dtUpdateData.Select(FilterRows)
                                    If Status.Status = CLS_Process.StatusStepType.ErrorStep Then
                                        UpdateError = True
                                    End If
                                Case Else
                                    FilterRows = $"{"ID"}={CInt(Status.CurrentStep)} AND {"Producto"}='{Status.ProductName}' AND {"Version"}='{Status.Version}'"
                                    ImageRow = dtDownloadData.Select(FilterRows)
                                    If Status.Status = CLS_Process.StatusStepType.ErrorStep Then
                                        DownloadError = True

                                        If Not ProductsNotDownloaded.Contains($"{Status.ProductName}.v{Status.Version}") Then
                                            ProductsNotDownloaded.Add($"{Status.ProductName}.v{Status.Version}")
                                        End If
                                    End If
                            End Select

                            ' Only the first matching row is updated. A negative ProgressAmount
                            ' leaves the progress cell as it is, and a Nothing Message leaves the
                            ' message as it is. The step is logged only when a row was found.
                            If ImageRow IsNot Nothing AndAlso ImageRow.Count > 0 Then
                                Dim imageR As DataRow = ImageRow(0)
                                imageR.BeginEdit()
                                imageR("Estatus") = CLS_Process.GetImageFromCollection(StatusImageCollection, Status.Status)
                                If Status.ProgressAmount >= 0 Then
                                    imageR("Proceso") = Status.ProgressAmount
                                End If
                                If Status.Message IsNot Nothing Then
                                    imageR("Mensaje") = Status.Message
                                End If
                                imageR.EndEdit()

                                SaveBitacora(Status)
                            End If

                            ' A successful apply step saves the new version right away, not on the
                            ' result page.
                            If Status.CurrentStep = CLS_Process.StepTypeUpdate.AplicarActualizacion AndAlso Status.Status = CLS_Process.StatusStepType.OK Then
                                UpdateProductVersion(Status)
                            End If

                            ' Reflects only the latest status. An error followed by an OK step
                            ' leaves EnableButtons True.
                            EnableButtons = If(Status.Status <> CLS_Process.StatusStepType.OK, False, True)

                        End If
                    End If
                ' A failed requirement disables Next and marks every project and its products as
                ' failed in dbMinetra.
                Case "PROGRESS_REQUIREMENT"
                    If e.Response.Obj IsNot Nothing Then
                        Dim Status As CLS_SatelliteInstaller.StatusVerifyStep = TryCast(e.Response.Obj, CLS_SatelliteInstaller.StatusVerifyStep)

                        Dim ImageRow As DataRow() = dtRequerimientos.Select($"{"ID"}={CInt(Status.CurrentStep)}")
                        If ImageRow IsNot Nothing AndAlso ImageRow.Count > 0 Then
                            Dim imageR As DataRow = ImageRow(0)
                            imageR.BeginEdit()
                            imageR("Estatus") = CLS_Process.GetImageFromCollection(StatusImageCollection, Status.Status)
                            imageR("Mensaje") = Status.Message
                            imageR.EndEdit()
                        End If

                        If Status.Status = CLS_Process.StatusStepType.ErrorStep Then
                            EnableButtons = False
                            ErrorStatus()
                        End If
                    End If
                Case "BEGIN"
                    ' BEGIN clears bEnableEvents. ERROR, FINISHVERIFY and FINISHED set it back to
                    ' True.
                    bEnableEvents = False
                Case "ERROR"
                    ' A general error marks every project failed before the message is shown.
                    ErrorStatus()
                    bEnableEvents = True

                    MessageBox.Show(e.Response.MssgGral, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "FINISHVERIFY"
                    bEnableEvents = True

                    UpdateProductsWizardControl.SelectedPage.AllowNext = EnableButtons

                Case "FINISHED"

                    ' The finish message depends on the page that is showing. On the update page,
                    ' the config snapshot is written back as soon as the install ends.
                    UpdateProductsWizardControl.SelectedPage.AllowNext = EnableButtons
                    MessageLabelControl.Visible = True
                    If UpdateProductsWizardControl.SelectedPage Is ProductDownloadWizardPage Then
                        MessageLabelControl.ForeColor = Color.Green
                        MessageLabelControl.Text = "Descarga finalizada"
                        If DownloadError Then
                            MessageLabelControl.ForeColor = Color.Red
                            MessageLabelControl.Text += ", se actualizarán los productos que se descargaron correctamente"
                        End If
                    End If

                    If UpdateProductsWizardControl.SelectedPage Is UpdateProductsWizardPage Then
                        MessageLabelControl.ForeColor = Color.Green
                        MessageLabelControl.Text = "Actualización finalizada"
                        If UpdateError Then
                            MessageLabelControl.ForeColor = Color.Red
                            MessageLabelControl.Text += ", algunos productos no se pudieron actualizar"
                        End If
                        RestoreLorvavexSys()
                    End If

                    bEnableEvents = True

            End Select

        Catch ex As Exception
            MessageBox.Show($"CallBack_GralCallBack: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Este metodo marca como fallida la actualización de todos los proyectos y sus productos, esto cuando la verificacion de requerimientos o el proceso fallan
    ''' </summary>
    Public Sub ErrorStatus()
        EnableButtons = False
        For Each project In ProjectsProductsList
            ' Project rows are matched by PROJECTNAME against ConfigurationName, not by id.
            Dim rowProject = dbMinetra.Tables("Projects").Select($"PROJECTNAME= '{project.ConfigurationName}'")
            For Each rowP In rowProject
                rowP.BeginEdit()
                rowP("ProjectStatus") = Funciones.StatusProduct.UpdateFail
                rowP.EndEdit()
            Next

            For Each product In project.ProductsListInfo
                ' Each product pass selects all of the project's product rows, so every row is
                ' marked failed. A project with an empty product list leaves its product rows
                ' untouched.
                Dim rowProduct = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{project.Id}'")

                For Each rowP In rowProduct
                    rowP.BeginEdit()
                    rowP("ProductStatus") = Funciones.StatusProduct.UpdateFail
                    rowP.EndEdit()
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' The file name is relative, so the check uses the current working directory. Without the
    ''' file, ConfigBackup stays Nothing.
    ''' </summary>
    Private Sub BackupLorvavexSys()
        If System.IO.File.Exists("LORVAVEX.sys") Then
            ConfigBackup = New PROCNASA.BusinessLayer.CLS_Config99("LORVAVEX")
            ConfigBackup.Read()
        End If
    End Sub

    ''' <summary>
    ''' Writes the snapshot back after reloading its schema. This can run at FINISHED and again on
    ''' closing, and both times it saves the same snapshot.
    ''' </summary>
    Private Sub RestoreLorvavexSys()
        If ConfigBackup IsNot Nothing Then
            ConfigBackup.LoadXMLSchema()
            ConfigBackup.Save()
        End If
    End Sub

    ''' <summary>
    ''' Writes log entries. During download, an error is logged under every project that has a
    ''' product with that name, and status.ProyectId is set to each project in turn. During update,
    ''' errors are logged under status.ProyectId. A non-error status is logged only for a successful
    ''' apply step on the update page.
    ''' </summary>
    Private Sub SaveBitacora(status As CLS_SatelliteInstaller.StatusStep)
        Try
            If status.Status = CLS_Process.StatusStepType.ErrorStep Then
                If ProjectsProductsList IsNot Nothing AndAlso ProjectsProductsList.Count > 0 Then
                    If UpdateProductsWizardControl.SelectedPage Is ProductDownloadWizardPage Then
                        For Each prj In ProjectsProductsList
                            Dim product As CLS_SatelliteInstaller.CLS_ProductInfo = prj.ProductsListInfo.Find(Function(x) x.Name = status.ProductName)
                            If product IsNot Nothing Then
                                status.ProyectId = prj.Id
                                CLS_Producto_BAL.SaveBitacora(status, prj.ProjectKey)
                            End If
                        Next

                    Else
                        Dim project = ProjectsProductsList.Find(Function(x) x.Id = status.ProyectId)
                        If project IsNot Nothing Then
                            CLS_Producto_BAL.SaveBitacora(status, project.ProjectKey)
                        End If
                    End If
                End If
            Else
                If UpdateProductsWizardControl.SelectedPage Is UpdateProductsWizardPage Then
                    If status.CurrentStep = CLS_Process.StepTypeUpdate.AplicarActualizacion AndAlso status.Status = CLS_Process.StatusStepType.OK Then
                        Dim project = ProjectsProductsList.Find(Function(x) x.Id = status.ProyectId)
                        If project IsNot Nothing Then
                            CLS_Producto_BAL.SaveBitacora(status, project.ProjectKey)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Logging failures go only to the console, so progress handling continues.
            Console.WriteLine($"SaveBitacora: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Marks the product rows Updated with the new version and saves each one. The project is set
    ''' to status 2 when none of its product rows has a status other than '2'. Finally, the version
    ''' is written to the Ebook database. Any exception sets UpdateError.
    ''' </summary>
    Private Sub UpdateProductVersion(status As CLS_SatelliteInstaller.StatusStep)
        Try
            If ProjectsProductsList Is Nothing Then
                Return
            End If

            Dim project As CLS_SatelliteInstaller.CLS_ProjectInfo = ProjectsProductsList.Find(Function(x) x.Id = status.ProyectId)

            If project Is Nothing Then
                Return
            End If

            ' The connection string comes from the project's own Ebook server fields and is built
            ' before any row is changed.
            Dim ConnectionString As String = SqlHelper.BuildSQLConnectionString(project.EbookServer, project.EbookUser, project.EbookPassword, project.EbookDatabase)

            Dim PrjRow As DataRow() = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{status.ProyectId}' AND NAME = '{status.ProductName}'")


            If PrjRow IsNot Nothing AndAlso PrjRow.Length > 0 Then
                Dim productBAL As New CLS_Producto_BAL

                For Each rowP As DataRow In PrjRow
                    rowP.BeginEdit()
                    rowP("ProductStatus") = Funciones.StatusProduct.Updated
                    rowP("Version") = status.Version
                    rowP.EndEdit()

                    Dim ProductCon = productBAL.GetEntityObject(rowP)
                    LORVAVEX.PROCNASA.[GLOBAL].CONFIG.ProjectCode = status.ProyectId
                    If ProductCon IsNot Nothing Then
                        productBAL.SaveByName(ProductCon, status.ProyectId, project.ProjectKey)
                    End If
                Next
            End If

            ' Selects the project's product rows whose ProductStatus is not '2'. If none remain,
            ' the project row is set to 2.
            Dim PrjRowProducts As DataRow() = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{status.ProyectId}' AND ProductStatus <> '{2}'")

            If PrjRowProducts Is Nothing OrElse Not (PrjRowProducts.Length > 0) Then

                Dim PrjRowProject As DataRow() = dbMinetra.Tables("Projects").Select($"PROJECTID = '{status.ProyectId}'")

                If PrjRowProject IsNot Nothing AndAlso PrjRowProject.Length > 0 Then
                    PrjRowProject(0).BeginEdit()
                    PrjRowProject(0)("ProjectStatus") = 2
                    PrjRowProject(0).EndEdit()
                End If

            End If
            ' The version in the Ebook database is written last, using the project's own server
            ' credentials. If an earlier step throws, this write is skipped and the update is
            ' reported as failed.
            CLS_Producto_BAL.UpdateProductVersionInEbook(status.ProductName, status.Version, ConnectionString)

        Catch ex As Exception
            Console.WriteLine($"UpdateProductVersion: {ex.Message}")
            UpdateError = True
        End Try
    End Sub

    ''' <summary>
    ''' Takes the global user as it is before the install runs.
    ''' </summary>
    Private Sub BackupCurrentUser()
        CurrentUser = LORVAVEX.PROCNASA.[GLOBAL].gUsuario
    End Sub

    ''' <summary>
    ''' The global user is put back only if a snapshot was taken, so closing before update init
    ''' leaves it unchanged.
    ''' </summary>
    Private Sub RestoreCurrentUser()
        If CurrentUser IsNot Nothing Then
            LORVAVEX.PROCNASA.[GLOBAL].gUsuario = CurrentUser
        End If
    End Sub
#End Region

End Class
End Namespace
