' Runs a multi-page setup wizard that creates or connects the main database and registers its
' connection and licence with a web service and the local configuration. It then creates a super
' user and offers project migration and product updates. The database and super-user pages never
' advance through normal validation. Each validating handler starts a worker thread through a
' CLS_BackgroundCallBack, and the worker reports SHOWLOADING, then FINISHED, ERROR or CANCELLED,
' then HIDELOADING; the matching callback turns these into splash, messages and page moves. The
' shared bEnableEvents flag blocks re-entry into handlers, and the workers' callbacks keep it off
' from SHOWLOADING to HIDELOADING. Callers set LicenseInfo, LicenseServiceProxy, IsFirstImport and
' optionally connectionInfo before showing the form, and read OpenAdminProjects afterwards.
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.TorsaVexWebService
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms

Namespace Forms
''' <summary>
''' Clase para realizar el asistente de instalacion de Minetra
''' </summary>
''' <remarks></remarks>
Public Class xCCP180010
    Inherits MINETRA.WinForms.eBookGeneralRibbonForm
    ''' <summary>
    ''' Only its ID is used here: it holds the value the web service returns when the root user is
    ''' saved.
    ''' </summary>
    Private UserInfo As New CLS_USUARIO
    Private ProjectBAL As New CLS_Proyecto_BAL
    ''' <summary>
    ''' Rebuilt from the database page fields on each validation and read by the worker in
    ''' CreateDbMinetra; it holds the same four trimmed values as Connection.
    ''' </summary>
    Private ProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
    Private MinetraWs As New CLS_TorsaVexWebService_BAL
    ''' <summary>
    ''' One instance reused for every database run; CreateDbMinetra copies the licence fields into
    ''' it before sending it to the web service.
    ''' </summary>
    Private licenseInfoWs As New TorsaVexWebService.CLS_LicenseInfo
    ''' <summary>
    ''' Connection values sent to the web service together with the licence serial and Id.
    ''' </summary>
    Private Connection As CLS_SQLConnectionInfo
    Private ConnectionId As Integer = 0
    Private CallBackDbMinetra As CLS_BackgroundCallBack
    Private CallBackRevert As CLS_BackgroundCallBack
    Private CallBackRootUser As CLS_BackgroundCallBack
    Private Splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Set only after the connection, local configuration and local licence are saved; FormClosing
    ''' reads it to decide whether to warn about the default super administrator.
    ''' </summary>
    Private DbMinetraIsCreated As Boolean
    ''' <summary>
    ''' Required before the database step. CreateDbMinetra and SaveRootUser dereference it, so
    ''' Nothing ends in an ERROR message.
    ''' </summary>
    Public Property LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
    ''' <summary>
    ''' Output for the caller: set from OpenProjectsCheckEdit when the wizard finishes without a
    ''' parent form or when the completion page commits.
    ''' </summary>
    Public Property OpenAdminProjects As Boolean
    Private m_LicenseServiceProxy As CLS_LicenseServiceProxy
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy
        Get
            Return m_LicenseServiceProxy
        End Get
        Set(value As CLS_LicenseServiceProxy)
            m_LicenseServiceProxy = value
        End Set
    End Property
    ''' <summary>
    ''' When False, leaving the welcome page jumps straight to the migration page; the value is also
    ''' handed to the migration control in Load.
    ''' </summary>
    Public Property IsFirstImport As Boolean
    ''' <summary>
    ''' Set by the caller only for the reconnect case. It drives the alert in Load and the field
    ''' values in DbMinetraWizardPage_PageInit.
    ''' </summary>
    Public connectionInfo As CLS_SQLConnectionInfo
    ''' <summary>
    ''' Carga el formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub xCCP180010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If bEnableEvents Then
            ' desactivar eventos del formulario
            bEnableEvents = False
            Try
                ' Establecer datos generales del programa
                FormNameBarStaticItem.Caption = Me.Name
                ' Each worker gets its own callback object so database and root-user events reach
                ' their own handlers; the handlers are attached once here, before any page can
                ' start a worker.
                CallBackDbMinetra = New CLS_BackgroundCallBack
                AddHandler CallBackDbMinetra.GralCallBack, AddressOf CallBack_GralCallBackMinetra
                CallBackRootUser = New CLS_BackgroundCallBack
                AddHandler CallBackRootUser.GralCallBack, AddressOf CallBack_GralCallBackSuperUser
                ' The migration control receives the same licence, proxy and import flag that were
                ' given to the form.
                MigrateProjectsXtraUserControl1.LicenseInfo = LicenseInfo
                MigrateProjectsXtraUserControl1.LicenseServiceProxy = LicenseServiceProxy
                MigrateProjectsXtraUserControl1.IsFirstImport = IsFirstImport
                Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.PanelLoading, DevExpress.Utils.HorzAlignment.Center)

                ' Replaces the designer default name, e.g. licence Id 42 gives "dbMINETRA_42".
                ' With no licence or Id 0, "dbMINETRA" is kept.
                If Not LicenseInfo Is Nothing AndAlso LicenseInfo.Id > 0 Then
                    ServerDatabaseTextEdit.Text = String.Format( _
                        "dbMINETRA_{0}", LicenseInfo.Id)

                End If

                If Not connectionInfo Is Nothing Then

                    ' The label's designer text is the format template, so a {0} in it is replaced
                    ' by the database name of the existing connection.
                    InitAlertLabelControl.Text = String.Format( _
                        InitAlertLabelControl.Text, connectionInfo.Database)

                    InitAlertLabelControl.Visible = True

                    ' The alert's layout items are made visible only in this reconnect case.
                    EmptySpaceItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    LayoutControlItem8.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("xCNC300010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                ' activar eventos del formulario
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Valida los datos para la base de datos de Minetra
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DbMinetraWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles DbMinetraWizardPage.PageValidating
        If bEnableEvents Then
            ' desactivar eventos del formulario
            bEnableEvents = False
            ' The page never advances through this handler: e.Valid stays False, and the move
            ' happens later in CallBack_GralCallBackMinetra when FINISHED arrives.
            e.Valid = False

            Try
                ' A fresh object each time, so values corrected after a failed attempt reach the
                ' next run.
                ProjectInfo = New CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
                With ProjectInfo
                    .MinetraServer = ServerHostTextEdit.Text.Trim
                    .MinetraUser = ServerUserTextEdit.Text.Trim
                    .MinetraPassword = ServerPasswordTextEdit.Text.Trim
                    .MinetraDatabase = ServerDatabaseTextEdit.Text.Trim
                End With


                '' validar configuración
                ConfigurationMinetraIsValid()
                ' Reached only when ConfigurationMinetraIsValid did not throw; its exception skips
                ' the worker and lands in the Catch below, which restores bEnableEvents.
                Connection = New CLS_SQLConnectionInfo
                With Connection
                    .Server = ServerHostTextEdit.Text.Trim
                    .UserName = ServerUserTextEdit.Text.Trim
                    .Password = ServerPasswordTextEdit.Text.Trim
                    .Database = ServerDatabaseTextEdit.Text.Trim
                End With


                ' The checkbox is read here on the form's thread and passed to the worker as a
                ' plain value. Disabling it keeps the choice fixed while the worker runs; the
                ' ERROR and CANCELLED callbacks enable it again.
                Dim wCrear As Boolean = CrearCheckEdit.Checked
                CrearCheckEdit.Enabled = False
                ' verificar si existe la base de datos
                CallBackDbMinetra.RunMethod(New Threading.Thread(Sub() CreateDbMinetra(CallBackDbMinetra, wCrear)))

            Catch ex As Exception
                e.Valid = False
                MessageBox.Show(String.Format("DbMinetraWizardPage_PageValidating: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bEnableEvents = True
            Finally
                ' On success bEnableEvents is left False here; the worker's HIDELOADING event
                ' turns it back on.
                SetProgramMessage("")

            End Try
        End If
    End Sub

    Private Sub SuperUsuarioWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles SuperUsuarioWizardPage.PageValidating
        If bEnableEvents Then
            ' Desactivar Eventos 
            bEnableEvents = False
            Try
                ' As on the database page, validation never advances the page; FINISHED from
                ' SaveRootUser calls SetNextPage instead.
                e.Valid = False
                ' When the control's own checks fail, Exit Sub still runs the Finally, so events
                ' are re-enabled.
                If Not BasicCreateSuperUserUserControl1.ControlConfigurationIsValid() Then
                    Exit Sub
                End If

                CallBackRootUser.RunMethod(New Threading.Thread(Sub() SaveRootUser(CallBackRootUser)))

            Catch ex As Exception
                e.Valid = False
                MessageBox.Show(String.Format("SuperUsuarioWizardPage_PageValidating: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub WizardControl_FinishClick(sender As Object, e As CancelEventArgs) Handles WizardControl.FinishClick
        ' Verificar Eventos Activos
        If bEnableEvents Then
            bEnableEvents = False
            Try
                ' With a parent form the wizard just closes. Otherwise the finish is cancelled so
                ' the form stays open, and only that branch records OpenAdminProjects.
                ' DialogResult is set to OK in both cases.
                If Not Me.ParentForm Is Nothing Then
                    Me.Close()
                Else
                    e.Cancel = True
                    OpenAdminProjects = OpenProjectsCheckEdit.Checked
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Catch ex As Exception
                MessageBox.Show(String.Format("WizardControl_FinishClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub WizardControl_CancelClick(sender As Object, e As CancelEventArgs) Handles WizardControl.CancelClick
        ' desactivar eventos del formulario
        If bEnableEvents Then
            bEnableEvents = False
            Try

            Finally
                ' activar eventos del formulario
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub MigrationWizardPage_PageInit(sender As Object, e As EventArgs) Handles MigrationWizardPage.PageInit
        ' Projects are reloaded each time the page is shown, and cancelling is turned off for this
        ' page.
        MigrateProjectsXtraUserControl1.LoadProjects()
        MigrationWizardPage.AllowCancel = False
    End Sub

    Private Sub MigrationWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles MigrationWizardPage.PageValidating
        ' An unfinished migration may still be skipped after a Yes; No keeps the user on the page.
        If MigrateProjectsXtraUserControl1.Complete Then
            e.Valid = True
        Else
            If MessageBox.Show(
                "Saltar el proceso de importación, el proceso puede realizarlo desde el administrador de proyectos" & System.Environment.NewLine &
                "¿Seguro que desea continuar?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                e.Valid = True
            Else
                e.Valid = False
            End If
        End If

    End Sub

    Private Sub SuperUsuarioWizardPage_PageInit(sender As Object, e As EventArgs) Handles SuperUsuarioWizardPage.PageInit
        BasicCreateSuperUserUserControl1.InitialsTextEdit.Focus()
    End Sub

    Private Sub DbMinetraWizardPage_PageInit(sender As Object, e As EventArgs) Handles DbMinetraWizardPage.PageInit
        Try
            ServerHostTextEdit.Focus()
            ' Rebuilt and saved each time the page is shown. CreateDbMinetra later writes the
            ' connection into this same instance.
            CONFIG_CORP = New CLS_ConfigCorp("TorsaVex")

            CONFIG_CORP.LoadXMLSchema()

            CONFIG_CORP.Save()


            ' In the reconnect case the fields are filled from the given connection, replacing the
            ' licence-based name set in Load. Crear is cleared, so the worker only checks the
            ' existing database and FINISHED jumps to the completion page.
            If Not connectionInfo Is Nothing Then

                With connectionInfo
                    ServerHostTextEdit.Text = .Server
                    ServerUserTextEdit.Text = .UserName
                    ServerPasswordTextEdit.Text = .Password
                    ServerDatabaseTextEdit.Text = .Database

                End With

                CrearCheckEdit.Checked = False

            End If


        Catch ex As Exception
            MessageBox.Show(String.Format("DbMinetraWizardPage_PageInit: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub xCCP180010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Once the database exists, closing on the database or super-user page shows a warning
        ' about the default super administrator. That answer alone decides, and the generic prompt
        ' below is skipped.
        If DbMinetraIsCreated Then

            If WizardControl.SelectedPage Is SuperUsuarioWizardPage OrElse
                WizardControl.SelectedPage Is DbMinetraWizardPage Then
                Dim message As New StringBuilder
                message.AppendLine("Se recomienda configurar al super administrador antes de cerrar el asistente. Si cierra el asistente, puede acceder al sistema con el super administrador default.")
                message.AppendLine("¿Desea cerrar el asistente?")
                Dim rsp = MessageBox.Show(message.ToString, "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                e.Cancel = Not rsp = Windows.Forms.DialogResult.Yes

                Exit Sub
            End If
        End If

        ' Otherwise only a form with no parent that is not on the completion page asks for
        ' confirmation; a hosted form, or the completion page, closes without asking.
        If Not WizardControl.SelectedPage Is CompletionWizardPage1 AndAlso Me.ParentForm Is Nothing Then

            Dim rsp = MessageBox.Show("¿Desea cerrar el asistente?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            e.Cancel = Not rsp = Windows.Forms.DialogResult.Yes
        End If

    End Sub

    Private Sub UpdateProductsSimpleButton_Click(sender As Object, e As EventArgs) Handles UpdateProductsSimpleButton.Click
        UpdateProductsXtraUserControl1.OpenAssistantUpdate()
    End Sub

    Private Sub WizardControl_SelectedPageChanging(sender As Object, e As DevExpress.XtraWizard.WizardPageChangingEventArgs) Handles WizardControl.SelectedPageChanging
        Try
            ' Unless this is the first import, leaving the welcome page goes straight to migration
            ' and bypasses every page between them.
            If e.PrevPage Is WelcomeWizardPage AndAlso Not Me.IsFirstImport Then
                e.Page = MigrationWizardPage
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardControl_SelectedPageChanging: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Checks host, database, password and user in that order, focuses the first blank field and
    ''' throws. Otherwise it returns True, so callers rely on the exception rather than the result.
    ''' Values are trimmed, so a field holding only spaces counts as blank.
    ''' </summary>
    Private Function ConfigurationMinetraIsValid() As Boolean
        If String.IsNullOrEmpty(ServerHostTextEdit.Text.Trim) Then
            ServerHostTextEdit.Focus()
            Throw New Exception("Debe especificar la Ip del Servidor")
        End If

        If String.IsNullOrEmpty(ServerDatabaseTextEdit.Text.Trim) Then
            ServerDatabaseTextEdit.Focus()
            Throw New Exception("Debe especificar el Nombre de la Base de datos.")
        End If

        If String.IsNullOrEmpty(ServerPasswordTextEdit.Text.Trim) Then
            ServerPasswordTextEdit.Focus()
            Throw New Exception("Debe especificar la Constraseña de Conexion al Servidor.")
        End If

        If String.IsNullOrEmpty(ServerUserTextEdit.Text.Trim) Then
            ServerUserTextEdit.Focus()
            Throw New Exception("Debe especificar el Usuario de Conexion al Servidor.")
        End If

        Return True

    End Function

