Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.Forms
Imports LORVAVEX.MINETRA.WinForms.Chk_Net.Forms
Imports LORVAVEX.PROCNASA


Namespace Forms
''' <summary>
''' This screen lists the projects of a license and runs the project actions. LicenseInfo and
''' LicenseServiceProxy must be set before it loads, because the handlers use the proxy without
''' checking it for Nothing.
''' </summary>
Public Class xCNC180010

#Region "Variables privadas"

    ''' <summary>
    ''' Almacena la versión del la base de datos de Estuder
    ''' </summary>
    ''' <remarks></remarks>
    Private EstuderVersion As String = ""

    ''' <summary>
    ''' Almacena la lógica de negocios de Proyectos
    ''' </summary>
    Private ProjectBAL As CLS_Project

    ''' <summary>
    ''' Almacena la lógica de negocios de la licencia
    ''' </summary>
    Private LicenseBAL As CLS_License

    Private m_LicenseInfo As CLS_LicenseInfo
    Private m_AdminMode As Boolean
    Private m_UserLogin As String
    Private m_LicenseServiceProxy As CLS_LicenseServiceProxy
#End Region

#Region "Propiedades públicas"

    ''' <summary>
    ''' Obtiene o establece la licencia para la cual se enlistará los proyectos
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LicenseInfo As CLS_LicenseInfo
        Get
            Return m_LicenseInfo
        End Get
        Set(value As CLS_LicenseInfo)
            m_LicenseInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Obtiene o establece un valor que indica si esta formulario se abrio en modo administrador
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AdminMode As Boolean
        Get
            Return m_AdminMode
        End Get
        Set(value As Boolean)
            m_AdminMode = value
        End Set
    End Property

    ''' <summary>
    ''' Obtiene o establece el usuario que utilizó el acceso al sistema, de no haber ningun valor aplica las reglas definidas en AdminMode
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserLogin As String
        Get
            Return m_UserLogin
        End Get
        Set(value As String)
            m_UserLogin = value
        End Set
    End Property

    ''' <summary>
    ''' Obtiene o establece la referencia al proxy que conecta sobre las licencias.
    ''' </summary>
    ''' <value>La instancia de  CLS_LicenseServiceProxy por la que se controlará la conectividad de licencias.</value>
    ''' <returns>La instancia al objeto CLS_LicenseServiceProxy usado por este formulario.</returns>
    ''' <remarks></remarks>
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy
        Get
            Return m_LicenseServiceProxy
        End Get
        Set(value As CLS_LicenseServiceProxy)
            m_LicenseServiceProxy = value
        End Set
    End Property

#End Region

#Region "Todos los eventos"

    ''' <summary>
    ''' Agrega el código que se ejecutará al cargare el formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub xCNC180010_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' The body runs once per form. bEnableEvents acts as a reentrancy guard shared by every
        ' handler: a handler is skipped while another is running, and Finally always restores the
        ' flag.
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Me.Cursor = Cursors.WaitCursor
                Me.FormNameBarStaticItem.Caption = Me.Name
                Me.UserNameBarStaticItem.Caption = ""
                Try
                    ' Showing the form first lets the progress messages be seen while loading.
                    Me.Show()
                    Me.SetProgramMessage("Se verifican los permisivos...")
                    Me.VerifyPermitions()
                    Me.SetProgramMessage("Obteniendo la version del producto...")
                    Me.VersionBarStaticItem.Caption = Me.GetEstuderVersion
                    ' Both business objects must exist before LoadProjects, which uses ProjectBAL
                    ' to serialize the list.
                    Me.LicenseBAL = New CLS_License
                    Me.ProjectBAL = New CLS_Project
                    ' Without a license nothing is loaded. The grid then has no data source, so
                    ' the wizard below never prompts.
                    If LicenseInfo IsNot Nothing Then
                        Me.LoadProjects()
                    Else
                        MessageBox.Show("No ha especificado la licencia para obtener los proyectos.")
                    End If
                    If Me.AdminMode Then
                        'Si es la primera vez que accesa al sistema, mostramos el asistente de creacion de proyectos.
                        Me.SuggestCreateProjectWizard()
                    End If
                Catch ex As Exception
                    MessageBox.Show(String.Format("xCNC180010_Load: {0}", ex.Message))
                Finally
                    Me.SetProgramMessage("")
                    bEnableEvents = True
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecutara al seleccionar un proyecto
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SelectProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SelectProjectBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                ' GetFocusedRow returns Nothing when no row is focused, and the handler then does
                ' nothing.
                Dim projectinfo As CLS_ProjectInfo = Me.ProjectsGridView.GetFocusedRow
                If Not projectinfo Is Nothing Then
                    ' The global configuration must point at the selected project before the
                    ' product information is read, because that read uses its Estuder connection
                    ' string.
                    [GLOBAL].CONFIG = Me.ProjectBAL.GetConnectionStringsObject(projectinfo)
                    Me.SetProgramMessage("Obteniendo la informacion de la version...")
                    Dim productinfobal As New LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer.CLS_ProductInfo With {.ConnectionString = [GLOBAL].CONFIG.EstuderConnectionString}
                    Dim estuderInfo As LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects.CLS_ProductInfo = productinfobal.GetEntityObject
                    ' When the database version compares lower than the version in the caption,
                    ' the update runs without asking. Otherwise the user is asked whether to run
                    ' it.
                    If estuderInfo.EstuderVersion < VersionBarStaticItem.Caption OrElse MessageBox.Show(
                        String.Format("¿Desea ejecutar el proceso de actualización de la base de datos del proyecto?.",
                                      Me.ProductVersion, estuderInfo.EstuderVersion, vbNewLine), "Pregunta",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Me.SetProgramMessage("Actualizando el proyecto...")
                        Dim projectinfobal As New LORVAVEX.MINETRA.Corporate.CHK_NET.BusinessLayer.CLS_Project
                        ' The row object gets the caption version before it is passed to the
                        ' verification. The grid shows that version until the list is reloaded.
                        projectinfo.Exe_Version = VersionBarStaticItem.Caption
                        Using frm = New LORVAVEX.MINETRA.WinForms.xFrmProgress(projectinfobal.ProgressTable)
                            frm.ProgressBarControl1.Properties.Maximum = 100
                            frm.Show(Me)
                            ' This lets the progress form paint before the verification blocks the
                            ' UI thread.
                            Application.DoEvents()
                            Dim OK As Boolean
                            Dim errorMessageAccum As String = ""
                            ' The loop retries until verification succeeds or the user answers No.
                            ' Only the last exception message is kept. Declining a retry does not
                            ' stop the selection, and the license and configuration steps below
                            ' still run.
                            Do
                                Try
                                    OK = projectinfobal.VerifyProjectDatabases(projectinfo)
                                Catch ex As Exception
                                    errorMessageAccum = ex.Message
                                End Try
                            Loop While Not OK AndAlso
                                    MessageBox.Show(String.Format("El proceso de verificación no se completó, ¿Desea volver a intentar desde el paso en el que se interrumpió?{0}{0}El Error: {1}", vbNewLine, errorMessageAccum), "Pregunta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes

                            frm.Close()
                        End Using
                    End If
                    Me.SetProgramMessage("Replicando la informacion de licenciamiento a la base de datos local...")
                    ' The license is copied to the project's local server after any update.
                    Me.ProjectBAL.SaveLicenseToLocalServer(projectinfo, Me.LicenseInfo)
                    Me.SetProgramMessage("Guardando la configuracio en archivo .Sys...")
                    ' The schema is loaded before saving, and the file is read back afterwards so
                    ' that the in-memory configuration matches what was written.
                    [GLOBAL].CONFIG.ConfigFileName = "LORVAVEX.sys"
                    [GLOBAL].CONFIG.LoadXMLSchema()
                    [GLOBAL].CONFIG.Save()
                    [GLOBAL].CONFIG.Read()

                    ' A per-user .sys file is deleted for every login except "LORVAVEX", compared
                    ' trimmed and without regard to case. The relative path resolves against the
                    ' current working directory.
                    If Not String.IsNullOrEmpty(Me.m_UserLogin) Then
                        If String.Compare(Me.UserLogin.Trim, "LORVAVEX", True) <> 0 Then
                            If System.IO.File.Exists($"{Me.UserLogin}.sys") Then
                                System.IO.File.Delete($"{Me.UserLogin}.sys")
                            End If
                        End If
                    End If


                    ' The handle is taken before reloading, because replacing the data source
                    ' resets focus.
                    Dim rowHandle As Integer = Me.ProjectsGridView.GetRowHandle(Me.ProjectsGridView.GetFocusedDataSourceRowIndex)
                    Me.LoadProjects()
                    Me.ProjectsGridView.MoveBy(rowHandle)

                    MessageBox.Show("Configuracion del proyecto seleccionado correctamente.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("SelectProjectBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecutara al consultar un proyecto
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConsultProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ConsultProjectBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                Dim project As CLS_ProjectInfo = Me.ProjectsGridView.GetFocusedRow

                If Not project Is Nothing Then
                    Using frm As New xCNC190010 With {.ProjectInfo = project, .ReadOnly = True, .LicenseServiceProxy = Me.LicenseServiceProxy}
                        frm.ShowDialog(Me)
                    End Using
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("ConsultProjectBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecuta para crear un nuevo proyecto
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CreateProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles CreateProjectBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                ' The license quota is checked before the wizard opens.
                If Me.LicenseServiceProxy.CanCreateNewProject(Me.LicenseInfo.SerialKey) Then
                    Dim frm As xCNC230010 = New xCNC230010 With {.LicenseInfo = Me.LicenseInfo, .LicenseServiceProxy = Me.LicenseServiceProxy}
                    frm.ShowDialog(Me)
                    frm.Dispose()
                    ' The list is reloaded and focus moves to the last row, whatever the dialog
                    ' result.
                    Me.LoadProjects()
                    Me.ProjectsGridView.MoveLast()
                Else
                    MessageBox.Show("Debido a su configuracion, ya no es posible crear mas proyectos en esta licencia.")
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("CreateProjectBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecuta para borrar un proyecto.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeleteProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteProjectBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                Dim projectinfo As CLS_ProjectInfo = Me.ProjectsGridView.GetFocusedRow
                ' Nothing happens when no row is focused or the user declines. A backup is
                ' attempted first, and any failure is swallowed so that deletion goes ahead
                ' regardless.
                If Not projectinfo Is Nothing AndAlso MessageBox.Show(String.Format("Confirma que desea eliminar el proyecto [{0}]. Considere que se intentarán eliminar las bases de datos del proyecto, por lo que LOS DATOS SE PERDERAN. {1}{1}¿Confirma que desea eliminar el proyecto?", projectinfo.ConfigurationName, vbNewLine), "Importante", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Try
                        Me.SetProgramMessage("Respaldando el proyecto...")
                        '2015-03-02, Se hace backup antes de eliminar el proyecto
                        Me.ProjectBAL.BackupProject(projectinfo.PasswordServer, projectinfo.PasswordUser, projectinfo.PasswordPassword, projectinfo.EbookDatabase, projectinfo.PasswordDatabase, projectinfo.EstuderDatabase)
                    Catch ex As Exception
                        'No hay manera de respaldar el proyecto, se continua con la eliminacion
                        '2016-06-27, Se intentó respaldar, Si no fue posible, no hacemos nada.
                    End Try
                    Me.SetProgramMessage("Eliminando el proyecto...")
                    ' When DeleteProject returns False, the list is not reloaded and no message is
                    ' shown.
                    If Me.LicenseServiceProxy.DeleteProject(projectinfo) Then
                        Dim rowHandle As Integer = Me.ProjectsGridView.GetRowHandle(Me.ProjectsGridView.GetFocusedDataSourceRowIndex)
                        Me.LoadProjects()
                        Me.ProjectsGridView.MoveBy(rowHandle)
                        MessageBox.Show("Proyecto eliminado correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("DeleteProjectBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecutara al respaldar un proyecto
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackupProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BackupProjectBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                Dim projectinfo As CLS_ProjectInfo = Me.ProjectsGridView.GetFocusedRow
                If Not projectinfo Is Nothing AndAlso MessageBox.Show(
                    String.Format("Confirma que desea ejecutar el proceso de respaldo para el proyecto [{0}]. Este proceso puede tardar algunos minutos.", projectinfo.ConfigurationName, vbNewLine), "Importante", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Try
                        Me.SetProgramMessage("Verificando la conectividad con el proyecto.")
                        ' A failed connection ends the handler here. The Return still passes
                        ' through the outer Finally, which restores bEnableEvents and the cursor.
                        Me.ProjectBAL.VerifyConnectionToProjectDatabases(projectinfo)
                    Catch ex As Exception
                        MessageBox.Show("No fue posible realizar la conexion a las bases de datos de este proyecto, por lo que por el momento no es posible respaldarlo")
                        Return
                    End Try
                    'Si llegamos a este paso es por que tenemos conectividad con bases
                    [GLOBAL].CONFIG = Me.ProjectBAL.GetConnectionStringsObject(projectinfo)
                    If Me.ProjectBAL.BackupCanBeDone(projectinfo.PasswordServer, projectinfo.PasswordUser, projectinfo.PasswordPassword, projectinfo.EbookDatabase, projectinfo.PasswordDatabase, projectinfo.EstuderDatabase) Then
                        Me.SetProgramMessage("Respaldando el proyecto...")
                        Me.ProjectBAL.BackupProject([GLOBAL].CONFIG)
                        MessageBox.Show("Proyecto respaldado correctamente.", "Información.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("{0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecutara al consultar los plugins disponibles.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PluginsBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles PluginsBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                Dim projectinfo As CLS_ProjectInfo = Me.ProjectsGridView.GetFocusedRow
                If Not projectinfo Is Nothing Then
                    Try
                        Me.SetProgramMessage("Verificando la conectividad con el proyecto.")
                        Me.ProjectBAL.VerifyConnectionToProjectDatabases(projectinfo)
                    Catch ex As Exception
                        MessageBox.Show(String.Format("No fue posible realizar la conexion a las bases de datos del proyecto [{0}], por lo que por el momento no es posible utilizar esta opción para este proyecto.",
                                                      projectinfo.ConfigurationName))
                        ' As with the backup check, this Return still runs the outer Finally.
                        Return
                    End Try
                    If String.Compare("5.2.3.0", projectinfo.Exe_Version, True) > 0 Then
                        MessageBox.Show(String.Format("Para poder instalar o actualiza los programas predefinidos, primero debe actualizar la version del proyecto a [{0}]" &
                          " haciendo click en el botón SELECCIONAR.", "5.2.3.0"), "Importante", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' An existing configuration is kept even when it was built for a project
                        ' other than the focused one. A new one is built only when none is loaded.
                        If [GLOBAL].CONFIG Is Nothing OrElse String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
                            [GLOBAL].CONFIG = Me.ProjectBAL.GetConnectionStringsObject(projectinfo)
                        End If
                        Using frm As New xCNC100014 With {.Project = projectinfo, .LicenseServiceProxy = Me.LicenseServiceProxy}

                            frm.ShowDialog()

                        End Using
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("PluginsBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código para copiar proyectos existentes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CopyProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles CopyProjectBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try


                Dim projectinfo As CLS_ProjectInfo = Me.ProjectsGridView.GetFocusedRow
                If Not projectinfo Is Nothing AndAlso
                       MessageBox.Show(String.Format("Importante: Esta opción solo está disponible si en este equipo tiene instalado el servicio de Integration Services de SQL Server. ¿Confirma que desea copiar el proyecto [{0}] a un nuevo proyecto?", projectinfo.ConfigurationName),
                                       "Pregunta",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The quota is checked only after the user confirms the copy.
                    If Me.LicenseServiceProxy.CanCreateNewProject(Me.LicenseInfo.SerialKey) Then
                        Using frmProjectCreator As New xCNC210010 With {.LicenseInfo = Me.LicenseInfo,
                                                                        .SourceProjectInfo = projectinfo,
                                                                        .LicenseServiceProxy = Me.LicenseServiceProxy}
                            ' The new-project defaults and database names are prepared before the
                            ' dialog is shown.
                            frmProjectCreator.GetNewProjectDefaultDatabase()
                            frmProjectCreator.SuggestDatabaseNames()
                            Dim dr As DialogResult = frmProjectCreator.ShowDialog(Me)
                            ' The list is reloaded only when the copy dialog returns OK.
                            If dr = Windows.Forms.DialogResult.OK Then
                                Me.LoadProjects()
                            End If
                        End Using
                    Else
                        MessageBox.Show("Debido a su configuracion, ya no es posible crear mas proyectos en esta licencia.")
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("CopyProjectBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código para restaurar un proyecto a partir de un arhcivo de respaldo
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="DevExpress.XtraBars.ItemClickEventArgs" /> instance containing the event data.</param>
    ''' <remarks>2017-10-18: Creado</remarks>
    Private Sub RestoreDatabaseBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles RestoreDatabaseBarButtonItem.ItemClick

        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                Using frm As New xCNC260010 With {.LicenseServiceProxy = Me.LicenseServiceProxy, .LicenseInfo = Me.LicenseInfo}
                    frm.ShowDialog()
                End Using
                ' The list is reloaded and focus moves to the last row, whether or not a restore
                ' was done.
                Me.LoadProjects()
                Me.ProjectsGridView.MoveLast()

            Catch ex As Exception
                MessageBox.Show(String.Format("RestoreDatabaseBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecuta como double click sobre los proyectos
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectsGridView_DoubleClick(sender As Object, e As EventArgs) Handles ProjectsGridView.DoubleClick

        ' Double-clicking goes through the same guarded handler as the Select button.
        Me.SelectProjectBarButtonItem.PerformClick()

    End Sub

    ''' <summary>
    ''' Agrega el código que se ejecutará al cambiar el estado del toggleswitch
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectsToggleSwitch_Toggled(sender As Object, e As EventArgs) Handles ProjectsToggleSwitch.Toggled

        ' RefreshData makes CustomRowFilter run again against the new switch state. The
        ' registration column is shown only when all projects are listed.
        Me.ProjectsGridView.RefreshData()
        Me.ExistsInDbMinetraGridColumn.Visible = Me.ProjectsToggleSwitch.IsOn

    End Sub

    ''' <summary>
    ''' Agrega el código que filtra la información de proyectos
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="DevExpress.XtraGrid.Views.Base.RowFilterEventArgs"/> instance containing the event data.</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2018-04-11: Creado
    ''' </history>
    Private Sub ProjectsGridView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs) Handles ProjectsGridView.CustomRowFilter

        ' When the switch is off, only projects registered centrally stay visible. A row that
        ' cannot be read is hidden as well. Rows that are registered are not marked handled, so
        ' the grid's own filter still applies to them.
        If Not Me.ProjectsToggleSwitch.IsOn Then
            Try
                Dim project As CLS_Project_Info =
                        Me.ProjectsGridView.GetRow(e.ListSourceRow)
                If Not project.ExistsInDbMinetra Then
                    e.Visible = False
                    e.Handled = True
                End If
            Catch ex As Exception
                e.Visible = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Agrega el código que colorea las filas dependiendo si existen en conoftCorp o no.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2018-04-13: Código agregado para mejorar el filtro
    ''' </history>
    Private Sub ProjectsGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles ProjectsGridView.RowStyle

        Try
            ' For handles that are not data rows, the value converts to False. Any exception
            ' leaves the default appearance in place.
            Dim projectExistsInDb As Boolean = Me.ProjectsGridView.GetRowCellValue(e.RowHandle, Me.ExistsInDbMinetraGridColumn.FieldName)
            Dim projectIsSelected As Boolean = Me.ProjectsGridView.IsRowSelected(e.RowHandle) OrElse Me.ProjectsGridView.FocusedRowHandle = e.RowHandle
            ' Unregistered projects get a red tint, darker when the row is selected or focused.
            ' Registered projects are tinted blue only when selected or focused.
            If Not projectExistsInDb Then
                If projectIsSelected Then
                    e.Appearance.BackColor = Color.FromArgb(255, 180, 180)
                    e.Appearance.BackColor2 = Color.White
                Else
                    e.Appearance.BackColor = Color.FromArgb(255, 200, 200)
                    e.Appearance.BackColor2 = Color.White
                End If
            Else
                If projectIsSelected Then
                    e.Appearance.BackColor = Color.FromArgb(220, 220, 255)
                End If
            End If

        Catch
        End Try

    End Sub
#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Obtiene la versión del ejecutable que se encuentra en el servidor y base de datos indicados
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetEstuderVersion() As String

        ' This is a fixed value. It is shown in the status bar and compared against each project's
        ' database version when a project is selected.
        Return "5.2.3.0"

    End Function

    ''' <summary>
    ''' Carga los proyectos del sistema desde el servidor de corporativo.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadProjects()

        Try
            Me.SetProgramMessage("Obteniendo la informacion de los proyectos...")
            Dim iDatas As List(Of CLS_ProjectInfo) = Me.LicenseServiceProxy.GetProjects(Me.LicenseInfo.SerialKey)
            Dim dt As DataTable = New LORVAVEX.MINETRA.Corporate.BusinessLayer.CLS_Proyecto_BAL().GetProjectsTable(LicenseInfo.SerialKey)
            Dim projects As New List(Of CLS_Project_Info)
            For Each iData As CLS_ProjectInfo In iDatas
                Dim iProject As New CLS_Project_Info
                ' Every public property of the service object is copied onto the derived row. This
                ' works only because CLS_Project_Info inherits CLS_ProjectInfo, so each property
                ' exists on both. A property without a setter would throw, and the catch below
                ' would end the whole load.
                For Each iprop As Reflection.PropertyInfo In iData.GetType.GetProperties
                    Dim Value As Object = iprop.GetValue(iData, Nothing)
                    iprop.SetValue(iProject, Value)
                Next
                'asignamos si un proyecto existe en torsavex
                If dt IsNot Nothing Then
                    ' Matching is on the PROJECTID column. Any matching row, even a duplicate,
                    ' marks the project as registered.
                    Dim dr As DataRow() = dt.Select($"PROJECTID= {iProject.Id}")
                    If dr IsNot Nothing AndAlso dr.Length > 0 Then
                        iProject.ExistsInDbMinetra = True
                    End If
                End If
                projects.Add(iProject)
            Next
            ' Assigning a new list replaces the previous one and applies the row filter again.
            Me.ProjetsGridControl.DataSource = projects
            Me.ProjectsGridView.BestFitColumns()
            Me.SetProgramMessage("Serializando los proyectos...")
            ' Serialization is skipped for an empty or missing list, so any earlier serialized
            ' list is left in place. It receives the service objects, not the derived grid rows.
            If iDatas IsNot Nothing AndAlso iDatas.Count > 0 Then
                Me.ProjectBAL.SerializeProjects(iDatas)
            End If
        Catch ex As Exception
            ' Errors are caught here, so callers go on to their next step, such as moving focus or
            ' showing a success message, even when the reload failed.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Verifica los permisivos sobre los objetos que se muestran en interface
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub VerifyPermitions()
        ' Select Project stays enabled for everyone. Every other action requires administrator
        ' mode.
        Me.ConsultProjectBarButtonItem.Enabled = Me.m_AdminMode
        Me.CreateProjectBarButtonItem.Enabled = Me.m_AdminMode
        Me.DeleteProjectBarButtonItem.Enabled = Me.m_AdminMode
        Me.BackupProjectBarButtonItem.Enabled = Me.m_AdminMode
        Me.PluginsBarButtonItem.Enabled = Me.m_AdminMode
        Me.CopyProjectBarButtonItem.Enabled = Me.m_AdminMode
        Me.RestoreDatabaseBarButtonItem.Enabled = Me.m_AdminMode
    End Sub


    ''' <summary>
    ''' Verifica si es la primera vez que se accesa al sistema, en caso de ser así, se muestra el asistente de creación de proyectos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SuggestCreateProjectWizard()

        ' The TryCast yields Nothing when no list was loaded, so the prompt appears only for a
        ' loaded, empty list.
        Dim ds As List(Of CLS_Project_Info) = TryCast(Me.ProjectsGridView.DataSource, List(Of CLS_Project_Info))
        If ds IsNot Nothing AndAlso ds.Count <= 0 AndAlso
            MessageBox.Show("Hemos detectado que aun no ha creado ningun proyecto de Minetra. Podemos ayudarle con un asistente de creación de proyectos o usted puede crear los proyectos dando click en el botón [Crear Proyecto]. ¿Desea que se le ayude a crear un nuevo proyecto con el asistente de creación de proyectos de Minetra?",
                            "Pregunta",
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim frm As xCNC230010 = New xCNC230010 With {.LicenseInfo = Me.LicenseInfo, .LicenseServiceProxy = Me.LicenseServiceProxy}
            ' The wizard opens without blocking, so the project list is not reloaded when it
            ' closes.
            frm.Show(Me)
        End If

    End Sub

#End Region

#Region "Clases privadas"

    ''' <summary>
    ''' The grid rows use this type so that they keep every project property and add the
    ''' registration flag. Handlers pass these rows wherever a CLS_ProjectInfo is expected.
    ''' </summary>
    Private Class CLS_Project_Info
        Inherits CLS_ProjectInfo

        Public Property ExistsInDbMinetra As Boolean

    End Class

#End Region

End Class
End Namespace
