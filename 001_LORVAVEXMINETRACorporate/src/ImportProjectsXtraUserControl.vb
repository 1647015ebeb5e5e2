''' <summary>
''' Lists the projects available under a license, downloads the ones the user ticks, and imports
''' them, running each stage on a background thread through one shared importer. Each stage has its
''' own callback object and handler; before a stage starts, the importer's Callback is pointed at
''' that stage's callback so its step messages reach the right handler. The flow is load (grid
''' filled), then download (conflicts may be reviewed), then import (results offered). The Load
''' event must run first because it creates the splash, the callbacks and the importer, and
''' bEnableEvents is the shared flag that blocks new stages while the splash is showing.
''' </summary>
Public Class ImportProjectsXtraUserControl

#Region " Variables "
    ''' <summary>
    ''' Passed to the importer's constructor and reassigned by ReloadProjects; its steps go to
    ''' CallBack_LoadProjects.
    ''' </summary>
    Dim m_CallBack As PROCNASA.BackgroundTask.CLS_BackgroundCallBack
    ''' <summary>
    ''' The load, download and import stages each get a separate callback because they reuse step
    ''' names such as "PROCESS" and "FINISHED" with different meanings.
    ''' </summary>
    Dim m_CallBackDownload As PROCNASA.BackgroundTask.CLS_BackgroundCallBack
    Dim m_CallBackImport As PROCNASA.BackgroundTask.CLS_BackgroundCallBack
    Dim Splash As PROCNASA.Controls.CTRL_LoadingSplash

    ''' <summary>
    ''' Filled only by the "LOAD_PROJECTS" step and bound to the grid, so changes made here by
    ''' "PROCESS" steps appear after RefreshData without rebinding.
    ''' </summary>
    Private ListProjects As List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo)
    Private Importer As BusinessLayer.CLS_ProjectImporter
    Dim bEnableEvents As Boolean = True 'Habilita los eventos

    ''' <summary>
    ''' Kept so ReloadProjects can repeat the last successful LoadProjects call without arguments.
    ''' </summary>
    Private m_License As String
    Private m_LicenseService As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy


#End Region

