' Runs a setup wizard that points the program at a SQL Server database and can create it. It saves
' that connection and the licence to the web service and to local configuration, then saves a
' super user before the project import, product update and completion pages. The database and
' super user pages do their work on worker threads through CLS_BackgroundCallBack objects. Each
' worker fires step strings in order: SHOWLOADING, then FINISHED, ERROR or CANCELLED, and
' HIDELOADING last. The GralCallBack handlers turn those steps into splash display, AllowNext
' changes and page moves. LicenseInfo must be set before the database page is validated or the
' migration page opens, since both read it without a null check.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.TorsaVexWebService
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL
Imports System.ComponentModel
Imports System.Text
Imports System.Threading
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET

Namespace Forms
Public Class xCCP180011
    Private UserInfo As New CLS_USUARIO
    Private ProjectBAL As New CLS_Proyecto_BAL
    Private MinetraWs As New CLS_TorsaVexWebService_BAL
    Private licenseInfoWs As New LORVAVEX.MINETRA.Corporate.TorsaVexWebService.CLS_LicenseInfo
    ''' <summary>
    ''' Built again on each validation of the database page from the trimmed text boxes, then read
    ''' by CreateDbMinetra on the worker thread.
    ''' </summary>
    Private ProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
    ''' <summary>
    ''' Holds the same four values as ProjectInfo in the web service's type, and is passed to
    ''' SaveDbMinetraConnection.
    ''' </summary>
    Private Connection As LORVAVEX.MINETRA.Corporate.TorsaVexWebService.CLS_SQLConnectionInfo
    Private ConnectionId As Integer = 0
    Private CallBackDbMinetra As CLS_BackgroundCallBack
    Private CallBackRevert As CLS_BackgroundCallBack
    Private CallBackRootUser As CLS_BackgroundCallBack
    Private Splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Set True only after the database has been verified and its connection saved to the web
    ''' service, local configuration and local licence. FormClosing reads it to choose the stronger
    ''' warning.
    ''' </summary>
    Private DbMinetraIsCreated As Boolean
    Public Property LicenseInfo As LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
    Public Property OpenAdminProjects As Boolean
    Public Property LicenseServiceProxy As CLS_LicenseServiceProxy
    ''' <summary>
    ''' When False, SelectedPageChanging sends the wizard from the welcome page straight to the
    ''' migration page.
    ''' </summary>
    Public Property IsFirstImport As Boolean
    ''' <summary>
    ''' When set, Load shows the alert label, and the database page is prefilled with these values
    ''' with creation unchecked.
    ''' </summary>
    Public connectionInfo As LORVAVEX.MINETRA.Corporate.TorsaVexWebService.CLS_SQLConnectionInfo


    Private Sub xCCP180011_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bEnableEvents Then
            bEnableEvents = False
            Try

                FormNameBarStaticItem.Caption = Name


                ' The handlers are subscribed only here, so Load must run before any page
                ' validation, because the validating handlers call RunMethod on these objects.
                CallBackDbMinetra = New CLS_BackgroundCallBack
                AddHandler CallBackDbMinetra.GralCallBack, AddressOf CallBack_GralCallBackMinetra

                CallBackRootUser = New CLS_BackgroundCallBack
                AddHandler CallBackRootUser.GralCallBack, AddressOf CallBack_GralCallBackSuperUser


                ' One overlay splash is shared by both background flows. Each flow's SHOWLOADING
                ' and HIDELOADING steps show and hide it.
                Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Overlay, DevExpress.Utils.HorzAlignment.Center)

                If LicenseInfo IsNot Nothing Then
                    If LicenseInfo.Id > 0 Then
                        ' The default database name gets the licence id as a suffix, so Id 42
                        ' gives "dbMINETRA_42". With no licence, or Id 0 or less, the designer
                        ' default stays.
                        ServerDatabaseTextEdit.Text = $"dbMINETRA_{LicenseInfo.Id}"
                    End If
                End If


                If connectionInfo IsNot Nothing Then
                    ' String.Format fills the label's designer text with the database name, so a
                    ' "{0}" placeholder in that text becomes the name.
                    InitAlertLabelControl.Text = String.Format(InitAlertLabelControl.Text, connectionInfo.Database)
                    InitAlertLabelControl.Visible = True
                    EmptySpaceItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    LayoutControlItem8.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                End If
            Catch ex As Exception
                MessageBox.Show($"xCCP180011_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Success leaves bEnableEvents False here. The worker's HIDELOADING step sets it back to True,
    ''' and only the Catch path resets it directly.
    ''' </summary>
    Private Sub DbMinetraWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles DbMinetraWizardPage.PageValidating
        If bEnableEvents Then
            bEnableEvents = False
            ' Left False on purpose. A successful run moves pages from
            ' CallBack_GralCallBackMinetra, not from here.
            e.Valid = False
            Try

                ProjectInfo = New CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo

                With ProjectInfo
                    .MinetraServer = ServerHostTextEdit.Text.Trim
                    .MinetraUser = ServerUserTextEdit.Text.Trim
                    .MinetraPassword = ServerPasswordTextEdit.Text.Trim
                    .MinetraDatabase = ServerDatabaseTextEdit.Text.Trim
                End With

                ' The Boolean result is not used. An empty field throws, and the Catch below shows
                ' the message and stops before any thread starts.
                ConfigurationMinetraIsValid()


                Connection = New LORVAVEX.MINETRA.Corporate.TorsaVexWebService.CLS_SQLConnectionInfo
                With Connection
                    .Server = ServerHostTextEdit.Text.Trim
                    .UserName = ServerUserTextEdit.Text.Trim
                    .Password = ServerPasswordTextEdit.Text.Trim
                    .Database = ServerDatabaseTextEdit.Text.Trim
                End With

                ' The checkbox value is taken before the thread starts, and the box is disabled so
                ' it cannot change during the run. ERROR and CANCELLED enable it again, and
                ' FINISHED reads it to pick the next page.
                Dim Crear As Boolean = CrearCheckEdit.Checked
                CrearCheckEdit.Enabled = False
                CallBackDbMinetra.RunMethod(New Thread(Sub() CreateDbMinetra(CallBackDbMinetra, Crear)))

            Catch ex As Exception
                e.Valid = False
                bEnableEvents = True
                MessageBox.Show($"DbMinetraWizardPage_PageValidating: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                ' This runs as soon as the thread has been started, not when the work ends. The
                ' SHOWLOADING step sets the message itself.
                SetProgramMessage("")
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Valid stays False. A successful save moves to the next page from
    ''' CallBack_GralCallBackSuperUser. Unlike the database page, the Finally block re-enables
    ''' events at once, and SHOWLOADING disables them again.
    ''' </summary>
    Private Sub SuperUsuarioWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles SuperUsuarioWizardPage.PageValidating
        If bEnableEvents Then
            bEnableEvents = False
            Try
                e.Valid = False
                ' When the control's own checks fail, no thread starts and the page stays where it
                ' is.
                If BasicCreateSuperUserUserControl1.ControlConfigurationIsValid() Then
                    CallBackRootUser.RunMethod(New Thread(Sub()
                                                              SaveRootUser(CallBackRootUser)
                                                          End Sub))
                End If

            Catch ex As Exception
                e.Valid = False
                MessageBox.Show($"SuperUsuarioWizardPage_PageValidating: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try

        End If
    End Sub

    ''' <summary>
    ''' When the wizard is embedded in a parent form it closes itself. Otherwise the wizard's finish
    ''' is cancelled and the checkbox is recorded. In both cases DialogResult becomes OK, which
    ''' closes the form when it is shown as a modal dialog.
    ''' </summary>
    Private Sub WizardControl_FinishClick(sender As Object, e As CancelEventArgs) Handles WizardControl.FinishClick
        If bEnableEvents Then
            bEnableEvents = False
            Try

                If ParentForm IsNot Nothing Then
                    Close()
                Else
                    e.Cancel = True
                    OpenAdminProjects = OpenProjectsCheckEdit.Checked
                End If

                DialogResult = DialogResult.OK
            Catch ex As Exception
                MessageBox.Show($"WizardControl_FinishClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub WizardControl_CancelClick(sender As Object, e As CancelEventArgs) Handles WizardControl.CancelClick
        If bEnableEvents Then
            bEnableEvents = False
            Try

            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub MigrationWizardPage_PageInit(sender As Object, e As EventArgs) Handles MigrationWizardPage.PageInit
        ' The project list is reloaded each time the page is entered, and this needs LicenseInfo
        ' to be set.
        ImportProjectsXtraUserControl1.LoadProjects(LicenseInfo.SerialKey, LicenseServiceProxy)
    End Sub

    Private Sub MigrationWizardPage_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles MigrationWizardPage.PageValidating
        ' Valid is set only when the import control reports Completed. Otherwise the value the
        ' event arrived with stands.
        If ImportProjectsXtraUserControl1.Completed Then
            e.Valid = True
        End If

    End Sub

    Private Sub SuperUsuarioWizardPage_PageInit(sender As Object, e As EventArgs) Handles SuperUsuarioWizardPage.PageInit
        BasicCreateSuperUserUserControl1.InitialsTextEdit.Focus()

    End Sub

    ''' <summary>
    ''' A new CLS_ConfigCorp is created and saved each time this page is entered, and
    ''' CreateDbMinetra later writes the connection into this same instance. Prefilling from
    ''' connectionInfo replaces the licence-based database name set in Load.
    ''' </summary>
    Private Sub DbMinetraWizardPage_PageInit(sender As Object, e As EventArgs) Handles DbMinetraWizardPage.PageInit
        Try
            ServerHostTextEdit.Focus()
            CONFIG_CORP = New CLS_ConfigCorp("TorsaVex")
            CONFIG_CORP.LoadXMLSchema()
            CONFIG_CORP.Save()
            If connectionInfo IsNot Nothing Then
                With connectionInfo
                    ServerHostTextEdit.Text = .Server
                    ServerUserTextEdit.Text = .UserName
                    ServerPasswordTextEdit.Text = .Password
                    ServerDatabaseTextEdit.Text = .Database
                End With
                CrearCheckEdit.Checked = False
            End If


        Catch ex As Exception
            MessageBox.Show($"DbMinetraWizardPage_PageInit: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub xCCP180011_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The super-administrator warning appears only after the database is created and while the
        ' user is still on the super user or database page. Otherwise a plain prompt appears only
        ' for a standalone wizard that is not on the completion page. Closing from the completion
        ' page, or while embedded, asks nothing.
        If DbMinetraIsCreated AndAlso (WizardControl.SelectedPage Is SuperUsuarioWizardPage OrElse WizardControl.SelectedPage Is DbMinetraWizardPage) Then
            Dim Msg As New StringBuilder

            Msg.AppendLine("Se recomienda configurar al super administrador antes de cerrar el asistente. Si cierra el asistente, puede acceder al sistema con el super administrador default.")
            Msg.AppendLine("¿Desea cerrar el asistente?")
            Dim Dr As DialogResult = MessageBox.Show(Msg.ToString, "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Dr = DialogResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If

        Else
            If WizardControl.SelectedPage IsNot CompletionWizardPage1 AndAlso ParentForm Is Nothing Then
                Dim Dr As DialogResult = MessageBox.Show("¿Desea cerrar el asistente?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If Dr = DialogResult.Yes Then
                    e.Cancel = False
                Else
                    e.Cancel = True
                End If
            End If

        End If

        ' After any close that goes ahead, the CONFIG global is replaced with a new CLS_Config99.
        If Not e.Cancel Then
            CONFIG = New CLS_Config99()
        End If

    End Sub

    Private Sub UpdateProductsSimpleButton_Click(sender As Object, e As EventArgs) Handles UpdateProductsSimpleButton.Click
        UpdateProductsXtraUserControl1.OpenAssistantUpdate()
    End Sub

    Private Sub WizardControl_SelectedPageChanging(sender As Object, e As DevExpress.XtraWizard.WizardPageChangingEventArgs) Handles WizardControl.SelectedPageChanging
        Try
            ' Only the move out of the welcome page is redirected. When IsFirstImport is False,
            ' whichever page would have come next is replaced by the migration page.
            If e.PrevPage Is WelcomeWizardPage Then
                If Not IsFirstImport Then
                    e.Page = MigrationWizardPage

                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"WizardControl_SelectedPageChanging: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


#Region "DbMinetraWizardPage"

    ''' <summary>
    ''' The checks run in a fixed order: host, database, password, user. Only the first empty field
    ''' is reported and focused. The method never returns False; it throws instead.
    ''' </summary>
    Private Function ConfigurationMinetraIsValid() As Boolean
        If String.IsNullOrEmpty(ServerHostTextEdit.Text.Trim) Then
            ServerHostTextEdit.Focus()
            Throw New Exception("Debe especificar la Ip del Servidor")

        ElseIf String.IsNullOrEmpty(ServerDatabaseTextEdit.Text.Trim) Then
            ServerDatabaseTextEdit.Focus()
            Throw New Exception("Debe especificar el Nombre de la Base de datos.")
        ElseIf String.IsNullOrEmpty(ServerPasswordTextEdit.Text.Trim) Then
            ServerPasswordTextEdit.Focus()
            Throw New Exception("Debe especificar la Constraseña de Conexion al Servidor.")
        ElseIf String.IsNullOrEmpty(ServerUserTextEdit.Text.Trim) Then
            ServerUserTextEdit.Focus()
            Throw New Exception("Debe especificar el Usuario de Conexion al Servidor.")
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Handles the steps fired by CreateDbMinetra. Because HIDELOADING is fired from a Finally
    ''' block, it always comes last, so the splash is hidden and bEnableEvents is restored after
    ''' success and failure alike.
    ''' </summary>
    Private Sub CallBack_GralCallBackMinetra(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' ERROR hides the splash early and lets the user edit and retry. HIDELOADING
                    ' then hides it again harmlessly.
                    DbMinetraWizardPage.AllowNext = True
                    Splash.Hide()
                    CrearCheckEdit.Enabled = True
                Case "CANCELLED"
                    MessageBox.Show("Proceso cancelado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' CANCELLED enables the checkbox again but leaves AllowNext as SHOWLOADING set
                    ' it, which is False.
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
                    ' When an existing database was used rather than created, the wizard jumps
                    ' straight to the completion page. After a creation it moves on to the next
                    ' page.
                    If Not CrearCheckEdit.Checked Then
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
    ''' The database is checked, optionally created and verified before anything is saved, so a
    ''' failure in those steps leaves the web service and configuration untouched. A later failure,
    ''' such as in SaveLicence, still reports ERROR even though DbMinetraIsCreated is already True.
    ''' </summary>
    Private Sub CreateDbMinetra(CallBack As CLS_BackgroundCallBack, Crear As Boolean)
        Try
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            CLS_Proyecto_BAL.CheckDataBase(Crear, ProjectInfo.MinetraServer, ProjectInfo.MinetraUser, ProjectInfo.MinetraPassword, ProjectInfo.MinetraDatabase)
            If Crear Then
                ProjectBAL.CreateDbMinetraDatabase(ProjectInfo)
            End If

            ' The connection string uses the same four trimmed values that
            ' ConfigurationMinetraIsValid checked.
            Dim StrConection As String = SqlHelper.BuildSQLConnectionString(ProjectInfo.MinetraServer, ProjectInfo.MinetraUser, ProjectInfo.MinetraPassword, ProjectInfo.MinetraDatabase)
            ProjectBAL.VerifyDbMinetra(StrConection)
            MinetraWs.SaveDbMinetraConnection(LicenseInfo.SerialKey, LicenseInfo.Id, Connection)
            ' These values go into the CONFIG_CORP instance that DbMinetraWizardPage_PageInit
            ' created and loaded.
            CONFIG_CORP.DbMinetraServer = ProjectInfo.MinetraServer
            CONFIG_CORP.DbMinetraUser = ProjectInfo.MinetraUser
            CONFIG_CORP.DbMinetraPassword = ProjectInfo.MinetraPassword
            CONFIG_CORP.LicenseSerial = LicenseInfo.SerialKey
            CONFIG_CORP.DbMinetraDataBase = ProjectInfo.MinetraDatabase
            CONFIG_CORP.LoadXMLSchema()
            CONFIG_CORP.Save()
            Dim Lic As New CLS_LocalLicense()
            Lic.SaveDbMinetraLocal(LicenseInfo)

            DbMinetraIsCreated = True

            ' The licence is copied field by field into the web service's own licence type before
            ' it is sent.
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
            ' An exception counts as a cancellation only when cancellation was requested.
            ' Otherwise its message is passed to the UI in the ERROR step.
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = ex.Message})
            End If
        Finally
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub


#End Region

#Region "SuperUsuarioWizardPage"
    ''' <summary>
    ''' Handles the steps fired by SaveRootUser. ERROR turns Next back on, CANCELLED leaves it off,
    ''' and FINISHED loads the first user into gUsuario before moving to the next page.
    ''' </summary>
    Private Sub CallBack_GralCallBackSuperUser(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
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
                    ' This runs after every FINISHED step, including one where the web service
                    ' returned an ID of 0 or less and no local user was created.
                    gUsuario = CLS_Usuario_BAL.GetFirstUser
                    WizardControl.SetNextPage()
                    SetProgramMessage("")

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on a worker thread with the same step sequence as CreateDbMinetra.
    ''' </summary>
    Private Sub SaveRootUser(CallBack As CLS_BackgroundCallBack)
        Try
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})
            Dim c As New CLS_SuperUserInfo
            With c
                .Initials = BasicCreateSuperUserUserControl1.InitialsTextEdit.Text
                .Name = BasicCreateSuperUserUserControl1.NameTextEdit.Text
                .Password = BasicCreateSuperUserUserControl1.PasswordTextEdit.Text
                .Login = BasicCreateSuperUserUserControl1.UserNameTextEdit.Text
                .Email = BasicCreateSuperUserUserControl1.EmailTextEdit.Text
                .Telefono = BasicCreateSuperUserUserControl1.TelefonoTextEdit.Text
            End With
            ' The web service returns the new user's ID. The local user is created only for an ID
            ' above 0; for 0 or less the step still ends with FINISHED.
            UserInfo.ID = MinetraWs.SaveRootUser(LicenseInfo.SerialKey, c)
            If UserInfo.ID > 0 Then
                BasicCreateSuperUserUserControl1.License = LicenseInfo.SerialKey
                BasicCreateSuperUserUserControl1.CreateUser()
            End If
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})
        Catch ex As Exception

            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                ' The message is prefixed with "ProcessData: ", so the dialog in the ERROR handler
                ' shows that prefix.
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"ProcessData: {ex.Message}"})
            End If
        Finally
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

