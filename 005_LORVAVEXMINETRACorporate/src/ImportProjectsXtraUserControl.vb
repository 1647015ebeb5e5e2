' A user control that lists the projects that can be imported, downloads the data of the ones the
' user ticks, shows any conflicts and then imports them. Each of the three phases (loading the
' list, downloading, importing) has its own callback object and handler. The single importer
' reports to whatever callback its Callback property holds, so each public method sets that
' property before it starts work on a new thread. A download that reports "DATA" leads to the
' conflict dialog and then to ImportProjects. The import's "FINISHED" step offers to show the
' result. The bEnableEvents flag blocks new public requests while the splash is shown.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask


Public Class ImportProjectsXtraUserControl

#Region "Declaraciones"

    ''' <summary>
    ''' Gets the reports of the project-list phase. It is passed to the importer's constructor, and
    ''' ReloadProjects puts it back after a download or import has replaced the importer's callback.
    ''' </summary>
    Dim m_CallBack As CLS_BackgroundCallBack
    Dim m_CallBackDownload As CLS_BackgroundCallBack
    Dim m_CallBackImport As CLS_BackgroundCallBack
    Dim Splash As Controls.CTRL_LoadingSplash
    Dim ListProjects As List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo)
    Dim Importer As BusinessLayer.CLS_ProjectImporter
    ''' <summary>
    ''' Set False on "SHOWLOADING" and back to True on "HIDELOADING" in every handler. While it is
    ''' False, LoadProjects, ReloadProjects and DownloadInformation return without doing anything.
    ''' </summary>
    Dim bEnableEvents As Boolean = True
    ''' <summary>
    ''' Kept only after LoadProjects has received a non-blank license and a non-null service, so
    ''' that ReloadProjects can repeat the same query.
    ''' </summary>
    Dim m_License As String
    Dim m_LicenseService As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy

    ''' <summary>
    ''' Set only when the download phase reports "FINISHED"; nothing in this class resets it.
    ''' </summary>
    Dim m_Completed As Boolean

#End Region


#Region "Propiedades"

    Public ReadOnly Property Completed As Boolean
        Get
            Return m_Completed
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Creates the splash, the three callbacks and the importer. Every public method uses these
    ''' objects, so Load has to run before any of them is called. The callbacks are created before
    ''' the importer because its constructor receives m_CallBack.
    ''' </summary>
    Private Sub ImportProjectsXtraUserControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            Splash = New Controls.CTRL_LoadingSplash(Me, Controls.CTRL_LoadingSplash.eLoadingType.Chart_Preview, DevExpress.Utils.HorzAlignment.Center)

            m_CallBack = New CLS_BackgroundCallBack()
            AddHandler m_CallBack.GralCallBack, AddressOf CallBack_LoadProjects

            m_CallBackDownload = New CLS_BackgroundCallBack()
            AddHandler m_CallBackDownload.GralCallBack, AddressOf CallBack_Download


            m_CallBackImport = New CLS_BackgroundCallBack()
            AddHandler m_CallBackImport.GralCallBack, AddressOf CallBack_Import


            Importer = New BusinessLayer.CLS_ProjectImporter(m_CallBack)
        Catch ex As Exception
            MessageBox.Show(String.Format("ImportProjectsXtraUserControl_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the list phase, with the branch chosen by the StepCustom string of the response.
    ''' "FINISHED" is accepted here but does nothing.
    ''' </summary>
    Private Sub CallBack_LoadProjects(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR" 'Error de callback
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "CANCELLED" 'Cancelado por el usuario
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "SHOWLOADING"
                    Splash.Show("Espere un momento", e.Response.StrValue)
                    bEnableEvents = False

                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True

                Case "FINISHED" 'Finalizo la importación

                Case "LOAD_PROJECTS"
                    ' TryCast gives Nothing when Obj is not a project list, and that falls into
                    ' the "leave unchanged" case below.
                    Dim NewList = TryCast(e.Response.Obj, List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo))

                    ' A missing or empty list leaves both the grid's data source and ListProjects
                    ' as they were.
                    If Not NewList Is Nothing AndAlso NewList.Count > 0 Then
                        ListProjects = NewList
                        ProjectsGridControl.DataSource = ListProjects
                    End If
                    ' Runs even when the list was not replaced, so the grid redraws whatever it
                    ' currently holds.
                    ProjectsGridView.RefreshData()

            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("CallBack_LoadProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Handles the download phase. Besides the shared error, cancel and splash steps, it updates
    ''' each project's row as progress arrives and starts the import once the data is ready.
    ''' </summary>
    Private Sub CallBack_Download(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR" 'Error de callback
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "CANCELLED" 'Cancelado por el usuario
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "SHOWLOADING"
                    Splash.Show("Espere un momento", e.Response.StrValue)
                    bEnableEvents = False
                Case "PROCESS"
                    ' When Obj is a Status, the progress concerns one project. In any other case
                    ' the text in StrValue only updates the splash description.
                    Dim currentStatus As BusinessLayer.CLS_ProjectImporter.Status = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.Status)
                    If Not currentStatus Is Nothing Then
                        If currentStatus.ProjectId > 0 Then
                            ' Writes the message and status into the matching item of
                            ' ListProjects, which is the grid's data source, so RefreshData shows
                            ' the new values in that project's row.
                            Dim projectInfo As BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo = Me.ListProjects.Find(Function(x) x.Id = currentStatus.ProjectId)
                            projectInfo.Message = currentStatus.MessageStatus
                            projectInfo.ImportEstatus = currentStatus.Status
                            Me.ProjectsGridView.RefreshData()
                        End If
                    Else
                        Splash.SetDescription(e.Response.StrValue)
                    End If
                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True

                Case "DATA"
                    ' Example: HasConflicts is True and the user closes the conflict dialog
                    ' without OK, so ViewConflicts returns False and no import starts. When there
                    ' are no conflicts, the import starts right away.
                    Dim info As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.CLS_Import_Info)
                    If Not info Is Nothing Then
                        Dim continueImport As Boolean = True
                        If info.HasConflicts Then continueImport = ViewConflicts(info)
                        If continueImport Then ImportProjects(info)
                    End If

                Case "FINISHED" 'Finalizo la descarga de la información
                    m_Completed = True
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("CallBack_Download: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the import phase. Its error, cancel, splash and progress steps match
    ''' CallBack_Download, and only "FINISHED" differs.
    ''' </summary>
    Private Sub CallBack_Import(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR" 'Error de callback
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "CANCELLED" 'Cancelado por el usuario
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "SHOWLOADING"
                    Splash.Show("Espere un momento", e.Response.StrValue)
                    bEnableEvents = False
                Case "PROCESS"
                    Dim currentStatus As BusinessLayer.CLS_ProjectImporter.Status = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.Status)
                    If Not currentStatus Is Nothing Then
                        If currentStatus.ProjectId > 0 Then
                            Dim projectInfo As BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo = Me.ListProjects.Find(Function(x) x.Id = currentStatus.ProjectId)
                            projectInfo.Message = currentStatus.MessageStatus
                            projectInfo.ImportEstatus = currentStatus.Status
                            Me.ProjectsGridView.RefreshData()
                        End If
                    Else
                        Splash.SetDescription(e.Response.StrValue)
                    End If
                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True
                Case "FINISHED" 'Finalizo la importación del proyecto
                    ' The finished import info is needed to show the result. If Obj is not an
                    ' import info, the question is not asked.
                    Dim info As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info = TryCast(e.Response.Obj, BusinessLayer.CLS_ProjectImporter.CLS_Import_Info)

                    If Not info Is Nothing Then
                        Dim result As DialogResult = MessageBox.Show(String.Format("Importación finalizada.{0}¿Desea ver el resultado de la importación?", Environment.NewLine), "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                        If result = Windows.Forms.DialogResult.Yes Then
                            ' The Using block disposes of the result form once the modal dialog
                            ' closes.
                            Using frm As New Forms.xCCP240011
                                frm.Importer = info
                                frm.ShowDialog()
                            End Using
                        End If
                    End If
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("CallBack_Import: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Returns Nothing when no list has been loaded or it is empty, and otherwise the ticked items,
    ''' which can be an empty list. Callers therefore check for both cases.
    ''' </summary>
    Private Function GetSelectedProjects() As List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo)
        Try
            Return If(Not ListProjects Is Nothing AndAlso ListProjects.Count > 0, ListProjects.FindAll(Function(x) x.IsSelected), Nothing)
        Catch ex As Exception
            MessageBox.Show(String.Format("GetSelectedProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

#Region "Métodos Públicos"
    ''' <summary>
    ''' Does nothing while a phase has the control locked, or when the license is blank or the
    ''' service is null. Only when both values are valid are they stored for ReloadProjects and the
    ''' list load started.
    ''' </summary>
    Public Sub LoadProjects(License As String, LicenseService As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy)
        If bEnableEvents Then
            Try
                If Not String.IsNullOrWhiteSpace(License) AndAlso Not LicenseService Is Nothing Then
                    m_License = License
                    m_LicenseService = LicenseService

                    If Not m_CallBack Is Nothing Then
                        ' The importer is not given a callback here. It reports to whatever its
                        ' Callback property holds, which after construction is m_CallBack.
                        m_CallBack.RunMethod(New Threading.Thread(New Threading.ThreadStart(Sub() Importer.LoadProjects(License, LicenseService))))
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("LoadProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Repeats the last successful LoadProjects with the stored license and service. It does
    ''' nothing if LoadProjects has never accepted them.
    ''' </summary>
    Public Sub ReloadProjects()
        If bEnableEvents Then
            Try

                If Not String.IsNullOrWhiteSpace(m_License) AndAlso Not m_LicenseService Is Nothing Then

                    ' A download or import leaves the importer pointing at its own callback, so
                    ' the callback is reset here to send list reports back to
                    ' CallBack_LoadProjects.
                    Importer.Callback = m_CallBack

                    m_CallBack.RunMethod(New Threading.Thread(New Threading.ThreadStart(
                    Sub()
                        Importer.LoadProjects(m_License, m_LicenseService)
                    End Sub)))
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("LoadProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If

    End Sub


    Public Sub DownloadInformation()
        Dim toDownload As List(Of BusinessLayer.CLS_ProjectImporter.CLS_ProjectInfo)
        If bEnableEvents Then
            ' Locks the control only while the selection is read and the thread is started.
            ' Finally unlocks it straight away, and from then on the importer's "SHOWLOADING" and
            ' "HIDELOADING" steps control the flag.
            bEnableEvents = False
            Try

                toDownload = GetSelectedProjects()

                If Not toDownload Is Nothing AndAlso toDownload.Count > 0 Then
                    ' The callback is switched before the thread starts, so the first report
                    ' already reaches CallBack_Download. A new products-process object is assigned
                    ' for each download.
                    Importer.Callback = m_CallBackDownload
                    Importer.ProductProcess = New WinForms.Chk_Net.Classes.CLS_ProductsProcess
                    m_CallBackDownload.RunMethod(New Threading.Thread(New Threading.ThreadStart(Sub() Importer.DownloadInformation(toDownload))))
                Else
                    MessageBox.Show("No hay proyectos seleccionados.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("DownloadInformation: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                bEnableEvents = True
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Not blocked by bEnableEvents, because it is called from the "DATA" step of the download
    ''' handler. A Nothing argument does nothing.
    ''' </summary>
    Public Sub ImportProjects(ImportInfo As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info)

        If Not ImportInfo Is Nothing Then
            ' Switches the importer's reports to CallBack_Import before the import thread starts.
            Importer.Callback = m_CallBackImport
            m_CallBackImport.RunMethod(New Threading.Thread(New Threading.ThreadStart(Sub() Importer.ImportProjects(ImportInfo))))
        End If

    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Shows the conflict form as a modal dialog and returns True only when the user confirms with
    ''' OK. On any other result it empties the name lists, clears and disposes every table and the
    ''' dataset, then returns False so the caller skips the import.
    ''' </summary>
    Private Function ViewConflicts(ImportInfo As BusinessLayer.CLS_ProjectImporter.CLS_Import_Info) As Boolean
        Try
            Dim frm As New Forms.xCCP190011
            frm.ImportInfo = ImportInfo
            Dim Result As DialogResult = frm.ShowDialog()
            frm.Dispose()
            If Result = Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Try
                    ' Cleanup runs only when the dataset exists and has at least one table; a
                    ' dataset with no tables is left as it is. Errors during cleanup are ignored
                    ' and the method still returns False.
                    If Not ImportInfo.dsDATA Is Nothing AndAlso ImportInfo.dsDATA.Tables.Count > 0 Then
                        ImportInfo.UsersTableNameList.Clear()
                        ImportInfo.GroupsTableNameList.Clear()
                        ImportInfo.PuestosTableNameList.Clear()

                        For Each ent As DataTable In ImportInfo.dsDATA.Tables
                            If Not ent Is Nothing Then
                                ent.Rows.Clear()
                                ent.Columns.Clear()
                                ent.Clear()
                                ent.Dispose()
                            End If
                        Next

                        ImportInfo.dsDATA.Clear()
                        ImportInfo.dsDATA.Tables.Clear()
                        ImportInfo.dsDATA.Dispose()
                        ' Clears only this method's own copy of the reference, because the
                        ' parameter is passed ByVal. The caller's variable still points at the
                        ' emptied object.
                        ImportInfo = Nothing
                        GC.Collect()
                    End If

                Catch

                End Try
            End If
            Return False
        Catch ex As Exception
            MessageBox.Show(String.Format("ViewConflicts: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

#End Region

End Class