#Region " Funciones y Procedimientos "

    Private Sub ImportProjectsXtraUserControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Splash = New PROCNASA.Controls.CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.Master, DevExpress.Utils.HorzAlignment.Center)

            m_CallBack = New PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            AddHandler m_CallBack.GralCallBack, AddressOf CallBack_LoadProjects

            m_CallBackDownload = New PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            AddHandler m_CallBackDownload.GralCallBack, AddressOf CallBack_Download


            m_CallBackImport = New PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            AddHandler m_CallBackImport.GralCallBack, AddressOf CallBack_Import

            ' The importer starts wired to the load callback; DownloadInformation and
            ' ImportProjects swap it before running their stage.
            Importer = New BusinessLayer.CLS_ProjectImporter(m_CallBack)

        Catch ex As Exception
            MessageBox.Show(String.Format("ImportProjectsXtraUserControl_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub CallBack_LoadProjects(ByVal sender As Object, ByVal e As PROCNASA.BackgroundTask.CLS_BackgroundResponse)
        Try
            ' The step string chooses the action; any value not listed falls through with no
            ' effect, and "FINISHED" is deliberately a no-op for loading.
            Dim Accion As String = e.Response.StepCustom
            Select Case Accion
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case "CANCELLED"
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case "SHOWLOADING"
                    Splash.Show("Espere un momento", e.Response.StrValue)
                    ' While this flag is False, LoadProjects, ReloadProjects and
                    ' DownloadInformation return at once, so a second stage cannot start under the
                    ' splash.
                    bEnableEvents = False
                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True
                Case "FINISHED"
                Case "LOAD_PROJECTS"
                    ' A missing or empty list leaves both the grid's data source and
                    ' ListProjects as they were.
                    Dim NewList As List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo) = TryCast(e.Response.Obj, List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo))
                    If NewList IsNot Nothing AndAlso NewList.Count > 0 Then
                        ListProjects = NewList
                        ProjectsGridControl.DataSource = ListProjects
                    End If
                    ' Runs even when the list was left unchanged, redrawing the current rows.
                    ProjectsGridView.RefreshData()
            End Select

        Catch ex As Exception
            MessageBox.Show(String.Format("CallBack_LoadProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Set to True only by the download stage's "FINISHED" step and never cleared in this class.
    ''' </summary>
    Private m_Completed As Boolean

    Public ReadOnly Property Completed() As Boolean
        Get
            Return m_Completed
        End Get
    End Property

    Private Sub CallBack_Download(ByVal sender As Object, ByVal e As PROCNASA.BackgroundTask.CLS_BackgroundResponse)
        Try
            Dim Accion As String = e.Response.StepCustom
            Dim dm As BusinessLayer.CLS_ProjectImporter.Status

            Select Case Accion
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case "CANCELLED"
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case "SHOWLOADING"
                    Splash.Show("Espere un momento", e.Response.StrValue)
                    bEnableEvents = False
                Case "PROCESS"
                    ' A "PROCESS" step carries either a Status object for a per-row update or only
                    ' text for the splash; a Status with ProjectId 0 or below changes neither the
                    ' grid nor the splash.
                    dm = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.Status)
                    If dm IsNot Nothing Then
                        If dm.ProjectId > 0 Then
                            ' Rows are matched by Id; because the grid is bound to ListProjects,
                            ' editing the found object is enough to update the displayed message
                            ' and status.
                            Dim p As BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo = ListProjects.Find(Function(x) x.Id = dm.ProjectId)
                            p.Message = dm.MessageStatus
                            p.ImportEstatus = dm.Status
                            ProjectsGridView.RefreshData()
                        End If
                    Else
                        Splash.SetDescription(e.Response.StrValue)
                    End If

                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True
                ' Downloaded data arrives here; with conflicts, the user must confirm in the
                ' conflict dialog, otherwise ViewConflicts frees the data and the import is
                ' skipped. Without conflicts the import stage starts straight from this handler.
                Case "DATA"
                    Dim ImportInfo As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.CLS_Import_Info)
                    If ImportInfo IsNot Nothing Then
                        Dim bContinue As Boolean = True
                        If ImportInfo.HasConflicts Then
                            bContinue = ViewConflicts(ImportInfo)

                        End If
                        If Not bContinue Then
                            Exit Sub
                        End If
                        ImportProjects(ImportInfo)
                    End If

                Case "FINISHED"
                    m_Completed = True
            End Select

        Catch ex As Exception
            MessageBox.Show(String.Format("CallBack_Download: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub CallBack_Import(ByVal sender As Object, ByVal e As PROCNASA.BackgroundTask.CLS_BackgroundResponse)
        Try
            Dim Accion As String = e.Response.StepCustom
            Dim dm As BusinessLayer.CLS_ProjectImporter.Status


            Select Case Accion
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case "CANCELLED"
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case "SHOWLOADING"
                    Splash.Show("Espere un momento", e.Response.StrValue)
                    bEnableEvents = False
                Case "PROCESS"
                    dm = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.Status)
                    If dm IsNot Nothing Then
                        If dm.ProjectId > 0 Then
                            Dim p As BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo = ListProjects.Find(Function(x) x.Id = dm.ProjectId)
                            p.Message = dm.MessageStatus
                            p.ImportEstatus = dm.Status
                            ProjectsGridView.RefreshData()
                        End If
                    Else
                        Splash.SetDescription(e.Response.StrValue)
                    End If

                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True
                Case "FINISHED"
                    ' The import's "FINISHED" step carries the import info, and the user is asked
                    ' whether to open the result form for it.
                    Dim ImportInfo As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.CLS_Import_Info)
                    If ImportInfo IsNot Nothing Then
                        If MessageBox.Show(String.Format("Importación finalizada.{0}¿Desea ver el resultado de la importación?", Environment.NewLine), "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                            Using vForm As New Forms.xCCP240011
                                vForm.Importer = ImportInfo
                                vForm.ShowDialog()
                            End Using
                        End If
                    End If
            End Select

        Catch ex As Exception
            MessageBox.Show(String.Format("CallBack_Import: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing rather than an empty list when nothing is loaded, so callers check both.
    ''' Example: three loaded projects with one ticked gives a one-item list.
    ''' </summary>
    Private Function GetSelectedProjects() As List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo)
        Try
            If ListProjects IsNot Nothing AndAlso ListProjects.Count > 0 Then
                Return ListProjects.FindAll(Function(x) x.IsSelected)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("GetSelectedProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return Nothing
        End Try
    End Function

    Public Sub LoadProjects(ByVal License As String, LicenseService As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy)
        If Not bEnableEvents Then
            Exit Sub
        End If
        Try
            ' Invalid arguments return silently, leaving any previously stored license and service
            ' untouched.
            If String.IsNullOrWhiteSpace(License) OrElse LicenseService Is Nothing Then Exit Sub
            m_License = License
            m_LicenseService = LicenseService

            If m_CallBack IsNot Nothing Then
                ' The lambda uses the parameters just stored, so the thread sees the same values
                ' ReloadProjects will later reuse.
                m_CallBack.RunMethod(New Threading.Thread(Sub() Importer.LoadProjects(License, LicenseService)))
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("LoadProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Public Sub ReloadProjects()
        If Not bEnableEvents Then
            Exit Sub
        End If
        Try
            If String.IsNullOrWhiteSpace(m_License) OrElse m_LicenseService Is Nothing Then Exit Sub
            ' A download or import may have left the importer pointing at another callback, so it
            ' is reset to the load callback before reloading.
            Importer.Callback = m_CallBack
            m_CallBack.RunMethod(New Threading.Thread(Sub()
                                                          Importer.LoadProjects(m_License, m_LicenseService)
                                                      End Sub))
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Public Sub DownloadInformation()
        If Not bEnableEvents Then
            Exit Sub
        End If
        ' The flag is held False only while the thread is being handed off and is restored in
        ' Finally even on error; any lock-out after that comes from the stage's "SHOWLOADING"
        ' step.
        bEnableEvents = False
        Try
            Dim ListDownload As List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo) = GetSelectedProjects()
            If ListDownload IsNot Nothing AndAlso ListDownload.Count > 0 Then
                Importer.Callback = Me.m_CallBackDownload
                ' Each download gets a new products process object instead of reusing one from a
                ' previous run.
                Importer.ProductProcess = New WinForms.Chk_Net.Classes.CLS_ProductsProcess()
                m_CallBackDownload.RunMethod(New Threading.Thread(Sub() Importer.DownloadInformation(ListDownload)))
            Else
                MessageBox.Show("No hay proyectos seleccionados.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DownloadInformation: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    ''' <summary>
    ''' Does not check bEnableEvents, because it is called from the download handler's "DATA" step,
    ''' when the splash may still have the flag cleared.
    ''' </summary>
    Public Sub ImportProjects(ByVal ImportInfo As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info)
        If ImportInfo Is Nothing Then Exit Sub
        Importer.Callback = Me.m_CallBackImport
        m_CallBackImport.RunMethod(New Threading.Thread(Sub() Importer.ImportProjects(ImportInfo)))
    End Sub

    ''' <summary>
    ''' Returns True only when the conflict dialog closes with OK. Any other result discards the
    ''' downloaded data: the name lists are cleared, each table is emptied and disposed, the dataset
    ''' is disposed and a collection is forced.
    ''' </summary>
    Private Function ViewConflicts(ByVal ImportInfo As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info) As Boolean
        Try
            Using vConflicts As New Forms.xCCP190011 With {.ImportInfo = ImportInfo}
                If vConflicts.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Return True
                End If
            End Using

            ' Errors during this cleanup are swallowed so the caller still receives False and
            ' skips the import.
            Try
                If ImportInfo.dsDATA IsNot Nothing AndAlso ImportInfo.dsDATA.Tables.Count > 0 Then
                    ImportInfo.UsersTableNameList.Clear()
                    ImportInfo.GroupsTableNameList.Clear()
                    ImportInfo.PuestosTableNameList.Clear()

                    For Each dt As DataTable In ImportInfo.dsDATA.Tables
                        If dt IsNot Nothing Then
                            dt.Rows.Clear()
                            dt.Columns.Clear()
                            dt.Clear()
                            dt.Dispose()
                        End If
                    Next

                    ImportInfo.dsDATA.Clear()
                    ImportInfo.dsDATA.Tables.Clear()
                    ImportInfo.dsDATA.Dispose()

                    ' ImportInfo is passed ByVal, so this clears only the local reference; the
                    ' caller's reference to the now-emptied object remains.
                    ImportInfo = Nothing
                    GC.Collect()
                End If
            Catch
            End Try

            Return False

        Catch ex As Exception
            MessageBox.Show(String.Format("ViewConflicts: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

#End Region

End Class