#Region "Database Minetra"

    ''' <summary>
    ''' Handles each event that CreateDbMinetra fires. A successful run gives SHOWLOADING, FINISHED,
    ''' HIDELOADING; a failed run gives SHOWLOADING, ERROR or CANCELLED, HIDELOADING. Next stays
    ''' disabled from SHOWLOADING until the outcome arrives.
    ''' </summary>
    Private Sub CallBack_GralCallBackMinetra(sender As Object, e As CLS_BackgroundResponse)
        Try
            ' These step names must match the StepCustom strings fired by CreateDbMinetra.
            Select Case e.Response.StepCustom
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation)
                    DbMinetraWizardPage.AllowNext = True
                    Splash.Hide()
                    CrearCheckEdit.Enabled = True
                Case "CANCELLED"
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    CrearCheckEdit.Enabled = True
                Case "SHOWLOADING"
                    bEnableEvents = False
                    Splash.Show("Espere un momento", "Creando base de datos...")
                    SetProgramMessage("Creando base de datos")
                    DbMinetraWizardPage.AllowNext = False
                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True
                Case "FINISHED"
                    DbMinetraWizardPage.AllowNext = True
                    SetProgramMessage("")
                    ' An unchecked Crear means an existing database was connected, so the
                    ' remaining pages are skipped and the completion page is shown. With Crear
                    ' checked, the wizard moves to the next page.
                    If (CrearCheckEdit.Checked = False) Then
                        WizardControl.SelectedPage = CompletionWizardPage1
                    Else
                        WizardControl.SetNextPage()

                    End If

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información")
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by DbMinetraWizardPage_PageValidating and uses the
    ''' ProjectInfo and Connection built there. CheckDataBase receives the Crear flag. Only when
    ''' Crear is True is the database created, and in both cases it is then verified through a
    ''' connection string built from the same four values.
    ''' </summary>
    Private Sub CreateDbMinetra(CallBack As CLS_BackgroundCallBack, Crear As Boolean)
        Try
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            CLS_Proyecto_BAL.CheckDataBase(Crear, ProjectInfo.MinetraServer,
                                            ProjectInfo.MinetraUser,
                                            ProjectInfo.MinetraPassword,
                                            ProjectInfo.MinetraDatabase)
            If Crear Then
                ProjectBAL.CreateDbMinetraDatabase(ProjectInfo)
            End If
            Dim strConnection As String = SqlHelper.BuildSQLConnectionString(ProjectInfo.MinetraServer,
                                                                         ProjectInfo.MinetraUser,
                                                                         ProjectInfo.MinetraPassword,
                                                                         ProjectInfo.MinetraDatabase)

            ' Each later step runs only if the earlier ones succeeded. The first exception stops
            ' the rest and is reported as ERROR, or as CANCELLED if cancellation is pending.
            ProjectBAL.VerifyDbMinetra(strConnection)

            ' Guardar Coneccion
            MinetraWs.SaveDbMinetraConnection(LicenseInfo.SerialKey, LicenseInfo.Id, Connection)
            ' En la configuracion local se guarda los datos ligados
            'a dbMINETRA.
            CONFIG_CORP.DbMinetraServer = ProjectInfo.MinetraServer
            CONFIG_CORP.DbMinetraUser = ProjectInfo.MinetraUser
            CONFIG_CORP.DbMinetraPassword = ProjectInfo.MinetraPassword
            CONFIG_CORP.LicenseSerial = LicenseInfo.SerialKey
            CONFIG_CORP.DbMinetraDataBase = ProjectInfo.MinetraDatabase
            ' LoadXMLSchema is called again after the values are set, and Save then writes them,
            ' using the CONFIG_CORP instance created in DbMinetraWizardPage_PageInit.
            CONFIG_CORP.LoadXMLSchema()
            CONFIG_CORP.Save()
            ' En la configuracion local se guarda la licencia
            Dim LocalLicenseBAL As New CLS_LocalLicense
            LocalLicenseBAL.SaveDbMinetraLocal(LicenseInfo)
            ' The flag is set before the licence is sent, so if SaveLicence throws the wizard
            ' reports ERROR while FormClosing already treats the database as created.
            DbMinetraIsCreated = True

            ' Guardar la licencia del servidor.
            With licenseInfoWs
                .ClientId = LicenseInfo.ClientId
                .SerialKey = LicenseInfo.SerialKey
                .MaximumProjects = LicenseInfo.MaximumProjects
                .MaximumUsers = LicenseInfo.MaximumUsers
                .ExpirationDate = LicenseInfo.ExpirationDate
            End With

            MinetraWs.SaveLicence(licenseInfoWs)

            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})
        Catch ex As Exception
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = ex.Message})
            End If
        Finally
            ' HIDELOADING fires last on every path, and its handler is what turns bEnableEvents
            ' back on.
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

#End Region

#Region "Root User Block"


    ''' <summary>
    ''' Works like the database callback, but FINISHED always moves to the next page and ERROR
    ''' re-allows Next without touching CrearCheckEdit.
    ''' </summary>
    Private Sub CallBack_GralCallBackSuperUser(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation)
                    SuperUsuarioWizardPage.AllowNext = True
                Case "CANCELLED"
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case "SHOWLOADING"
                    bEnableEvents = False
                    SuperUsuarioWizardPage.AllowNext = False
                    Splash.Show("Espere un momento", "Guardando datos del super usuario...")
                    SetProgramMessage("Guardando datos del super usuario")
                Case "HIDELOADING"
                    Splash.Hide()
                    bEnableEvents = True
                Case "FINISHED"
                    WizardControl.SetNextPage()
                    SetProgramMessage("")
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información")
        End Try
    End Sub
    ''' <summary>
    ''' Guarda la informacion de SuperUsario para el servidor Corp, a sí como para 
    ''' el servidos Minetra.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveRootUser(CallBack As CLS_BackgroundCallBack)
        ' Runs on the worker thread. The super user is sent to the web service first, and the
        ' control creates the local user only after the service returns an ID.
        Try
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            Dim superUserInfo = New CLS_SuperUserInfo
            With superUserInfo
                .Initials = BasicCreateSuperUserUserControl1.InitialsTextEdit.Text
                .Name = BasicCreateSuperUserUserControl1.NameTextEdit.Text
                .Password = BasicCreateSuperUserUserControl1.PasswordTextEdit.Text
                .Login = BasicCreateSuperUserUserControl1.UserNameTextEdit.Text
                .Email = BasicCreateSuperUserUserControl1.EmailTextEdit.Text
                .Telefono = BasicCreateSuperUserUserControl1.TelefonoTextEdit.Text
            End With

            UserInfo.ID = MinetraWs.SaveRootUser(LicenseInfo.SerialKey, superUserInfo)


            ' An ID of 0 or less skips the local user, yet FINISHED still fires and the wizard
            ' moves on.
            If UserInfo.ID > 0 Then
                BasicCreateSuperUserUserControl1.License = LicenseInfo.SerialKey
                BasicCreateSuperUserUserControl1.CreateUser()
            End If
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})
        Catch ex As Exception
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                ' The ERROR handler shows this message as is, so errors from this worker appear
                ' with a ProcessData prefix.
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = String.Format("ProcessData: {0}", ex.Message)})
            End If
        Finally
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

#End Region

    Private Sub UpdateProductsWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateProductsWizardPage.PageInit
        ' Product data are reloaded each time the page is shown.
        UpdateProductsXtraUserControl1.LoadDataControl()
    End Sub

    Private Sub CompletionWizardPage1_PageCommit(sender As Object, e As EventArgs) Handles CompletionWizardPage1.PageCommit
        ' Stores the caller's choice before closing; from the completion page FormClosing does not
        ' prompt.
        Me.OpenAdminProjects = Me.OpenProjectsCheckEdit.Checked
        ' cerrar el formulario
        Me.Close()
    End Sub

    Private Sub WelcomeWizardPage_Click(sender As Object, e As EventArgs) Handles WelcomeWizardPage.Click

    End Sub

End Class
End Namespace
