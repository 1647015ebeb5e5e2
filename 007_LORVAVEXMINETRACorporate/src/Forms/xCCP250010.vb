' Drives a DevExpress wizard that checks requirements, downloads satellite product updates,
' installs them per project and then writes the outcome into the shared data set. Each page's
' PageInit starts one background thread through a single CLS_BackgroundCallBack. The worker
' reports back through CallBack_GralCallBack, which finds the matching row in that page's status
' table and switches the wizard buttons. Pages depend on running in order: load builds
' ProjectsProductsList, the requirement commit derives CommonProductsList, the download page fills
' ProductsNotDownloaded, the update page prunes the project list, and the result page reads each
' UpdateCompleted value. EnableButtons, DownloadError and UpdateError carry outcomes from the
' callback to later button and message decisions.
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.WinForms.Chk_Net
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET

Namespace Forms
''' <summary>
''' Wizard state is shared across pages. The project list is built on load, then narrowed by failed
''' downloads, and finally written back to dbMinetra on the result page.
''' </summary>
Public Class xCCP250010
    ''' <summary>
    ''' Every background run shares this one callback object. Its GralCallBack event is the only way
    ''' worker threads report progress to this form.
    ''' </summary>
    Private CallBack As CLS_BackgroundCallBack
    ''' <summary>
    ''' Status rows for the requirement page, one per verification step. Reports find their row by
    ''' the step's ID column alone.
    ''' </summary>
    Private dtRequerimientos As DataTable
    ''' <summary>
    ''' Status rows for the download page, built from the merged product list. Reports find their
    ''' row by step ID, product name and version.
    ''' </summary>
    Private dtDownloadData As DataTable
    ''' <summary>
    ''' Status rows for the update page, built from the pruned per-project list. Reports for steps 6
    ''' and 9 also match on the project id.
    ''' </summary>
    Private dtUpdateData As DataTable
    ''' <summary>
    ''' Main working list. Each entry holds its products in ProductsListInfo, which the update page
    ''' prunes in place and the result page reads back.
    ''' </summary>
    Private ProjectsProductsList As List(Of Classes.CLS_SatelliteInstaller.CLS_ProjectInfo)
    ''' <summary>
    ''' Products across all projects as returned by GetAllSatellitesUpdates, sorted by name. This is
    ''' the list the download page hands to the updater.
    ''' </summary>
    Private CommonProductsList As List(Of Classes.CLS_SatelliteInstaller.CLS_ProductInfo)
    Private updater As New Classes.CLS_SatelliteInstaller
    Private ProjectBAL As CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
    ''' <summary>
    ''' Set from the status of the latest progress report (True only on Success) and forced to False
    ''' by any error. FINISHVERIFY and FINISHED copy it into AllowNext.
    ''' </summary>
    Private EnableButtons As Boolean = True
    ''' <summary>
    ''' Reset each time the download page starts and set by the callback on an error report. It is
    ''' read only to pick the FINISHED message.
    ''' </summary>
    Private DownloadError As Boolean = False
    ''' <summary>
    ''' Reset each time the update page starts. The callback sets it on an error for step 6 or 9,
    ''' and FINISHED reads it to choose the text.
    ''' </summary>
    Private UpdateError As Boolean = False
    ''' <summary>
    ''' Keys take the form "Name.vVersion", so product "Report" at version "2.1" is stored as
    ''' "Report.v2.1". The callback adds each key at most once.
    ''' </summary>
    Private ProductsNotDownloaded As New List(Of String)
    ''' <summary>
    ''' Must hold "Projects" and "Products" tables before the form loads. Every page writes status
    ''' changes into these rows.
    ''' </summary>
    Public Property dbMinetra As DataSet
    ''' <summary>
    ''' Each value is used as a row position in the Projects table, not matched against a column.
    ''' </summary>
    Public Property ProjectsIds As List(Of Integer)

    ''' <summary>
    ''' Loads the requirement table, then the selected projects sorted by Id, then each project's
    ''' products. ProjectsIds and dbMinetra must be set before the form loads.
    ''' </summary>
    Private Sub xCNC370010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'Nombre del formulario
            UpdateProductsWizardControl.NextText = "Iniciar"
            FormNameBarStaticItem.Caption = Me.Name
            ProjectBAL = New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
            CallBack = New CLS_BackgroundCallBack
            CallBack = New CLS_BackgroundCallBack
            ' The handler is attached before any page starts a thread, so no report from the
            ' worker arrives unhandled.
            AddHandler CallBack.GralCallBack, AddressOf Me.CallBack_GralCallBack

            ' Builds the fixed set of verification steps, which PROGRESS_REQUIREMENT reports later
            ' update by ID.
            dtRequerimientos = Classes.CLS_Process.FillDefaultVerifyRequirement
            VerifyGridControl.DataSource = dtRequerimientos
            ProjectsProductsList = GetProjects(ProjectsIds)
            If ProjectsProductsList IsNot Nothing Then
                ' Projects then appear in ascending Id order in the grids and in the order handed
                ' to the updater.
                ProjectsProductsList.Sort(Function(x, y) x.Id.CompareTo(y.Id))
            End If
            ' If products fail to load, Next stays disabled and the wizard cannot advance past the
            ' first page.
            If Not GetProducts(ProjectsProductsList) Then
                UpdateProductsWizardControl.SelectedPage.AllowNext = False
            End If
        Catch ex As Exception
            ' Any failure here leaves the fields loaded so far in place, and the form stays open.
            MessageBox.Show($"xCNC370010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub RequerimientosWizardPage_PageInit(sender As Object, e As EventArgs) Handles RequerimientosWizardPage.PageInit
        Try
            UpdateProductsWizardControl.NextText = "Siguiente"
            ' The updater reports through the shared callback, so all of its progress ends up in
            ' CallBack_GralCallBack.
            updater.CallBack = CallBack
            ' Verification runs off the UI thread. Results arrive as PROGRESS_REQUIREMENT reports
            ' and end with FINISHVERIFY, which decides whether Next is enabled.
            CallBack.RunMethod(New Threading.Thread(Sub()
                                                        updater.VerifyRequirements(ProjectsProductsList)
                                                    End Sub))
        Catch ex As Exception
            MessageBox.Show($"RequerimientosWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub RequerimientosWizardPage_PageCommit(sender As Object, e As EventArgs) Handles RequerimientosWizardPage.PageCommit
        Try
            ' Runs when the user leaves the requirement page, so the download list reflects the
            ' products loaded for every selected project.
            CommonProductsList = Classes.CLS_SatelliteInstaller.GetAllSatellitesUpdates(ProjectsProductsList)
            CommonProductsList.Sort(Function(x, y) x.Name.CompareTo(y.Name))
            ' When nothing needs updating, the wizard jumps straight to the completion page and
            ' skips the download, update and result pages.
            If CommonProductsList IsNot Nothing AndAlso CommonProductsList.Count > 0 Then
                ' One status row per product to download, each with an image from
                ' StatusImageCollection as its starting status.
                dtDownloadData = Classes.CLS_Process.FillDefaultStepsUpdate(CommonProductsList, StatusImageCollection)
                ProcessGridControl.DataSource = dtDownloadData
            Else
                UpdateProductsWizardControl.SelectedPage = CompletionWizardPage1
            End If
        Catch ex As Exception
            MessageBox.Show($"RequerimientosWizardPage_PageCommit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ProductDownloadWizardPage_PageInit(sender As Object, e As EventArgs) Handles ProductDownloadWizardPage.PageInit
        Try
            ' State is reset on every entry, so coming back to this page starts a fresh failure
            ' list and error flag.
            MessageLabelControl.Visible = False
            DownloadError = False
            ProductsNotDownloaded.Clear()
            ' The value is copied here as well, because the CheckedChanged handler fires only when
            ' the box changes.
            updater.KeepDownloadedFile = KeepDownloadedFileCheckEdit.Checked
            ' Download progress arrives as PROGRESS reports with step numbers other than 6 and 9.
            CallBack.RunMethod(New Threading.Thread(Sub()
                                                        updater.DownloadSatellites(CommonProductsList)
                                                    End Sub))
        Catch ex As Exception
            MessageBox.Show($"ProductDownloadWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub UpdateProductsWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateProductsWizardPage.PageInit
        Try
            MessageLabelControl.Visible = False
            UpdateError = False
            updater.CallBack = CallBack
            ' Products whose download failed are removed from every project before the update
            ' starts. Because the list itself changes, the result page and the writes to dbMinetra
            ' also skip them.
            If ProductsNotDownloaded IsNot Nothing AndAlso ProductsNotDownloaded.Count > 0 Then
                For Each p As Classes.CLS_SatelliteInstaller.CLS_ProjectInfo In ProjectsProductsList
                    If p.ProductsListInfo IsNot Nothing AndAlso p.ProductsListInfo.Count > 0 Then

                        For Each s As String In ProductsNotDownloaded
                            ' Builds the key in the same format the callback stores: Name "Report"
                            ' with NewVersion "2.1" gives "Report.v2.1". At most one matching
                            ' product per key is removed from each project.
                            Dim result As Classes.CLS_SatelliteInstaller.CLS_ProductInfo = p.ProductsListInfo.Find(Function(x) $"{x.Name}.v{x.NewVersion}".Equals(s, StringComparison.OrdinalIgnoreCase))
                            If result IsNot Nothing Then
                                p.ProductsListInfo.Remove(result)
                            End If
                        Next
                    End If
                Next
            End If
            ' The table is built after pruning, so products that failed to download get no status
            ' row on this page.
            dtUpdateData = Classes.CLS_Process.FillDefaultStepsUpdate(ProjectsProductsList, StatusImageCollection)
            UpdateGridControl.DataSource = dtUpdateData
            ' Update progress comes back as PROGRESS reports for step 6 (per project) and step 9
            ' (per product).
            CallBack.RunMethod(New Threading.Thread(Sub()
                                                        updater.UpdateSatellites(ProjectsProductsList)
                                                    End Sub))
        Catch ex As Exception
            MessageBox.Show($"UpdateProductsWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub KeepFileCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles KeepDownloadedFileCheckEdit.CheckedChanged
        ' Keeps the updater's setting in step with the box while the wizard is open.
        updater.KeepDownloadedFile = KeepDownloadedFileCheckEdit.Checked
    End Sub

    Private Sub UpdateProductsWizardControl_CancelClick(sender As Object, e As ComponentModel.CancelEventArgs) Handles UpdateProductsWizardControl.CancelClick
        ' Stops the worker only if one is still running. A cancel while no thread is alive does
        ' nothing here.
        If CallBack IsNot Nothing AndAlso CallBack.ThreadToRun IsNot Nothing AndAlso CallBack.ThreadToRun.IsAlive Then
            CallBack.Abort()
        End If
    End Sub

    Private Sub UpdateResultWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateResultWizardPage.PageInit
        Try
            MessageLabelControl.Visible = False
            If ProjectsProductsList IsNot Nothing Then
                ' The grid shows the same list objects, so it reflects the pruned product lists
                ' and their UpdateCompleted values.
                ProjectsGridControl.DataSource = ProjectsProductsList
                For Each p As Classes.CLS_SatelliteInstaller.CLS_ProjectInfo In ProjectsProductsList
                    ' Project rows are matched by PROJECTID as text.
                    Dim rowProject() As DataRow = dbMinetra.Tables("Projects").Select($"PROJECTID = '{p.Id}'")
                    If rowProject IsNot Nothing AndAlso rowProject.Length > 0 Then
                        rowProject.First.BeginEdit()
                        ' The project first takes its own UpdateCompleted value. A product below
                        ' may override it.
                        rowProject.First.Item("ProjectStatus") = p.UpdateCompleted
                        rowProject.First.EndEdit()
                    End If
                    For Each infoProduct As Classes.CLS_SatelliteInstaller.CLS_ProductInfo In p.ProductsListInfo
                        ' Matches by project and name only, so every row with that name in the
                        ' project gets the same status and new version.
                        Dim rowProduct() As DataRow = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{p.Id}' AND NAME = '{infoProduct.Name}'")
                        Dim StoreProductBAL As New Corporate.BusinessLayer.CLS_Producto_BAL
                        For Each productRow As DataRow In rowProduct
                            If productRow IsNot Nothing Then
                                productRow.BeginEdit()
                                productRow.Item("ProductStatus") = infoProduct.UpdateCompleted
                                productRow.Item("Version") = infoProduct.NewVersion
                                productRow.EndEdit()
                                ' Only products whose UpdateCompleted equals 2 are saved through
                                ' the product business layer. The row is read back after the edits
                                ' above.
                                If infoProduct.UpdateCompleted = 2 Then
                                    Dim productInfo As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo = StoreProductBAL.GetEntityObject(productRow)
                                    ' The global project code is set to this project before each
                                    ' save.
                                    LORVAVEX.PROCNASA.GLOBAL.CONFIG.ProjectCode = p.Id
                                    If productInfo IsNot Nothing Then
                                        StoreProductBAL.SaveByName(productInfo, p.Id, p.ProjectKey)
                                    End If
                                Else
                                    ' Any other value overwrites both statuses with 6. One product
                                    ' like this sets its whole project row to 6, whatever the
                                    ' project's own value was.
                                    productRow.Item("ProductStatus") = 6
                                    rowProject.First.Item("ProjectStatus") = 6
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

    Private Sub UpdateProductsWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles UpdateProductsWizardPage.PageValidating
        ' Moving backward leaves the finish message on screen. Moving forward hides it.
        If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
            MessageLabelControl.Visible = False
        End If
    End Sub


    Private Function GetProjects(ListIds As List(Of Integer)) As List(Of Classes.CLS_SatelliteInstaller.CLS_ProjectInfo)
        Dim ProjectsList As New List(Of Classes.CLS_SatelliteInstaller.CLS_ProjectInfo)
        Try
            ' A null or empty id list returns an empty list, not Nothing.
            If ListIds IsNot Nothing AndAlso ListIds.Count > 0 Then
                For Each Id As Integer In ListIds
                    Dim rowProyect As DataRow = dbMinetra.Tables("Projects").Rows(Id)
                    If rowProyect IsNot Nothing Then
                        ' The project row is decrypted through the business layer and converted.
                        ' Conversions that return Nothing are skipped.
                        Dim project As Classes.CLS_SatelliteInstaller.CLS_ProjectInfo = Classes.CLS_SatelliteInstaller.CLS_ProjectInfo.Convert(ProjectBAL.GetEntityObjectDecrypt(rowProyect))
                        If project IsNot Nothing Then
                            ' A null DBBACKUP cell counts as False.
                            project.DoBackup = If(IsDBNull(rowProyect("DBBACKUP")), False, rowProyect("DBBACKUP"))
                            ProjectsList.Add(project)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ' An error stops the loop. Projects converted before it are still returned.
            MessageBox.Show($"GetProjects: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return ProjectsList

    End Function

    ''' <summary>
    ''' Every project gets a fresh product list, empty when it has no rows in Products. Any error is
    ''' shown in a message and reported through the False return.
    ''' </summary>
    Private Function GetProducts(Projects As List(Of Classes.CLS_SatelliteInstaller.CLS_ProjectInfo)) As Boolean
        Dim ProductsBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ProductoSatelliteBAL
        Try
            If Projects IsNot Nothing AndAlso Projects.Count > 0 Then
                For Each p As Classes.CLS_SatelliteInstaller.CLS_ProjectInfo In Projects
                    ' The list is replaced on every call, so calling again does not duplicate
                    ' products.
                    p.ProductsListInfo = New List(Of Classes.CLS_SatelliteInstaller.CLS_ProductInfo)
                    Dim RowProducts() As DataRow = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{p.Id}'")
                    If RowProducts IsNot Nothing AndAlso RowProducts.Length > 0 Then
                        For Each infoProduct As DataRow In RowProducts
                            ' Each row in the Products table for this project becomes one product
                            ' entry, in the order Select returns them.
                            Dim product As Classes.CLS_SatelliteInstaller.CLS_ProductInfo = Classes.CLS_SatelliteInstaller.CLS_ProductInfo.Convert(ProductsBAL.GetEntityObject(infoProduct))
                            p.ProductsListInfo.Add(product)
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

    Private Sub CallBack_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try
            ' The worker's StepCustom string picks how the UI reacts.
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' Locks navigation while a background run is in progress. Later cases in this
                    ' handler restore only AllowNext.
                    UpdateProductsWizardControl.SelectedPage.AllowBack = False
                    UpdateProductsWizardControl.SelectedPage.AllowNext = False
                Case "PROGRESS"
                    If e.Response.Obj IsNot Nothing Then
                        ' A payload of any other type gives Nothing and is ignored.
                        Dim status As Classes.CLS_SatelliteInstaller.StatusStep = TryCast(e.Response.Obj, Classes.CLS_SatelliteInstaller.StatusStep)
                        If status IsNot Nothing Then
                            Dim filterString As String = String.Empty
                            Dim filteredRows() As DataRow
                            ' Steps 6 and 9 update the update-page table. Any other step number is
                            ' treated as a download step.
                            Select Case status.CurrentStep

                                Case 6 'UpdateProjects
                                    ' For step 6 and project 12, the filter reads "ID=6 AND
                                    ' ProyectoId='12'", because NameOf supplies the column names.
                                    filterString = $"{NameOf(Classes.CLS_Process.EntityProcess.ID)}={CInt(status.CurrentStep)} AND {NameOf(Classes.CLS_Process.EntityProcess.ProyectoId)}='{status.ProyectId}'"
                                    filteredRows = dtUpdateData.Select(filterString)
                                    If status.Status = Classes.CLS_Process.StatusStepType.Error Then
                                        UpdateError = True
                                    End If
                                Case 9 'UpdateProduct
                                    ' Product rows are told apart by project, name and version,
                                    ' since one product can appear under several projects.
                                    filterString = $"{NameOf(Classes.CLS_Process.EntityProcess.ID)}={CInt(status.CurrentStep)} AND {NameOf(Classes.CLS_Process.EntityProcess.ProyectoId)}='{status.ProyectId}' AND {NameOf(Classes.CLS_Process.EntityProcess.Producto)}='{status.ProductName}' AND {NameOf(Classes.CLS_Process.EntityProcess.Version)}='{status.Version}'"
                                    filteredRows = dtUpdateData.Select(filterString)
                                    If CInt(status.Status) = CInt(Classes.CLS_Process.StatusStepType.Error) Then
                                        UpdateError = True
                                    End If
                                Case Else 'DownloadFiles
                                    ' Download rows have no project filter, because the download
                                    ' list merges products across projects.
                                    filterString = $"{NameOf(Classes.CLS_Process.EntityProcess.ID)}={CInt(status.CurrentStep)} AND {NameOf(Classes.CLS_Process.EntityProcess.Producto)}='{status.ProductName}' AND {NameOf(Classes.CLS_Process.EntityProcess.Version)}='{status.Version}'"
                                    filteredRows = dtDownloadData.Select(filterString)
                                    If status.Status = Classes.CLS_Process.StatusStepType.Error Then
                                        DownloadError = True
                                        ' Same key format that the update page uses to prune
                                        ' projects.
                                        If Not ProductsNotDownloaded.Contains($"{status.ProductName}.v{status.Version}") Then
                                            ProductsNotDownloaded.Add($"{status.ProductName}.v{status.Version}")
                                        End If

                                    End If
                            End Select

                            ' Only the first matching row is updated. When nothing matches, the
                            ' grid stays unchanged.
                            If filteredRows IsNot Nothing AndAlso filteredRows.Count > 0 Then
                                filteredRows(0).BeginEdit()
                                filteredRows(0).Item(NameOf(Classes.CLS_Process.EntityProcess.Estatus)) = Classes.CLS_Process.GetImageFromCollection(StatusImageCollection, status.Status)
                                ' A negative progress amount leaves the current progress value in
                                ' place.
                                If status.ProgressAmount >= 0 Then
                                    filteredRows(0).Item(NameOf(Classes.CLS_Process.EntityProcess.Proceso)) = status.ProgressAmount
                                End If
                                If status.Message IsNot Nothing Then
                                    filteredRows(0).Item(NameOf(Classes.CLS_Process.EntityProcess.Mensaje)) = status.Message
                                End If
                                filteredRows(0).EndEdit()
                            End If
                            ' Any error report marks every project and product as failed in the
                            ' data set and disables Next.
                            If status.Status = Classes.CLS_Process.StatusStepType.Error Then
                                ErrorStatus()
                            End If
                            ' Next at FINISHED follows the status of the last report received, so
                            ' a Success after an error turns it back on.
                            EnableButtons = If(status.Status = Classes.CLS_Process.StatusStepType.Success, True, False)
                        End If
                    End If
                Case "PROGRESS_REQUIREMENT"
                    If e.Response.Obj IsNot Nothing Then
                        Dim status As Classes.CLS_SatelliteInstaller.StatusVerifyStep = TryCast(e.Response.Obj, Classes.CLS_SatelliteInstaller.StatusVerifyStep)
                        Dim filteredRows() As DataRow
                        ' Requirement rows are found by step ID alone.
                        filteredRows = dtRequerimientos.Select($"{NameOf(Classes.CLS_Process.EntityProcess.ID)}={CInt(status.CurrentStep)}")

                        If filteredRows IsNot Nothing AndAlso filteredRows.Count > 0 Then
                            filteredRows(0).BeginEdit()
                            filteredRows(0).Item(NameOf(Classes.CLS_Process.EntityProcess.Estatus)) = Classes.CLS_Process.GetImageFromCollection(StatusImageCollection, status.Status)
                            filteredRows(0).Item(NameOf(Classes.CLS_Process.EntityProcess.Mensaje)) = status.Message
                            filteredRows(0).EndEdit()
                        End If
                        ' A failed requirement keeps Next disabled when FINISHVERIFY arrives.
                        If status.Status = Classes.CLS_Process.StatusStepType.Error Then
                            EnableButtons = False
                            ErrorStatus()
                        End If
                    End If
                ' BEGIN turns bEnableEvents off. ERROR, FINISHVERIFY and FINISHED turn it back on.
                Case "BEGIN"
                    bEnableEvents = False
                Case "ERROR"
                    ErrorStatus()
                    bEnableEvents = True
                    ' Shows the worker's general message after everything has been marked failed.
                    MessageBox.Show(e.Response.MssgGral, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "FINISHVERIFY"
                    bEnableEvents = True
                    ' The verification result decides whether the user may leave the requirement
                    ' page.
                    UpdateProductsWizardControl.SelectedPage.AllowNext = EnableButtons
                Case "FINISHED"
                    UpdateProductsWizardControl.SelectedPage.AllowNext = EnableButtons
                    MessageLabelControl.Visible = True
                    ' The message depends on which page is current when FINISHED arrives.
                    If UpdateProductsWizardControl.SelectedPage Is ProductDownloadWizardPage Then
                        MessageLabelControl.ForeColor = Color.Green
                        MessageLabelControl.Text = "Descarga finalizada"
                        If DownloadError Then
                            MessageLabelControl.ForeColor = Color.Red
                            ' Appended to the base text, so the label reads as one sentence in
                            ' red.
                            MessageLabelControl.Text += ", se actualizarán los productos que se descargaron correctamente"
                        End If
                    End If
                    If UpdateProductsWizardControl.SelectedPage Is UpdateProductsWizardPage Then
                        MessageLabelControl.ForeColor = Color.Green
                        MessageLabelControl.Text = "Actualización finalizada"
                        If UpdateError Then
                            MessageLabelControl.ForeColor = Color.Red
                            ' The base text is kept and the partial-failure note is added after
                            ' it.
                            MessageLabelControl.Text += ", algunos productos no se pudieron actualizar"
                        End If

                    End If
                    bEnableEvents = True
            End Select
        Catch ex As Exception
            MessageBox.Show($"CallBack_GralCallBack: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Every project in the list is marked UpdateFail in dbMinetra, and so is every product row of
    ''' each project, not only the failing ones. Next is also disabled.
    ''' </summary>
    Sub ErrorStatus()
        EnableButtons = False
        For Each p As Classes.CLS_SatelliteInstaller.CLS_ProjectInfo In ProjectsProductsList
            ' Projects are matched here by PROJECTNAME against ConfigurationName, while the result
            ' page matches by PROJECTID.
            Dim rowProject() As DataRow = dbMinetra.Tables("Projects").Select($"PROJECTNAME= '{p.ConfigurationName}'")
            For Each dr As DataRow In rowProject
                dr.BeginEdit()
                dr.Item("ProjectStatus") = Corporate.Classes.Funciones.StatusProduct.UpdateFail
                dr.EndEdit()
            Next
            For Each infoProduct As Classes.CLS_SatelliteInstaller.CLS_ProductInfo In p.ProductsListInfo
                ' The filter uses only the project id, so each pass of this loop writes the same
                ' rows. A project with no products in its list writes none.
                Dim rowProduct() As DataRow = dbMinetra.Tables("Products").Select($"PROJECT_ID = '{p.Id}'")
                For Each dr As DataRow In rowProduct
                    dr.BeginEdit()
                    dr.Item("ProductStatus") = Corporate.Classes.Funciones.StatusProduct.UpdateFail
                    dr.EndEdit()
                Next

            Next
        Next

    End Sub

End Class
End Namespace
