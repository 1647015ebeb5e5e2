' Runs a DevExpress wizard that brings the satellite products of the selected projects up to date,
' using the project and product rows held in dbMinetra. Load builds ProjectsProductsList from the
' rows picked by ProjectsIds and fills each project with its pending products. Each page then
' starts one run of the shared updater on a background thread through CallBack: requirement
' checks, then download of CommonProductsList, then the update itself. Every status message comes
' back through CallBack_GralCallBack, which updates the grid tables, sets the error flags and the
' navigation buttons, and writes versions and statuses. The result page then copies the final
' statuses into dbMinetra.
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.Classes
Imports LORVAVEX.MINETRA.WinForms.CHK_NET.Classes
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.PROCNASA.Classes
Imports System.Threading
Imports System.IO
Imports LORVAVEX.MINETRA.Corporate.Entities
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.Saas
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.WinForms.CHK_NET.Classes.CLS_SatelliteInstaller
Imports DevExpress.XtraWizard
Imports System.ComponentModel
Imports DevExpress.XtraEditors

Namespace Forms
Public Class xCCP250010
#Region " Variables "

    ''' <summary>
    ''' Single callback object shared by every background run; its GralCallBack event is the only
    ''' path by which progress reaches the form.
    ''' </summary>
    Private CallBack As CLS_BackgroundCallBack
    ''' <summary>
    ''' Requirement rows bound to VerifyGridControl; PROGRESS_REQUIREMENT messages edit them in
    ''' place, matched by the ID column.
    ''' </summary>
    Private dtRequerimientos As DataTable
    ''' <summary>
    ''' Download step rows, one set for the products across all projects, matched by step ID,
    ''' product name and version.
    ''' </summary>
    Private dtDownloadData As DataTable
    ''' <summary>
    ''' Update step rows built from ProjectsProductsList after failed downloads are removed, matched
    ''' by step ID plus project and, for version steps, product and version.
    ''' </summary>
    Private dtUpdateData As DataTable

    ''' <summary>
    ''' Projects with their pending products in ProductsListInfo. The update page edits it in place,
    ''' and the result page, SaveBitacora and UpdateProductVersion all read it.
    ''' </summary>
    Private ProjectsProductsList As List(Of CLS_ProjectInfo)
    ''' <summary>
    ''' Products to download, built on leaving the requirements page.
    ''' </summary>
    Private CommonProductsList As List(Of CLS_ProductInfo)
    ''' <summary>
    ''' One installer instance is shared by all three runs, so its CallBack and KeepDownloadedFile
    ''' settings carry over from page to page.
    ''' </summary>
    Dim updater As New CLS_SatelliteInstaller
    Private ProjectBAL As CLS_Project
    ''' <summary>
    ''' Overwritten by every PROGRESS step, so it holds the status of the most recent step;
    ''' FINISHVERIFY and FINISHED copy it into AllowNext.
    ''' </summary>
    Private EnableButtons As Boolean = True
    ''' <summary>
    ''' Set by any failed download step and reset each time the download page opens; it only changes
    ''' the closing message.
    ''' </summary>
    Private DownloadError As Boolean = False
    ''' <summary>
    ''' Set by failed backup or version steps, or by an exception in UpdateProductVersion, and reset
    ''' when the update page opens.
    ''' </summary>
    Private UpdateError As Boolean = False
    ''' <summary>
    ''' Keys in the form "Name.vVersion" for products whose download reported an error; the update
    ''' page uses them to remove those products.
    ''' </summary>
    Private ProductsNotDownloaded As New List(Of String)

    ''' <summary>
    ''' Stays Nothing unless LORVAVEX.sys existed when the update page opened, which turns both
    ''' restores into no-ops.
    ''' </summary>
    Private ConfigBackup As CLS_Config99
    Private CurrentUser As CLS_USUARIO

#End Region

#Region "..:: PROPIEDADES ::.."

    ''' <summary>
    ''' Must be set before the form loads and must contain "Projects" and "Products" tables, because
    ''' Load and the later pages select from both.
    ''' </summary>
    Public Property dbMinetra As DataSet
    Public Property ProjectsIds As List(Of Integer)

#End Region

#Region "..:: SUBRUTINAS ::.."
    ''' <summary>
    ''' Builds the project and product lists and binds the requirement grid. Any exception is shown
    ''' to the user, and the wizard stays open with whatever state was built before the failure.
    ''' </summary>
    Private Sub xCCP250010_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' The first page shows this Next caption; RequerimientosWizardPage_PageInit changes it
            ' back once verification starts.
            UpdateProductsWizardControl.NextText = "Iniciar"
            FormNameBarStaticItem.Caption = Me.Name
            ProjectBAL = New CLS_Project

            CallBack = New CLS_BackgroundCallBack()

            CallBack = New CLS_BackgroundCallBack()
            ' From here on, every background status message is delivered to CallBack_GralCallBack.
            AddHandler CallBack.GralCallBack, AddressOf CallBack_GralCallBack

            'requerimientos
            dtRequerimientos = CLS_Process.FillDefaultVerifyRequirement()
            VerifyGridControl.DataSource = dtRequerimientos
            ' ProjectBAL must already exist at this point, because GetProjects decrypts each row
            ' through it.
            ProjectsProductsList = GetProjects(ProjectsIds)
            If Not ProjectsProductsList Is Nothing Then
                ' Sorting by Id means the project order seen by the grids and by the updater runs
                ' is ascending Id.
                ProjectsProductsList.Sort(Function(x, y) x.Id.CompareTo(y.Id))
            End If
            ' GetProducts returns False only after catching an exception; Next is then disabled,
            ' so the wizard cannot go on.
            If Not GetProducts(ProjectsProductsList) Then
                UpdateProductsWizardControl.SelectedPage.AllowNext = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC370010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Starts requirement verification in the background. Next stays disabled from SHOWLOADING
    ''' until FINISHVERIFY sets it from EnableButtons.
    ''' </summary>
    Private Sub RequerimientosWizardPage_PageInit(sender As Object, e As EventArgs) Handles RequerimientosWizardPage.PageInit
        Try
            UpdateProductsWizardControl.NextText = "Siguiente"

            ' The callback is assigned here, before the first run, so the download run started
            ' later reports through the same handler.
            updater.CallBack = CallBack
            CallBack.RunMethod(New Thread(Sub() updater.VerifyRequirements(ProjectsProductsList)))
        Catch ex As Exception
            MessageBox.Show(String.Format("RequerimientosWizardPage_PageInit: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the user leaves the requirements page. It builds the download list, or jumps
    ''' straight to completion when nothing needs updating.
    ''' </summary>
    Private Sub RequerimientosWizardPage_PageCommit(sender As Object, e As EventArgs) Handles RequerimientosWizardPage.PageCommit
        Try
            'Obtener producctos a actualziar
            CommonProductsList = CLS_SatelliteInstaller.GetAllSatellitesUpdates(ProjectsProductsList)
            ' The comparison casts each item to CLS_ProductoSatelliteInfo, so an item of any other
            ' type raises an exception, which the Catch below shows.
            CommonProductsList.Sort(Function(x, y) CType(x, CLS_ProductoSatelliteInfo).Name.CompareTo(CType(y, CLS_ProductoSatelliteInfo).Name))
            If Not CommonProductsList Is Nothing AndAlso CommonProductsList.Count > 0 Then
                dtDownloadData = CLS_Process.FillDefaultStepsUpdate(CommonProductsList, StatusImageCollection)
                If KeepDownloadedFileCheckEdit.Checked Then
                    ' With the keep option checked, rows whose ID column is 10 are removed.
                    ' PROGRESS messages for that step then match no row, so they update nothing
                    ' and are not logged.
                    Dim rowsToRemove() As DataRow = dtDownloadData.Select(String.Format("{0} = {1}", "ID", 10))
                    If Not rowsToRemove Is Nothing AndAlso rowsToRemove.Length > 0 Then
                        For Each dr As DataRow In rowsToRemove
                            dtDownloadData.Rows.Remove(dr)
                        Next
                    End If
                End If
                ProcessGridControl.DataSource = dtDownloadData
            Else
                ' An empty update list skips the download and update pages and goes directly to
                ' the completion page.
                UpdateProductsWizardControl.SelectedPage = CompletionWizardPage1
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("RequerimientosWizardPage_PageCommit: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the download error state so that reopening the page starts from an empty failure
    ''' list, then starts the download run for CommonProductsList.
    ''' </summary>
    Private Sub ProductDownloadWizardPage_PageInit(sender As Object, e As EventArgs) Handles ProductDownloadWizardPage.PageInit
        Try
            MessageLabelControl.Visible = False
            DownloadError = False
            ProductsNotDownloaded.Clear()
            ' Copies the checkbox at run start; the CheckedChanged handler keeps the same setting
            ' in step while the page is open.
            updater.KeepDownloadedFile = KeepDownloadedFileCheckEdit.Checked
            CallBack.RunMethod(New Thread(Sub() updater.DownloadSatellites(CommonProductsList)))
        Catch ex As Exception
            MessageBox.Show(String.Format("ProductDownloadWizardPage_PageInit: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Removes products that failed to download, takes the config and user backups, rebuilds the
    ''' update grid and starts the update run.
    ''' </summary>
    Private Sub UpdateProductsWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateProductsWizardPage.PageInit
        Try
            MessageLabelControl.Visible = False
            UpdateError = False
            updater.CallBack = CallBack

            ' Example: a failed download reported as ProductName "Alpha" and Version "3.2" was
            ' stored as "Alpha.v3.2". Here any project product whose Name and NewVersion give the
            ' same text, ignoring case, is removed, so neither the update run nor the result page
            ' sees it.
            If Not ProductsNotDownloaded Is Nothing AndAlso ProductsNotDownloaded.Count > 0 Then
                For Each item In ProjectsProductsList
                    If Not item.ProductsListInfo Is Nothing AndAlso item.ProductsListInfo.Count > 0 Then
                        For Each p In ProductsNotDownloaded
                            ' Find returns only the first match, so each key removes at most one
                            ' product from each project.
                            Dim prefindProduct = item.ProductsListInfo.Find(Function(x) String.Format("{0}.v{1}", CType(x, CLS_ProductoSatelliteInfo).Name, x.NewVersion).Equals(p, StringComparison.OrdinalIgnoreCase))
                            If Not prefindProduct Is Nothing Then
                                item.ProductsListInfo.Remove(prefindProduct)
                            End If
                        Next
                    End If
                Next
            End If

            ' These are captured before the update runs. LORVAVEX.sys is put back when the update
            ' finishes and again on FormClosing, and the user is put back only on FormClosing.
            BackupLorvavexSys()
            BackupCurrentUser()

            ' Built after the removals above, so the grid lists only products that will actually
            ' be sent to the updater.
            dtUpdateData = CLS_Process.FillDefaultStepsUpdate(ProjectsProductsList, StatusImageCollection)
            UpdateGridControl.DataSource = dtUpdateData


            CallBack.RunMethod(New Thread(Sub() updater.UpdateSatellites(ProjectsProductsList)))
        Catch ex As Exception
            MessageBox.Show(String.Format("UpdateProductsWizardPage_PageInit: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub KeepDownloadedFileCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles KeepDownloadedFileCheckEdit.CheckedChanged
        updater.KeepDownloadedFile = KeepDownloadedFileCheckEdit.Checked
    End Sub

    ''' <summary>
    ''' Aborts the running background thread only while it is alive; otherwise cancel goes through
    ''' the wizard's normal handling.
    ''' </summary>
    Private Sub UpdateProductsWizardControl_CancelClick(sender As Object, e As CancelEventArgs) Handles UpdateProductsWizardControl.CancelClick
        If Not CallBack Is Nothing AndAlso Not CallBack.ThreadToRun Is Nothing AndAlso CallBack.ThreadToRun.IsAlive Then
            CallBack.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Copies the final project and product statuses from ProjectsProductsList into dbMinetra and
    ''' saves products whose UpdateCompleted is 2.
    ''' </summary>
    Private Sub UpdateResultWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateResultWizardPage.PageInit
        Try
            MessageLabelControl.Visible = False
            If Not ProjectsProductsList Is Nothing Then
                ' The grid is bound to the list itself, so it shows the ProductsListInfo edits
                ' made on the update page.
                ProjectsGridControl.DataSource = ProjectsProductsList

                For Each project As CLS_ProjectInfo In ProjectsProductsList
                    ' PROJECTID is compared with a quoted value in the filter expression, and only
                    ' the first matching project row is edited.
                    Dim dataRowProjects As DataRow() = dbMinetra.Tables("Projects").Select(String.Format("PROJECTID = '{0}'", project.Id))
                    If Not dataRowProjects Is Nothing AndAlso dataRowProjects.Length > 0 Then
                        dataRowProjects(0).BeginEdit()
                        dataRowProjects(0)("ProjectStatus") = project.UpdateCompleted
                        dataRowProjects(0).EndEdit()
                    End If
                    For Each product As CLS_ProductInfo In project.ProductsListInfo
                        ' A product is matched by project id and name only, so every row with that
                        ' name in the project gets the same status and version.
                        Dim dataRows As DataRow() = dbMinetra.Tables("Products").Select(String.Format("PROJECT_ID = '{0}' AND NAME = '{1}'", project.Id, product.Name))
                        Dim bal As New CLS_Producto_BAL

                        For Each dr As DataRow In dataRows

                            If Not dr Is Nothing Then
                                dr.BeginEdit()
                                dr("ProductStatus") = product.UpdateCompleted
                                dr("Version") = product.NewVersion
                                dr.EndEdit()

                                ' Products with UpdateCompleted equal to 2 are saved through
                                ' SaveByName with the project key, and the global ProjectCode is
                                ' set to the project id before each save. Any other value changes
                                ' the product row and the project row to 6, replacing the status
                                ' written just above.
                                If product.UpdateCompleted = 2 Then
                                    Dim prodclass As CLS_ProductoSatelliteInfo = bal.GetEntityObject(dr)
                                    LORVAVEX.PROCNASA.GLOBAL.CONFIG.ProjectCode = project.Id

                                    If Not prodclass Is Nothing Then
                                        bal.SaveByName(prodclass, project.Id, project.ProjectKey)
                                    End If
                                Else
                                    dr("ProductStatus") = 6
                                    dataRowProjects(0)("ProjectStatus") = 6
                                End If

                            End If

                        Next
                    Next
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("UpdateResultWizardPage_PageInit: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the status message only when moving forward from the update page; going back keeps it
    ''' visible.
    ''' </summary>
    Private Sub UpdateProductsWizardPage_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles UpdateProductsWizardPage.PageValidating
        If e.Direction = Direction.Forward Then
            MessageLabelControl.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on every close, cancel included. It writes the config backup back and restores the
    ''' global user, and does nothing for whichever backup was never taken.
    ''' </summary>
    Private Sub xCCP250010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            RestoreLorvavexSys()
            RestoreCurrentUser()
        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP250010_FormClosing: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region

#Region " FUNCIONES "

    ''' <summary>
    ''' Turns each entry of ListIds into a decrypted project. A null or empty list gives an empty
    ''' list; after an exception the message is shown and the projects gathered so far are returned.
    ''' </summary>
    Private Function GetProjects(ByVal ListIds As List(Of Integer)) As List(Of CLS_ProjectInfo)
        Dim projectslist As New List(Of CLS_ProjectInfo)
        Try
            If Not ListIds Is Nothing AndAlso ListIds.Count > 0 Then
                For Each id In ListIds
                    ' Each id is used as a row position in the Projects table, not matched against
                    ' PROJECTID, so ProjectsIds must hold row indexes of
                    ' dbMinetra.Tables("Projects").
                    Dim dataRowProject As DataRow = dbMinetra.Tables("Projects").Rows(id)
                    If Not dataRowProject Is Nothing Then
                        ' Rows that convert to Nothing are skipped, so the result can hold fewer
                        ' projects than ListIds has entries.
                        Dim projectClass As CLS_ProjectInfo = CLS_ProjectInfo.Convert(ProjectBAL.GetEntityObjectDecrypt(dataRowProject))
                        'Agregar propiedad de backup faltante
                        If Not projectClass Is Nothing Then
                            ' A DBNull DBBACKUP becomes False; any other value is converted to
                            ' Boolean by late binding.
                            projectClass.DoBackup = If(IsDBNull(dataRowProject("DBBACKUP")), False, dataRowProject("DBBACKUP"))
                            projectslist.Add(projectClass)
                        End If
                    End If
                Next

            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("GetProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Return projectslist

    End Function

    ''' <summary>
    ''' Replaces each project's ProductsListInfo with its product rows whose ProductStatus is DBNull
    ''' or differs from Updated. It returns True even when Projects is Nothing or empty.
    ''' </summary>
    Private Function GetProducts(ByVal Projects As List(Of CLS_ProjectInfo)) As Boolean
        Dim b As CLS_ProductoSatelliteBAL = New CLS_ProductoSatelliteBAL()

        Try
            If Not Projects Is Nothing AndAlso Projects.Count > 0 Then
                For Each projectclass In Projects
                    projectclass.ProductsListInfo = New List(Of CLS_ProductInfo)
                    Dim dataRowProducts As DataRow() = dbMinetra.Tables("Products").Select(String.Format("PROJECT_ID = '{0}'", projectclass.Id))
                    If Not dataRowProducts Is Nothing AndAlso dataRowProducts.Length > 0 Then
                        For Each drProduct In dataRowProducts
                            ' OrElse stops at the DBNull test, so the comparison with Updated
                            ' never runs on a null value.
                            If IsDBNull(drProduct("ProductStatus")) OrElse
                               drProduct("ProductStatus") <> Funciones.StatusProduct.Updated Then
                                Dim pobj As CLS_ProductInfo = CLS_ProductInfo.Convert(b.GetEntityObject(drProduct))
                                projectclass.ProductsListInfo.Add(pobj)
                            End If
                        Next
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(String.Format("GetProducts: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on StepCustom: row progress, requirement results, run start, error and finish.
    ''' Each branch edits the grid tables and the wizard navigation state directly.
    ''' </summary>
    Private Sub CallBack_GralCallBack(ByVal sender As Object, ByVal e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' Locks both directions on the current page while a background run is active;
                    ' FINISHVERIFY or FINISHED re-enable Next.
                    UpdateProductsWizardControl.SelectedPage.AllowBack = False
                    UpdateProductsWizardControl.SelectedPage.AllowNext = False
                Case "PROGRESS"
                    If Not e.Response.Obj Is Nothing Then
                        Dim s As StatusStep = TryCast(e.Response.Obj, StatusStep)
                        If Not s Is Nothing Then

                            Dim id As String = String.Empty
                            Dim updateRows() As DataRow
                            ' The step decides which table and filter apply. Example: a download
                            ' step with value 4, ProductName "Alpha" and Version "3.2" gives "ID=4
                            ' AND Producto='Alpha' AND Version='3.2'" against dtDownloadData. The
                            ' filter has no project term because the download list is shared by
                            ' all projects.
                            Select Case s.CurrentStep
                                Case CLS_Process.StepTypeUpdate.GetBackupData
                                    id = String.Format("{0}={1} AND {2}='{3}'", "ID", CInt(s.CurrentStep), "ProyectoId", s.ProyectId)
                                    updateRows = dtUpdateData.Select(id)
                                    If s.Status = CLS_Process.StatusStepType.ErrorStep Then
                                        UpdateError = True
                                    End If
                                Case CLS_Process.StepTypeUpdate.SetNewVersion
                                    id = String.Format("{0}={1} AND {2}='{3}' AND {4}='{5}' AND {6}='{7}'", "ID", CInt(s.CurrentStep), "ProyectoId", s.ProyectId, "Producto", s.ProductName, "Version", s.Version)
                                    updateRows = dtUpdateData.Select(id)
                                    If s.Status = CLS_Process.StatusStepType.ErrorStep Then
                                        UpdateError = True
                                    End If
                                Case Else
                                    id = String.Format("{0}={1} AND {2}='{3}' AND {4}='{5}'", "ID", CInt(s.CurrentStep), "Producto", s.ProductName, "Version", s.Version)
                                    updateRows = dtDownloadData.Select(id)

                                    If s.Status = CLS_Process.StatusStepType.ErrorStep Then
                                        DownloadError = True
                                        ' Each failed product and version is recorded once, in the
                                        ' same "Name.vVersion" form that the update page compares
                                        ' against.
                                        If Not ProductsNotDownloaded.Contains(String.Format("{0}.v{1}", s.ProductName, s.Version)) Then
                                            ProductsNotDownloaded.Add(String.Format("{0}.v{1}", s.ProductName, s.Version))
                                        End If
                                    End If

                            End Select

                            ' Only the first matching row is edited, and the step is logged only
                            ' when some row matched.
                            If Not updateRows Is Nothing AndAlso updateRows.Count > 0 Then
                                Dim dr As DataRow = updateRows(0)
                                dr.BeginEdit()
                                dr("Estatus") = CLS_Process.GetImageFromCollection(StatusImageCollection, s.Status)
                                ' A negative ProgressAmount leaves the progress column as it was;
                                ' a null Message leaves the message column as it was.
                                If s.ProgressAmount >= 0 Then
                                    dr("Proceso") = s.ProgressAmount
                                End If
                                If Not s.Message Is Nothing Then
                                    dr("Mensaje") = s.Message
                                End If
                                dr.EndEdit()

                                SaveBitacora(s)

                            End If

                            ' Once a version step completes, the new version is written to
                            ' dbMinetra and to the project's ebook database.
                            If s.CurrentStep = CLS_Process.StepTypeUpdate.SetNewVersion AndAlso s.Status = CLS_Process.StatusStepType.CompletedStep Then
                                UpdateProductVersion(s)
                            End If

                            ' A CompletedStep that follows an error sets this back to True, so
                            ' Next depends only on the last step received.
                            EnableButtons = If(s.Status = CLS_Process.StatusStepType.CompletedStep, True, False)
                        End If

                    End If

                Case "PROGRESS_REQUIREMENT"
                    If Not e.Response.Obj Is Nothing Then
                        Dim s As StatusVerifyStep = TryCast(e.Response.Obj, StatusVerifyStep)

                        'Actualizar datatable e.
                        Dim updateRows() As DataRow = dtRequerimientos.Select(String.Format("{0}={1}", "ID", CInt(s.CurrentStep)))
                        If Not updateRows Is Nothing AndAlso updateRows.Count > 0 Then
                            Dim dr As DataRow = updateRows(0)
                            dr.BeginEdit()
                            dr("Estatus") = CLS_Process.GetImageFromCollection(StatusImageCollection, s.Status)
                            dr("Mensaje") = s.Message
                            dr.EndEdit()
                        End If

                        ' A failed requirement marks all projects and their pending products as
                        ' UpdateFail in dbMinetra and keeps Next disabled when verification
                        ' finishes.
                        If s.Status = CLS_Process.StatusStepType.ErrorStep Then
                            EnableButtons = False
                            ErrorStatus()
                        End If
                    End If

                ' bEnableEvents is cleared when a run begins and set again on ERROR, FINISHVERIFY
                ' and FINISHED.
                Case "BEGIN"
                    bEnableEvents = False
                Case "ERROR"
                    ErrorStatus()
                    bEnableEvents = True
                    MessageBox.Show(e.Response.MssgGral, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "FINISHVERIFY"
                    bEnableEvents = True
                    UpdateProductsWizardControl.SelectedPage.AllowNext = EnableButtons
                ' Sets Next from the last step, then picks the closing text by the current page.
                ' The text is green when the run succeeded and red when its error flag is set.
                Case "FINISHED"
                    UpdateProductsWizardControl.SelectedPage.AllowNext = EnableButtons

                    MessageLabelControl.Visible = True
                    If UpdateProductsWizardControl.SelectedPage Is ProductDownloadWizardPage Then
                        MessageLabelControl.ForeColor = Color.Green
                        MessageLabelControl.Text = "Descarga finalizada"
                        If DownloadError Then
                            MessageLabelControl.ForeColor = Color.Red
                            MessageLabelControl.Text &= ", se actualizarán los productos que se descargaron correctamente"
                        End If
                    End If
                    If UpdateProductsWizardControl.SelectedPage Is UpdateProductsWizardPage Then
                        MessageLabelControl.ForeColor = Color.Green
                        MessageLabelControl.Text = "Actualización finalizada"
                        If UpdateError Then
                            MessageLabelControl.ForeColor = Color.Red
                            MessageLabelControl.Text &= ", algunos productos no se pudieron actualizar"
                        End If

                        ' Writes LORVAVEX.sys back as soon as the update run ends; FormClosing
                        ' writes the same backup again.
                        RestoreLorvavexSys()

                    End If

                    bEnableEvents = True
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("CallBack_GralCallBack: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets ProjectStatus and ProductStatus to UpdateFail for every project in
    ''' ProjectsProductsList.
    ''' </summary>
    Public Sub ErrorStatus()
        EnableButtons = False

        For Each project As CLS_ProjectInfo In ProjectsProductsList

            ' Project rows are matched by PROJECTNAME against ConfigurationName, not by id, so
            ' every row sharing that name is marked.
            Dim dataRowProjects As DataRow() = dbMinetra.Tables("Projects").Select(String.Format("PROJECTNAME= '{0}'", project.ConfigurationName)) 'update

            Dim i As Integer
            For i = 0 To dataRowProjects.Length - 1
                dataRowProjects(i).BeginEdit()
                dataRowProjects(i)("ProjectStatus") = Funciones.StatusProduct.UpdateFail
                dataRowProjects(i).EndEdit()
            Next

            ' The product rows are selected by project id, not by product. A project with no
            ' pending products leaves its product rows unchanged, and any other project has all of
            ' its product rows marked.
            For Each product As CLS_ProductInfo In project.ProductsListInfo
                Dim dataRowProducts As DataRow() = dbMinetra.Tables("Products").Select(String.Format("PROJECT_ID = '{0}'", project.Id)) 'update

                For i = 0 To dataRowProducts.Length - 1
                    dataRowProducts(i).BeginEdit()
                    dataRowProducts(i)("ProductStatus") = Funciones.StatusProduct.UpdateFail
                    dataRowProducts(i).EndEdit()
                Next
            Next

        Next

    End Sub

    Private Sub BackupLorvavexSys()
        ' Relative path, resolved against the current working directory. If the file is missing
        ' there, no backup is taken and RestoreLorvavexSys does nothing.
        If File.Exists("LORVAVEX.sys") Then
            ConfigBackup = New CLS_Config99("LORVAVEX")
            ConfigBackup.Read()
        End If
    End Sub

    ''' <summary>
    ''' Loads the schema into the backup object before saving it. Calling this more than once
    ''' rewrites the same backup each time.
    ''' </summary>
    Private Sub RestoreLorvavexSys()
        If Not ConfigBackup Is Nothing Then
            ConfigBackup.LoadXMLSchema()
            ConfigBackup.Save()
        End If
    End Sub

    ''' <summary>
    ''' Logs failed steps, plus completed version steps that arrive while the update page is shown;
    ''' every other status is not logged.
    ''' </summary>
    Private Sub SaveBitacora(ByVal status As StatusStep)
        Try
            If status.Status = CLS_Process.StatusStepType.ErrorStep Then
                If Not ProjectsProductsList Is Nothing AndAlso ProjectsProductsList.Count > 0 Then
                    If UpdateProductsWizardControl.SelectedPage Is ProductDownloadWizardPage Then
                        For Each p In ProjectsProductsList
                            ' On the download page the status carries no project, so it is logged
                            ' once for each project that holds a product with that name. ProyectId
                            ' on the shared StatusStep is overwritten on each pass and ends with
                            ' the last project matched.
                            If Not p.ProductsListInfo.Find(Function(x) CType(x, CLS_ProductoSatelliteInfo).Name = status.ProductName) Is Nothing Then
                                status.ProyectId = p.Id
                                CLS_Producto_BAL.SaveBitacora(status, p.ProjectKey)
                            End If
                        Next
                    Else
                        Dim foundProject = ProjectsProductsList.Find(Function(x) x.Id = status.ProyectId)
                        If Not foundProject Is Nothing Then
                            CLS_Producto_BAL.SaveBitacora(status, foundProject.ProjectKey)
                        End If
                    End If
                End If
            Else
                If UpdateProductsWizardControl.SelectedPage Is UpdateProductsWizardPage Then
                    If status.CurrentStep = CLS_Process.StepTypeUpdate.SetNewVersion AndAlso
                           status.Status = CLS_Process.StatusStepType.CompletedStep Then
                        Dim foundProject = ProjectsProductsList.Find(Function(x) x.Id = status.ProyectId)
                        If Not foundProject Is Nothing Then
                            CLS_Producto_BAL.SaveBitacora(status, foundProject.ProjectKey)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' A failed log write only goes to the console, so it never stops the progress handler.
            Console.WriteLine(String.Format("SaveBitacora: {0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Marks the product rows Updated with the reported version and saves each one with the project
    ''' key. When no product row of the project has a ProductStatus other than 2, it sets
    ''' ProjectStatus to 2, then writes the version to the ebook database.
    ''' </summary>
    Private Sub UpdateProductVersion(ByVal status As StatusStep)
        Try
            If Not ProjectsProductsList Is Nothing Then
                Dim projectcls = ProjectsProductsList.Find(Function(x) x.Id = status.ProyectId)
                If Not projectcls Is Nothing Then
                    ' The connection string is built from the project's Ebook server, user,
                    ' password and database fields before any row is changed.
                    Dim connstr As String = SqlHelper.BuildSQLConnectionString(projectcls.EbookServer, projectcls.EbookUser, projectcls.EbookPassword, projectcls.EbookDatabase)

                    Dim dataRowProducts As DataRow() = dbMinetra.Tables("Products").Select(String.Format("PROJECT_ID = '{0}' AND NAME = '{1}'", status.ProyectId, status.ProductName))

                    If Not dataRowProducts Is Nothing AndAlso dataRowProducts.Length > 0 Then

                        Dim bal As New CLS_Producto_BAL
                        For Each dr As DataRow In dataRowProducts
                            dr.BeginEdit()
                            dr("ProductStatus") = Funciones.StatusProduct.Updated
                            dr("Version") = status.Version
                            dr.EndEdit()

                            Dim prodclass As CLS_ProductoSatelliteInfo = bal.GetEntityObject(dr)
                            LORVAVEX.PROCNASA.GLOBAL.CONFIG.ProjectCode = status.ProyectId

                            If Not prodclass Is Nothing Then
                                bal.SaveByName(prodclass, status.ProyectId, projectcls.ProjectKey)
                            End If

                        Next
                    End If

                    ' Reselects after the edits above so that the products just updated count
                    ' toward the project-wide check.
                    dataRowProducts = dbMinetra.Tables("Products").Select(String.Format("PROJECT_ID = '{0}' AND ProductStatus <> '{1}'", status.ProyectId, 2))

                    If dataRowProducts Is Nothing OrElse dataRowProducts.Length <= 0 Then
                        Dim dataRowProjects As DataRow() = dbMinetra.Tables("Projects").Select(String.Format("PROJECTID = '{0}'", status.ProyectId))
                        If Not dataRowProjects Is Nothing AndAlso dataRowProjects.Length > 0 Then
                            dataRowProjects(0).BeginEdit()
                            dataRowProjects(0)("ProjectStatus") = 2
                            dataRowProjects(0).EndEdit()
                        End If
                    End If

                    CLS_Producto_BAL.UpdateProductVersionInEbook(status.ProductName, status.Version, connstr)
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(String.Format("UpdateProductVersion: {0}", ex.Message))
            ' Any exception here marks the update as failed, so the FINISHED message shows the red
            ' warning.
            UpdateError = True
        End Try
    End Sub

    ''' <summary>
    ''' Taken when the update page opens; FormClosing puts it back into gUsuario.
    ''' </summary>
    Private Sub BackupCurrentUser()
        CurrentUser = gUsuario
    End Sub

    ''' <summary>
    ''' Skipped when no backup was taken, which leaves gUsuario as it is.
    ''' </summary>
    Private Sub RestoreCurrentUser()
        If Not CurrentUser Is Nothing Then
            gUsuario = CurrentUser
        End If
    End Sub

#End Region

End Class
End Namespace