#End Region

    Private Sub UpdateProductsWizardPage_PageInit(sender As Object, e As EventArgs) Handles UpdateProductsWizardPage.PageInit
        ' The update control reloads its data each time this page is entered.
        UpdateProductsXtraUserControl1.LoadDataControl()

    End Sub


    Private Sub CompletionWizardPage1_PageCommit(sender As Object, e As EventArgs) Handles CompletionWizardPage1.PageCommit
        ' The checkbox is recorded before Close. FormClosing then asks nothing, because the
        ' completion page is selected and it matches neither prompt condition.
        OpenAdminProjects = OpenProjectsCheckEdit.Checked
        Close()
    End Sub

    Private Sub WelcomeWizardPage_Click(sender As Object, e As EventArgs) Handles WelcomeWizardPage.Click

    End Sub

    Private Sub ImportSimpleButton_Click(sender As Object, e As EventArgs) Handles ImportSimpleButton.Click
        ' Downloading is left to the import control. MigrationWizardPage_PageValidating later
        ' reads that control's Completed flag to decide whether the page may be left.
        ImportProjectsXtraUserControl1.DownloadInformation()

    End Sub

    Private Sub RefreshProjectsSimpleButton_Click(sender As Object, e As EventArgs) Handles RefreshProjectsSimpleButton.Click
        ' Reloads the import control's project list without leaving the page.
        ImportProjectsXtraUserControl1.ReloadProjects()
    End Sub
End Class
End Namespace
