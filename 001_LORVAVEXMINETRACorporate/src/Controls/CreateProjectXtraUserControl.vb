Imports LORVAVEX.MINETRA.Corporate.CHK_NET.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports System.IO


Namespace Controls
''' <summary>
''' A DevExpress user control that gathers and checks the settings for a new or copied project:
''' name, key, server, credentials and the three database names for the Password, Estuder and eBook
''' modules. The host form must set LicenseInfo and LicenseServiceProxy, and optionally ProjectInfo,
''' before the control loads. It then calls ValidateActualConfiguration, CreateProject or
''' CopyProject, which read the editors and hand a filled CLS_ProjectInfo to the business layer.
''' Validation failures arrive as exceptions with user-facing Spanish messages, not as return
''' values.
''' </summary>
Public Class CreateProjectXtraUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Raised only by DownloadSql, after the user has agreed to install SQL Server Express and the
    ''' installer process has exited.
    ''' </summary>
    Public Event ActionComplited(ByVal Sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The numeric values match the item indexes of ServerRadioGroup. GetServerType relies on that
    ''' match when it converts SelectedIndex to this enum, so reordering the radio items or the
    ''' members would change which layout and which connection source each choice gets.
    ''' </summary>
    Public Enum eServerType
        SERVIDOR_PROPIO = 0
        SERVIDOR_PROPIO_MULTIPLE = 1
        SERVIFOR_MINETRA = 2
        SERVIDOR_ZALREVIK = 3
    End Enum

    Private bEnableEvents As Boolean = True
    Private LicenseBAL As LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_License
    Private ProjectBAL As LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
    ''' <summary>
    ''' Filled by AskZalrevikSerialKey when the user picks that server type and enters a key that
    ''' validates. CreateProject reads it to register the satellite key after the project is
    ''' created. It is reset to empty each time the prompt logic runs.
    ''' </summary>
    Private ZalrevikSerialKey As String = ""

#Region "---> Properties"
    ''' <summary>
    ''' The getter reports only the Password checkbox, while the setter enables or disables all
    ''' three "create database" checkboxes together. The getter therefore assumes the three are kept
    ''' in step through this property.
    ''' </summary>
    Public Property AllowSelectDatabaseCreation() As Boolean
        Get
            Return CreatePassDatabaseCheckEdit.Enabled
        End Get
        Set(ByVal value As Boolean)
            CreatePassDatabaseCheckEdit.Enabled = value
            CreateEstuderDatabaseCheckEdit.Enabled = value
            CreateeBookDatabaseCheckEdit.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as AllowSelectDatabaseCreation. Setting it checks or unchecks all three
    ''' boxes, but reading it reflects only the Password box. Each box decides separately, in
    ''' CheckDataBase, whether its database must not exist yet or must already exist.
    ''' </summary>
    Public Property CreateDatabases() As Boolean
        Get
            Return CreatePassDatabaseCheckEdit.Checked
        End Get
        Set(ByVal value As Boolean)
            CreatePassDatabaseCheckEdit.Checked = value
            CreateEstuderDatabaseCheckEdit.Checked = value
            CreateeBookDatabaseCheckEdit.Checked = value
        End Set
    End Property

    Private m_LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
    Public Property LicenseInfo() As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
        Get
            Return m_LicenseInfo
        End Get
        Set(value As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo)
            m_LicenseInfo = value
        End Set
    End Property

    Private m_ProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
    Public Property ProjectInfo() As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
        Get
            Return m_ProjectInfo
        End Get
        Set(value As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)
            m_ProjectInfo = value
        End Set
    End Property
    ''' <summary>
    ''' Reading this reflects only the project name editor. Writing it goes through SetAsReadOnly,
    ''' which locks or unlocks every input on the control, including the radio group and the
    ''' checkboxes.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return Me.ProjectNameTextEdit.Properties.ReadOnly
        End Get
        Set(value As Boolean)
            SetAsReadOnly(value)
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before validation, the Minetra server option, the Zalrevik key prompt,
    ''' CreateProject and CopyProject, because they all call through it without a null check.
    ''' </summary>
    Private m_LicenseServiceProxy As LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
    Public Property LicenseServiceProxy() As LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
        Get
            Return m_LicenseServiceProxy
        End Get
        Set(value As LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy)
            m_LicenseServiceProxy = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads Visible, but the setter drives the layout group's Visibility, which the
    ''' layout control uses to decide whether the group takes space.
    ''' </summary>
    Public Property ShowProjectInfo() As Boolean
        Get
            Return Me.ProjectInfoLayoutControlGroup.Visible
        End Get
        Set(value As Boolean)
            If value Then
                Me.ProjectInfoLayoutControlGroup.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                Me.ProjectInfoLayoutControlGroup.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The business objects are created here, so ValidateExistingProject can be used only after the
    ''' control has loaded.
    ''' </summary>
    Private Sub CreateProjectXtraUserControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        LicenseBAL = New CoreFoundation.Chk_Net.BusinessLayer.CLS_License
        ProjectBAL = New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project

        ' Existing project data is bound only when a license with a serial key is present.
        ' BindControls itself still does nothing if ProjectInfo is Nothing.
        If Not Me.LicenseInfo Is Nothing Then
            If Not String.IsNullOrEmpty(Me.LicenseInfo.SerialKey) Then
                Me.BindControls()
            End If
        End If

        ' This runs after BindControls, so the Password, Estuder and eBook server, user and
        ' password editors end up holding the local SQL Express defaults. The project name, key
        ' and database names keep the bound values.
        GetSQLExpressConnectionInfo()
        ' Focus goes to the first editor the user can type in. If the name field is hidden, it
        ' goes to the Password-module password field.
        If Me.ProjectNameTextEdit.Visible Then
            Me.ProjectNameTextEdit.Focus()
        Else
            Me.PasswordPTextEdit.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reshapes the layout first, then fills the credential fields according to the chosen source
    ''' of connection data.
    ''' </summary>
    Private Sub ServerRadioGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ServerRadioGroup.SelectedIndexChanged
        Dim ServerType As eServerType = GetServerType()
        ShowConnectionControls(ServerType)
        ' Every branch except Minetra clears all nine server fields first. With Minetra, the
        ' previous values stay in place if the user answers No, or if the service returns nothing.
        Select Case ServerType
            Case eServerType.SERVIDOR_PROPIO_MULTIPLE
                ClearServerInfo()
                GetSQLExpressConnectionInfo()
            Case eServerType.SERVIFOR_MINETRA
                If System.Windows.Forms.MessageBox.Show(String.Format("Se le proporcionarán los datos del servidor para base de datos demo de minetra. IMPORTANTE: Solo utilice estos datos para instalar proyectos demos, se recomienda que proyectos importantes se hospeden en servidores con este servicio como Zalrevik. {0}{0}¿Confirma que desea utilizar los datos de conexión al servidor Minetra?", vbNewLine), "Pregunta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    GetNewProjectDefaultDatabase()
                End If
            ' The order matters here. AskZalrevikSerialKey decides whether to prompt by looking at
            ' the server name that GetZalrevikConnectionInfo has just written.
            Case eServerType.SERVIDOR_ZALREVIK
                ClearServerInfo()
                GetZalrevikConnectionInfo()
                AskZalrevikSerialKey()
            Case Else
                ClearServerInfo()
                GetSQLExpressConnectionInfo()
        End Select
    End Sub

    ''' <summary>
    ''' Builds the three database names as a module prefix (dbP, dbS or dbE), then the first four
    ''' characters of the serial key, then four random digits. For key "ABCD1234" and digits 5071,
    ''' the names are dbPABCD5071, dbSABCD5071 and dbEABCD5071.
    ''' </summary>
    Public Sub SuggestDatabaseNames(ByVal LicenseSerialKey As String)
        Try
            Dim SerialKeyNumbers As Integer = 0
            Dim sRandon As String = ""
            Dim aSerialKey() As Char = LicenseSerialKey
            For i As Integer = 0 To LicenseSerialKey.Length - 1
                SerialKeyNumbers += Asc(aSerialKey(i))
            Next
            ' The seed is the current millisecond, from 0 to 999, so at most 1000 distinct digit
            ' sequences are possible. All three names share the same four digits.
            Dim oRandon As New Random(Now.Millisecond)
            ' Each Next(0, 10) call yields a single digit from 0 to 9. The suffix is always
            ' exactly four characters and can start with zero, for example 0382.
            For i As Integer = 1 To 4
                sRandon &= oRandon.Next(0, 10)
            Next
            aSerialKey = LicenseSerialKey.ToCharArray(0, 4)
            ' A serial key shorter than four characters makes Substring throw. The Catch below
            ' shows the message, and the name fields keep their previous text.
            Dim sLicenseKey As String = LicenseSerialKey.Substring(0, 4)
            Me.PassDatabaseTextEdit.Text = String.Format("dbP{0}{1}", sLicenseKey, sRandon)
            Me.EstuderDatabaseTextEdit.Text = String.Format("dbS{0}{1}", sLicenseKey, sRandon)
            Me.eBookDatabaseTextEdit.Text = String.Format("dbE{0}{1}", sLicenseKey, sRandon)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(String.Format("SuggestDatabaseNames: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Fills only the Password-module fields from the license service. The Estuder and eBook
    ''' modules later inherit them, because this server type is not the multiple-server mode.
    ''' </summary>
    Public Function GetNewProjectDefaultDatabase() As Boolean
        Try
            Dim ConnectionInfo As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_DatabaseConnectionInfo
            ConnectionInfo = LicenseServiceProxy.GetMinetraConnectionInfo()
            If Not ConnectionInfo Is Nothing Then
                Me.ServerPTextEdit.Text = ConnectionInfo.Server
                Me.UserNamePTextEdit.Text = ConnectionInfo.UserName
                Me.PasswordPTextEdit.Text = ConnectionInfo.Password
            End If
            ' Returns True even when the service gave back Nothing and no field was changed. False
            ' means only that an exception occurred. The radio handler ignores the result either
            ' way.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the remote service for a connection record and shows the decrypted server, login and
    ''' password in the Password-module fields. Service or decryption errors are not caught here, so
    ''' they reach the radio handler's caller.
    ''' </summary>
    Public Function GetZalrevikConnectionInfo() As Boolean
        Using oSvc As New LORVAVEX.MINETRA.WinForms.Chk_Net.ZalrevikService.ServiceClient
            Dim oConnInfo As LORVAVEX.MINETRA.WinForms.Chk_Net.ZalrevikService.ConnectionInfo = oSvc.GetZalrevikConnectionInfo
            ' The service sends each value in encrypted form, and CLS_Encryption.Decrypt turns
            ' each one into plain text before display.
            Me.ServerPTextEdit.Text = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.Decrypt(oConnInfo.Server)
            Me.UserNamePTextEdit.Text = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.Decrypt(oConnInfo.Login)
            Me.PasswordPTextEdit.Text = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.Decrypt(oConnInfo.Password)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Sets the defaults for a local SQL Express named instance authenticated as sa. The instance
    ''' name matches the /INSTANCENAME that GetArguments passes to the installer.
    ''' </summary>
    Public Function GetSQLExpressConnectionInfo() As Boolean
        Me.ServerPTextEdit.Text = ".\SQLEXPRESS"
        Me.UserNamePTextEdit.Text = "sa"
        Me.PasswordPTextEdit.Text = "SA_PASSWORD_PLACEHOLDER"

        ' The Estuder and eBook fields are copied from the Password fields, so all three start
        ' identical even before the user switches to multiple servers.
        Me.ServerSTextEdit.Text = Me.ServerPTextEdit.Text
        Me.UserNameSTextEdit.Text = Me.UserNamePTextEdit.Text
        Me.PasswordSTextEdit.Text = Me.PasswordPTextEdit.Text

        Me.ServerETextEdit.Text = Me.ServerPTextEdit.Text
        Me.UserNameETextEdit.Text = Me.UserNamePTextEdit.Text
        Me.PasswordETextEdit.Text = Me.PasswordPTextEdit.Text
        Return True
    End Function

    ''' <summary>
    ''' Affects only the first (Password) credential group. The Estuder and eBook groups are handled
    ''' by the ShowConnectionControls overload that takes a server type.
    ''' </summary>
    Public Function HideConnectionControls() As Boolean
        Me.ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Return True
    End Function

    ''' <summary>
    ''' The counterpart of HideConnectionControls. It shows only the first credential group and
    ''' leaves labels and padding unchanged.
    ''' </summary>
    Public Function ShowConnectionControls() As Boolean
        Me.ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Me.UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Me.PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Me.EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Return True
    End Function

    ''' <summary>
    ''' Hides every credential item, then shows a subset according to the server type.
    ''' Multiple-server mode shows all three groups with labels tagged [Password]. The single
    ''' own-server mode shows only the first group. The Minetra and Zalrevik modes show none,
    ''' because their credentials come from a service.
    ''' </summary>
    Public Sub ShowConnectionControls(ByVal ServerType As eServerType)
        ' BeginUpdate and EndUpdate batch the many visibility and padding changes into one
        ' relayout, which avoids flicker and repeated size calculations.
        Me.PrincipalLayoutControl.BeginUpdate()
        Me.ServerLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.UserNameLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.PasswordLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)

        Me.ServerLayoutControlItem.Text = "Servidor:"
        Me.UserNameLayoutControlItem.Text = "Usuario:"
        Me.PasswordLayoutControlItem.Text = "Contraseña:"

        ' Resetting everything to hidden first makes the result depend only on the new server type
        ' and not on the previous one.
        Me.ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.ServerLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.UserNameLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.PasswordLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.EmptySpaceItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.ServerLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.UserNameLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.PasswordLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.EmptySpaceItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.LayoutControlItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.SimpleSeparator1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.SimpleSeparator2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ' The labels, padding and visible items set here must match the fields that
        ' ValidateActualConfiguration and GetProjectConfigurationObject read for the same server
        ' type.
        Select Case ServerType
            Case eServerType.SERVIDOR_PROPIO_MULTIPLE
                Me.ServerLayoutControlItem.Text = "Servidor [Password]:"
                Me.UserNameLayoutControlItem.Text = "Usuario [Password]:"
                Me.PasswordLayoutControlItem.Text = "Contraseña [Password]:"

                Me.ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                Me.ServerLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.UserNameLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.PasswordLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.EmptySpaceItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                Me.ServerLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.UserNameLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.PasswordLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.EmptySpaceItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.LayoutControlItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                Me.SimpleSeparator1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.SimpleSeparator2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            ' This branch is empty on purpose in effect: every credential item stays hidden from
            ' the reset above.
            Case eServerType.SERVIFOR_MINETRA, eServerType.SERVIDOR_ZALREVIK
            Case Else
                ' In single-server mode the first group is the only one shown, so it gets a larger
                ' bottom padding of 4 instead of 2.
                Me.ServerLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
                Me.UserNameLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
                Me.PasswordLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
                Me.ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End Select
        Me.PrincipalLayoutControl.EndUpdate()
    End Sub

    ''' <summary>
    ''' Empties the server, user and password editors of all three modules. Database names and
    ''' Windows-authentication checkboxes keep their state.
    ''' </summary>
    Public Function ClearServerInfo() As Boolean
        Me.ServerPTextEdit.Text = String.Empty
        Me.UserNamePTextEdit.Text = String.Empty
        Me.PasswordPTextEdit.Text = String.Empty

        Me.ServerSTextEdit.Text = String.Empty
        Me.UserNameSTextEdit.Text = String.Empty
        Me.PasswordSTextEdit.Text = String.Empty

        Me.ServerETextEdit.Text = String.Empty
        Me.UserNameETextEdit.Text = String.Empty
        Me.PasswordETextEdit.Text = String.Empty
        Return True
    End Function

    ''' <summary>
    ''' Either returns True or throws with a message meant for the user. Callers such as
    ''' CreateProject and CopyProject rely on the exception to stop before anything is created.
    ''' </summary>
    Public Function ValidateActualConfiguration() As Boolean
        ' The duplicate name and key check runs first. It already calls the license service with
        ' LicenseInfo.SerialKey.
        If Me.ValidateProjectNameAndCode Then
            If LicenseInfo Is Nothing Then Throw New Exception("No especifico la informacion de licenciamiento.")
            If String.IsNullOrEmpty(LicenseInfo.SerialKey) Then Throw New Exception("No ha especificado la licencia.")

            ' The Password-module values are trimmed once here. Outside multiple-server mode they
            ' become the values for all three modules, matching how GetProjectConfigurationObject
            ' stores them.
            Dim ServerP As String = Me.ServerPTextEdit.Text.Trim
            Dim UsrP As String = Me.UserNamePTextEdit.Text.Trim
            Dim PwdP As String = Me.PasswordPTextEdit.Text.Trim
            Dim bWAuthP As Boolean = Me.WindowsAuthPCheckEdit.Checked

            ' The Estuder and eBook values default to the Password values, so single-server mode
            ' checks all three databases on one server with one set of credentials.
            Dim ServerS As String = ServerP
            Dim UsrS As String = UsrP
            Dim PwdS As String = PwdP
            Dim bWAuthS As Boolean = bWAuthP

            Dim ServerE As String = ServerP
            Dim UsrE As String = UsrP
            Dim PwdE As String = PwdP
            Dim bWAuthE As Boolean = bWAuthP

            ' Only multiple-server mode reads the second and third credential groups. Every other
            ' server type uses the first group for all modules.
            Dim bMultipleServers = Me.GetServerType() = eServerType.SERVIDOR_PROPIO_MULTIPLE
            If bMultipleServers Then
                'Estuder
                ServerS = Me.ServerSTextEdit.Text.Trim
                UsrS = Me.UserNameSTextEdit.Text.Trim
                PwdS = Me.PasswordSTextEdit.Text.Trim
                bWAuthS = Me.WindowsAuthSCheckEdit.Checked
                'eBook
                ServerE = Me.ServerETextEdit.Text.Trim
                UsrE = Me.UserNameETextEdit.Text.Trim
                PwdE = Me.PasswordETextEdit.Text.Trim
                bWAuthE = Me.WindowsAuthECheckEdit.Checked

                'Password
                If String.IsNullOrWhiteSpace(ServerP) Then Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos [Password].")
                ' With Windows authentication, no user name or password is required. Only the
                ' server name is checked.
                If Not bWAuthP Then
                    If String.IsNullOrWhiteSpace(UsrP) Then Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos [Password].")
                    If String.IsNullOrWhiteSpace(PwdP) Then Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos [Password].")
                End If
                'Estuder
                If String.IsNullOrWhiteSpace(ServerS) Then Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos [Estuder].")
                If Not bWAuthS Then
                    If String.IsNullOrWhiteSpace(UsrS) Then Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos [Estuder].")
                    If String.IsNullOrWhiteSpace(PwdS) Then Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos [Estuder].")
                End If
                'Ebook
                If String.IsNullOrWhiteSpace(ServerE) Then Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos [Ebook].")
                If Not bWAuthE Then
                    If String.IsNullOrWhiteSpace(UsrE) Then Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos [Ebook].")
                    If String.IsNullOrWhiteSpace(PwdE) Then Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos [Ebook].")
                End If
            Else
                ' In single-server mode the messages carry no module tag, because one server
                ' serves all three databases.
                If String.IsNullOrWhiteSpace(ServerP) Then Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos.")
                If Not bWAuthP Then
                    If String.IsNullOrWhiteSpace(UsrP) Then Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos.")
                    If String.IsNullOrWhiteSpace(PwdP) Then Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos.")
                End If
            End If

            ' IsNullOrWhiteSpace is tested on the raw text, while the checks below pass the
            ' trimmed name. A name such as " db1 " is therefore accepted and checked as "db1".
            If String.IsNullOrWhiteSpace(Me.PassDatabaseTextEdit.Text) Then Throw New Exception("No ha especificado el nombre de la base de datos para el módulo de passwords.")
            If String.IsNullOrWhiteSpace(Me.EstuderDatabaseTextEdit.Text) Then Throw New Exception("No ha especificado el nombre de la base de datos para el módulo de estuder.")
            If String.IsNullOrWhiteSpace(Me.eBookDatabaseTextEdit.Text) Then Throw New Exception("No ha especificado el nombre de la base de datos para el módulo de ebook.")

            'PASSWORD
            Try
                ' Each module is checked in the order Password, Estuder, eBook. The first failure
                ' stops validation, so later databases are not checked.
                If bWAuthP Then
                    CheckDataBaseWinAuth(Me.CreatePassDatabaseCheckEdit.Checked, ServerP, Me.PassDatabaseTextEdit.Text.Trim)
                Else
                    CheckDataBase(Me.CreatePassDatabaseCheckEdit.Checked, ServerP, UsrP, PwdP, Me.PassDatabaseTextEdit.Text.Trim)
                End If
            Catch ex As Exception
                ' In multiple-server mode the message gets a module tag, so the user knows which
                ' of the three servers failed. In single-server mode the original exception is
                ' passed on unchanged.
                If bMultipleServers Then
                    Throw New Exception(String.Format("Error al verificar base de datos [Password]: {0}", ex.Message))
                Else
                    Throw ex
                End If

            End Try

            'ESTUDER
            Try
                If bWAuthS Then
                    CheckDataBaseWinAuth(Me.CreateEstuderDatabaseCheckEdit.Checked, ServerS, Me.EstuderDatabaseTextEdit.Text.Trim)
                Else
                    CheckDataBase(Me.CreateEstuderDatabaseCheckEdit.Checked, ServerS, UsrS, PwdS, Me.EstuderDatabaseTextEdit.Text.Trim)
                End If
            Catch ex As Exception
                If bMultipleServers Then
                    Throw New Exception(String.Format("Error al verificar base de datos [Estuder]: {0}", ex.Message))
                Else
                    Throw ex
                End If
            End Try

            'Ebook
            Try
                If bWAuthE Then
                    CheckDataBaseWinAuth(Me.CreateeBookDatabaseCheckEdit.Checked, ServerE, Me.eBookDatabaseTextEdit.Text.Trim)
                Else
                    CheckDataBase(Me.CreateeBookDatabaseCheckEdit.Checked, ServerE, UsrE, PwdE, Me.eBookDatabaseTextEdit.Text.Trim)
                End If
            Catch ex As Exception
                If bMultipleServers Then
                    Throw New Exception(String.Format("Error al verificar base de datos [Ebook]: {0}", ex.Message))
                Else
                    Throw ex
                End If
            End Try

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks one database against its "create" flag. When IsNew is set, a successful connection to
    ''' the database means it already exists and is rejected. When IsNew is not set, a connection
    ''' that throws is reported as unreachable.
    ''' </summary>
    Private Shared Sub CheckDataBase(ByVal IsNew As Boolean, ByVal Server As String, ByVal User As String, ByVal Password As String, ByVal DataBase As String)
        ' The server is first reached through the master database. Only if that returns True is
        ' the target database checked at all.
        If PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnection(Server, User, Password, "master") Then
            Dim bResult As Boolean = False
            ' For a new database, a failed connection is the expected result: it is caught and
            ' treated as "does not exist yet".
            If IsNew Then
                Try
                    bResult = PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnection(Server, User, Password, DataBase)
                Catch ex As Exception
                    bResult = False
                End Try
                If bResult Then
                    Throw New Exception(String.Format("La base de datos especificada [{0}] ya existe. Favor de especificar otro nombre de base de datos.", DataBase))
                End If
            Else
                ' For an existing database, any exception from the connection attempt is replaced
                ' by a message naming the database, and the original error text is dropped.
                Try
                    bResult = PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnection(Server, User, Password, DataBase)
                Catch ex As Exception
                    Throw New Exception(String.Format("No fue posible conectarse a la base de datos [{0}]", DataBase))
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same rules as CheckDataBase, but the connection uses the current Windows identity
    ''' instead of a user name and password.
    ''' </summary>
    Private Shared Sub CheckDataBaseWinAuth(ByVal IsNew As Boolean, ByVal Server As String, ByVal DataBase As String)
        If PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnectionWithWindowsAuth(Server, "master") Then
            Dim bResult As Boolean = False
            If IsNew Then
                Try
                    bResult = PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnectionWithWindowsAuth(Server, DataBase)
                Catch ex As Exception
                    bResult = False
                End Try
                If bResult Then
                    Throw New Exception(String.Format("La base de datos especificada [{0}] ya existe. Favor de especificar otro nombre de base de datos.", DataBase))
                End If
            Else
                Try
                    bResult = PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnectionWithWindowsAuth(Server, DataBase)
                Catch ex As Exception
                    Throw New Exception(String.Format("No fue posible conectarse a la base de datos [{0}]", DataBase))
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True or throws. The name and key must be non-blank, and neither may already be used
    ''' by a project of the same license serial key.
    ''' </summary>
    Public Function ValidateProjectNameAndCode() As Boolean
        If Me.ProjectNameTextEdit.Text.Trim = "" Then Throw New Exception("No especificó el nombre del proyecto.")
        If Me.ProjectCodeTextEdit.Text.Trim = "" Then Throw New Exception("No ha especificado la clave del proyecto.")

        Dim Projects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)
        ' The project list comes from the license service on every call, so this needs
        ' LicenseServiceProxy and a LicenseInfo with a serial key.
        Projects = LicenseServiceProxy.GetProjects(LicenseInfo.SerialKey)

        If Not Projects Is Nothing AndAlso Projects.Count > 0 Then
            For Each Project In Projects
                ' The comparison ignores case: a new name "Demo" clashes with an existing "DEMO".
                ' The name is compared against ConfigurationName, and the key is compared
                ' separately against ProjectKey.
                If String.Compare(Project.ConfigurationName, Me.ProjectNameTextEdit.Text.Trim, True) = 0 Then
                    Throw New Exception("El nombre de la configuración especificada ya existe. Favor de especificar otro nombre de proyecto.")
                End If

                If String.Compare(Project.ProjectKey, Me.ProjectCodeTextEdit.Text.Trim, True) = 0 Then
                    Throw New Exception("La clave de proyecto especificada ya existe. Favor de indicar otra clave de proyecto.")
                End If
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Depends on the ProjectBAL instance created in the Load handler.
    ''' </summary>
    Public Function ValidateExistingProject(ByVal ProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) As Boolean
        Return ProjectBAL.VerifyConnectionToProjectDatabases(ProjectInfo)
    End Function

    ''' <summary>
    ''' Copies the editor values into ProjectInfo and returns that same object. If ProjectInfo was
    ''' already assigned, that object is updated in place rather than replaced.
    ''' </summary>
    Public Function GetProjectConfigurationObject() As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
        Try
            If Me.ProjectInfo Is Nothing Then Me.ProjectInfo = New CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
            ' A license Id of zero or less is treated as "no license configuration" and raises an
            ' error. The Catch below prefixes the message with the method name, writes it to the
            ' console and throws again.
            If Me.LicenseInfo.Id > 0 Then
                With Me.ProjectInfo
                    .ClientId = Me.LicenseInfo.ClientId
                    .ConfigurationName = Me.ProjectNameTextEdit.Text.Trim
                    .CreationDate = Now
                    'Password
                    .PasswordServer = Me.ServerPTextEdit.Text.Trim
                    .PasswordUser = Me.UserNamePTextEdit.Text.Trim
                    .PasswordPassword = Me.PasswordPTextEdit.Text.Trim
                    'Estuder y eBook
                    .EstuderServer = .PasswordServer
                    .EstuderUser = .PasswordUser
                    .EstuderPassword = .PasswordPassword

                    .EbookServer = .PasswordServer
                    .EbookUser = .PasswordUser
                    .EbookPassword = .PasswordPassword

                    ' Under Windows authentication the user and password editors were cleared by
                    ' the checkbox handler, so empty credentials are stored. BindControls later
                    ' reads an empty user name back as Windows authentication.
                    If Me.GetServerType = eServerType.SERVIDOR_PROPIO_MULTIPLE Then
                        .EstuderServer = Me.ServerSTextEdit.Text.Trim
                        .EstuderUser = Me.UserNameSTextEdit.Text.Trim
                        .EstuderPassword = Me.PasswordSTextEdit.Text.Trim

                        .EbookServer = Me.ServerETextEdit.Text.Trim
                        .EbookUser = Me.UserNameETextEdit.Text.Trim
                        .EbookPassword = Me.PasswordETextEdit.Text.Trim
                    End If

                    .PasswordDatabase = Me.PassDatabaseTextEdit.Text.Trim
                    .EstuderDatabase = Me.EstuderDatabaseTextEdit.Text.Trim
                    .EbookDatabase = Me.eBookDatabaseTextEdit.Text.Trim
                    .Exe_Version = "5.2.3.0"
                    .IdSerial = Me.LicenseInfo.Id
                    .LicenseObjectId = Me.LicenseInfo.LicenseKey
                    .LicenseSerial = Me.LicenseInfo.SerialKey
                    .ProjectKey = Me.ProjectCodeTextEdit.Text.Trim
                End With
            Else
                Throw New Exception("No fue posible encontrar la configuración de la licencia.")
            End If
            Return Me.ProjectInfo
        Catch ex As Exception
            Dim sMessage As String = String.Format("CreateProjectXtraUserControl.GetProjectConfigurationObjet: {0}", ex.Message)
            Console.WriteLine(sMessage)
            Throw New Exception(sMessage)
        End Try

    End Function

    ''' <summary>
    ''' Copies ProjectInfo into the editors. Returns False if there is no ProjectInfo, or if an
    ''' error was shown in a message box; returns True after a full bind.
    ''' </summary>
    Public Function BindControls() As Boolean
        Dim bResult As Boolean = False
        Try
            If Not Me.ProjectInfo Is Nothing Then
                Me.ProjectNameTextEdit.Text = Me.ProjectInfo.ConfigurationName
                Me.ProjectCodeTextEdit.Text = Me.ProjectInfo.ProjectKey
                Me.ServerPTextEdit.Text = Me.ProjectInfo.PasswordServer
                Me.UserNamePTextEdit.Text = Me.ProjectInfo.PasswordUser
                Me.PasswordPTextEdit.Text = Me.ProjectInfo.PasswordPassword
                Me.PassDatabaseTextEdit.Text = Me.ProjectInfo.PasswordDatabase

                Me.ServerSTextEdit.Text = Me.ProjectInfo.EstuderServer
                Me.UserNameSTextEdit.Text = Me.ProjectInfo.EstuderUser
                Me.PasswordSTextEdit.Text = Me.ProjectInfo.EstuderPassword
                Me.EstuderDatabaseTextEdit.Text = Me.ProjectInfo.EstuderDatabase

                Me.ServerETextEdit.Text = Me.ProjectInfo.EbookServer
                Me.UserNameETextEdit.Text = Me.ProjectInfo.EbookUser
                Me.PasswordETextEdit.Text = Me.ProjectInfo.EbookPassword
                Me.eBookDatabaseTextEdit.Text = Me.ProjectInfo.EbookDatabase

                'Windows Authentication
                If String.IsNullOrWhiteSpace(Me.UserNamePTextEdit.Text) Then Me.WindowsAuthPCheckEdit.Checked = True
                ' A blank user name for any module is interpreted as Windows authentication and
                ' checks that module's box. Checking the Password box fires its CheckedChanged
                ' handler, which disables the Password user and password fields. Boxes are only
                ' ever checked here, never cleared.
                If String.IsNullOrWhiteSpace(Me.UserNameSTextEdit.Text) Then Me.WindowsAuthSCheckEdit.Checked = True
                If String.IsNullOrWhiteSpace(Me.UserNameETextEdit.Text) Then Me.WindowsAuthECheckEdit.Checked = True

                bResult = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Sets one read-only flag on every input. Read-only editors still show their values, unlike
    ''' disabled ones.
    ''' </summary>
    Private Sub SetAsReadOnly(ByVal Value As Boolean)
        Try
            Me.ServerRadioGroup.Properties.ReadOnly = Value
            Me.ProjectNameTextEdit.Properties.ReadOnly = Value
            Me.ProjectCodeTextEdit.Properties.ReadOnly = Value
            'Ebook
            Me.ServerETextEdit.Properties.ReadOnly = Value
            Me.UserNameETextEdit.Properties.ReadOnly = Value
            Me.PasswordETextEdit.Properties.ReadOnly = Value
            Me.eBookDatabaseTextEdit.Properties.ReadOnly = Value

            'Password
            Me.ServerPTextEdit.Properties.ReadOnly = Value
            Me.UserNamePTextEdit.Properties.ReadOnly = Value
            Me.PasswordPTextEdit.Properties.ReadOnly = Value
            Me.PassDatabaseTextEdit.Properties.ReadOnly = Value
            'Estuder
            Me.ServerSTextEdit.Properties.ReadOnly = Value
            Me.UserNameSTextEdit.Properties.ReadOnly = Value
            Me.PasswordSTextEdit.Properties.ReadOnly = Value
            Me.EstuderDatabaseTextEdit.Properties.ReadOnly = Value

            'Checkedits
            Me.CreateeBookDatabaseCheckEdit.Properties.ReadOnly = Value
            Me.CreatePassDatabaseCheckEdit.Properties.ReadOnly = Value
            Me.CreateEstuderDatabaseCheckEdit.Properties.ReadOnly = Value

            Me.WindowsAuthPCheckEdit.Properties.ReadOnly = Value
            Me.WindowsAuthSCheckEdit.Properties.ReadOnly = Value
            Me.WindowsAuthECheckEdit.Properties.ReadOnly = Value

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the form, builds ProjectInfo, runs the business-layer creation behind a progress
    ''' form, then registers satellite data if the server is the hosted one. The result is always
    ''' True; every failure surfaces as an exception.
    ''' </summary>
    Public Function CreateProject() As Boolean
        Dim ProjectBAl As New CHK_NET.BusinessLayer.CLS_Project
        If Me.ValidateActualConfiguration Then
            ProjectInfo = Me.GetProjectConfigurationObject

            ' The progress form is built on the creation object's ProgressTable, so the business
            ' layer can report steps while CreateProject runs.
            Using oFrm As New LORVAVEX.MINETRA.WinForms.xFrmProgress(ProjectBAl.ProgressTable)
                oFrm.ProgressBarControl1.Properties.Maximum = 100
                oFrm.Show(FindForm)
                ' DoEvents lets the progress form paint before the long synchronous call blocks
                ' the UI thread.
                System.Windows.Forms.Application.DoEvents()

                ' The per-module Windows-authentication flags follow the same rule as validation.
                ' Estuder and eBook use their own boxes only in multiple-server mode; otherwise
                ' they take the Password value.
                Dim bWAuthP As Boolean = Me.WindowsAuthPCheckEdit.Checked
                Dim bWAuthS = bWAuthP

                Dim bWAuthE = bWAuthP

                Dim bMultipleServers = Me.GetServerType = eServerType.SERVIDOR_PROPIO_MULTIPLE
                If bMultipleServers Then
                    bWAuthS = Me.WindowsAuthSCheckEdit.Checked
                    bWAuthE = Me.WindowsAuthECheckEdit.Checked
                End If
                ' The three "create" checkboxes tell the business layer, module by module, whether
                ' to create a database or use an existing one. This matches what
                ' ValidateActualConfiguration checked.
                ProjectBAl.CreateProject(Me.LicenseInfo, Me.ProjectInfo, Me.CreatePassDatabaseCheckEdit.Checked, Me.CreateEstuderDatabaseCheckEdit.Checked, Me.CreateeBookDatabaseCheckEdit.Checked, LicenseServiceProxy, bWAuthP, bWAuthS, bWAuthE)

                oFrm.Close()
            End Using


            ' Satellite registration happens only when the Password server matches, ignoring case,
            ' one of two fixed host values, the same test used in AskZalrevikSerialKey. It is
            ' recorded both through the license service, keyed by the project Id, and locally
            ' through CLS_SatelliteBAL. The serial key is added only if one was captured.
            If String.Compare(ServerPTextEdit.Text.Trim, "www.dbhosting.example", True) = 0 OrElse String.Compare(ServerPTextEdit.Text.Trim, "203.0.113.36", True) = 0 Then
                LicenseServiceProxy.RegisterSatellite(ProjectInfo.Id, "Zalrevik")
                If Not String.IsNullOrEmpty(ZalrevikSerialKey) Then
                    LicenseServiceProxy.RegisterSatelliteSerialKey(ProjectInfo.Id, "Zalrevik", ZalrevikSerialKey)
                End If

                Dim SatelliteBAL As New LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_SatelliteBAL
                SatelliteBAL.RegisterSatellite("Zalrevik", "")
                If Not String.IsNullOrEmpty(ZalrevikSerialKey) Then
                    SatelliteBAL.RegisterSatelliteSerialKey("Zalrevik", ZalrevikSerialKey)
                End If
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Clears any earlier key first, so a key from a previous choice never carries over. Then it
    ''' prompts only when the server field holds one of the two fixed host values.
    ''' </summary>
    Private Sub AskZalrevikSerialKey()
        ZalrevikSerialKey = ""
        If String.Compare(ServerPTextEdit.Text.Trim, "www.dbhosting.example", True) = 0 OrElse String.Compare(ServerPTextEdit.Text.Trim, "203.0.113.36", True) = 0 Then
            Using oFrm As New WinForms.Chk_Net.Forms.xCNC250010 With {.LicenseServiceProxy = LicenseServiceProxy}
                ' The key is kept only when the dialog closes with OK and its validation control
                ' reports the key as valid. Cancelling, or entering an invalid key, leaves
                ' ZalrevikSerialKey empty.
                If oFrm.ShowDialog(FindForm) = System.Windows.Forms.DialogResult.OK Then
                    If oFrm.ValidateSatelliteSerialKeyXtraUserControl1.IsValid Then
                        ZalrevikSerialKey = oFrm.SerialKey
                    End If
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Validates the form, builds ProjectInfo, then asks the business layer to copy
    ''' SourceProjectInfo into it. Returns the business-layer result, or 0 when validation returns
    ''' False without throwing.
    ''' </summary>
    Public Function CopyProject(ByVal SourceProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) As Integer
        Dim res As Integer
        Dim ProjectBAl As New CHK_NET.BusinessLayer.CLS_Project
        If Me.ValidateActualConfiguration Then
            ProjectInfo = Me.GetProjectConfigurationObject
            Using oFrm As New LORVAVEX.MINETRA.WinForms.xFrmProgress(ProjectBAl.ProgressTable)
                ' The progress bar maximum is 15 here, compared with 100 in CreateProject. The
                ' form is also shown without an owner.
                oFrm.ProgressBarControl1.Properties.Maximum = 15
                oFrm.Show()
                System.Windows.Forms.Application.DoEvents()

                ' All three boxes are read first, then the Estuder and eBook values are replaced
                ' by the Password value outside multiple-server mode. This gives the same flags as
                ' CreateProject.
                Dim bWAuthP As Boolean = Me.WindowsAuthPCheckEdit.Checked, bWAuthS As Boolean = Me.WindowsAuthSCheckEdit.Checked, bWAuthE As Boolean = Me.WindowsAuthECheckEdit.Checked

                If Me.GetServerType <> eServerType.SERVIDOR_PROPIO_MULTIPLE Then
                    bWAuthS = bWAuthP
                    bWAuthE = bWAuthP
                End If

                res = ProjectBAl.CopyProject(Me.LicenseInfo, SourceProjectInfo, Me.ProjectInfo, LicenseServiceProxy, bWAuthP, bWAuthS, bWAuthE)
                oFrm.Close()
            End Using
        End If
        Return res
    End Function

#Region "SQLExpress"
    ''' <summary>
    ''' Looks for a local SQL Server instance through SMO. If one is found, it tells the user and
    ''' returns that instance's name. Otherwise it offers to download and install SQL Server Express
    ''' and returns Nothing.
    ''' </summary>
    Public Function DownLoadSqlExpress() As String
        Try
            SplashScreenManager1.ShowWaitForm()
            SplashScreenManager1.SetWaitFormCaption("Buscando instancias instaladas")
            SetProgresDescription("Buscando Informacion de SQL")
            ' Passing True limits the enumeration to local servers. An empty table means none were
            ' found.
            Dim dtSQl As System.Data.DataTable = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers(True)
            If Not dtSQl Is Nothing AndAlso dtSQl.Rows.Count <> 0 Then
                ' Only the first row is used, taking its first column, even when several instances
                ' are listed.
                Dim sSQlInstance As String = dtSQl.Rows(0).Item(0).ToString()
                MessageBox.Show(String.Format("Detectamos que tiene la siguiente instacnia de sql: {0}", sSQlInstance), "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                SplashScreenManager1.CloseWaitForm()
                Return sSQlInstance
            Else
                ' DownloadSql runs while the wait form is still open, so its caption and
                ' description calls can update it.
                DownloadSql()
            End If
            SplashScreenManager1.CloseWaitForm()
            Return Nothing
        Catch ex As Exception
            Dim sError As String = ex.Message
            Console.WriteLine(String.Format("Error en DownLoadSqlExpress:{0}{1}", vbNewLine, sError))
            Throw New Exception(sError)
        End Try
    End Function
    ''' <summary>
    ''' Picks the installer URL and file name from the operating system's bitness. They are returned
    ''' in a Hashtable under the keys "DownloadSQlDirection" and "SqlName", which DownloadSql reads
    ''' by the same strings.
    ''' </summary>
    Private Function GetDownloadURl() As Hashtable
        Try
            Dim ResulstTable As New Hashtable
            SetProgresDescription("Comprobando la aquitectura del procesador...")
            Dim downloadSQLDIR As String
            Dim SqlName As String

            ' This tests whether the operating system is 64-bit, not the current process. A 32-bit
            ' process on a 64-bit Windows still gets the x64 installer.
            If Environment.Is64BitOperatingSystem Then
                downloadSQLDIR = "https://downloads.vendor.example/Downloads/SQLEXPR_x64_ENU.exe"
                SqlName = "SQLEXPR_x64_ENU.exe"
            Else

                downloadSQLDIR = "https://downloads.vendor.example/Downloads/SQLEXPR_x86_ENU.exe"
                SqlName = "SQLEXPR_x86_ENU.exe"
            End If
            ResulstTable.Add("DownloadSQlDirection", String.Format("{0}", downloadSQLDIR))
            ResulstTable.Add("SqlName", String.Format("{0}", SqlName))
            Return ResulstTable
        Catch ex As Exception
            Throw New Exception(String.Format("Error en GetDownloadURl: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Runs the installer from the application's startup folder with the arguments from
    ''' GetArguments. It blocks until the process exits, so the UI stays frozen for the whole
    ''' installation.
    ''' </summary>
    Private Sub InstalSql(ByVal SQlName As String)
        Try
            SetProgresDescription("Instalando SQL....")
            Dim SetupProc As New Process, oInfo As New ProcessStartInfo, sAppDIR As String, sArguments As String
            sAppDIR = String.Format("{0}\{1}", Application.StartupPath, SQlName)
            sArguments = GetArguments(SQlName)
            oInfo.FileName = sAppDIR
            oInfo.Arguments = sArguments
            ' With UseShellExecute off, the process starts directly from the full path in
            ' FileName.
            oInfo.UseShellExecute = False
            SetupProc.StartInfo = oInfo
            SetupProc.Start()
            SetupProc.WaitForExit()
        Catch ex As Exception
            Throw New Exception(String.Format("Error en InstalSql: {0}", ex.Message))
        End Try

    End Sub
    ''' <summary>
    ''' Builds a quiet installation of the database engine only, in mixed authentication mode with
    ''' an sa password, under the instance name SQLExpress. That matches the .\SQLEXPRESS server and
    ''' sa user that GetSQLExpressConnectionInfo fills in. The string begins with the installer file
    ''' name.
    ''' </summary>
    Private Function GetArguments(ByVal SQlName As String) As String
        Dim sArgument As String
        sArgument = String.Format("{0} /QS /ACTION=Install /FEATURES=SQLEngine /SECURITYMODE=SQL /SAPWD=""SA_PASSWORD_PLACEHOLDER"" /INSTANCENAME=SQLExpress /SQLSVCACCOUNT=""NT AUTHORITY\SYSTEM"" ", SQlName)
        sArgument &= "/SQLSYSADMINACCOUNTS=""BUILTIN\ADMINISTRATORS"" /AGTSVCACCOUNT=""NT AUTHORITY\Network Service"" /IACCEPTSQLSERVERLICENSETERMS "
        Return sArgument
    End Function
    ''' <summary>
    ''' This updates the wait form's description. It needs SplashScreenManager1 to have a wait form
    ''' open, which DownLoadSqlExpress ensures before calling the chain that uses it.
    ''' </summary>
    Private Sub SetProgresDescription(ByVal Message As String)
        SplashScreenManager1.SetWaitFormDescription(Message)
    End Sub
    ''' <summary>
    ''' Asks the user before doing anything. It reuses an installer already present in the startup
    ''' folder and downloads it only when missing. ActionComplited is raised only on the Yes path.
    ''' </summary>
    Private Sub DownloadSql()
        SplashScreenManager1.SetWaitFormDescription("Obteniendo URL de descarga")
        Dim sDownloadSQLDIr As String = ""
        Dim sSqlName As String = ""
        ' Both values must be non-empty to continue. GetDownloadURl always sets both, so in
        ' practice the check guards against key mismatches in the Hashtable.
        Dim oResultTAble As Hashtable = GetDownloadURl()
        sDownloadSQLDIr = CStr(oResultTAble.Item("DownloadSQlDirection"))
        sSqlName = CStr(oResultTAble.Item("SqlName"))

        If Not String.IsNullOrEmpty(sSqlName) AndAlso Not String.IsNullOrEmpty(sDownloadSQLDIr) Then
            If System.Windows.Forms.MessageBox.Show("El asistente de configuracion de base de datos ha detectado que no cuenta con Sql, desea que lo descargemos e instalemos por usted? ", "Informacion", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                If IO.File.Exists(String.Format("{0}\{1}", Application.StartupPath, sSqlName)) Then
                    SplashScreenManager1.SetWaitFormCaption("Instalamos sql...")
                    InstalSql(sSqlName)
                Else
                    ' DownloadFile is synchronous, so the UI thread waits for the whole download
                    ' before the installation starts.
                    Dim oWebClient As New System.Net.WebClient
                    SplashScreenManager1.SetWaitFormCaption("Descargando sql...")
                    SetProgresDescription(String.Format("Descargando sql {0}", sSqlName))
                    oWebClient.DownloadFile(sDownloadSQLDIr, sSqlName)
                    InstalSql(sSqlName)
                End If
                ' Listeners are told that the install flow finished only after the installer
                ' process has exited.
                RaiseEvent ActionComplited(Me, New EventArgs)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Converts the radio group index into the enum. Index 0, no selection (-1) and any index above
    ''' 3 all fall back to SERVIDOR_PROPIO.
    ''' </summary>
    Private Function GetServerType() As eServerType
        Select Case Me.ServerRadioGroup.SelectedIndex
            Case eServerType.SERVIDOR_PROPIO_MULTIPLE
                Return eServerType.SERVIDOR_PROPIO_MULTIPLE
            Case eServerType.SERVIFOR_MINETRA
                Return eServerType.SERVIFOR_MINETRA
            Case eServerType.SERVIDOR_ZALREVIK
                Return eServerType.SERVIDOR_ZALREVIK
            Case Else
                Return eServerType.SERVIDOR_PROPIO
        End Select
    End Function

    ''' <summary>
    ''' Windows authentication for the Password module disables and clears its user and password
    ''' fields, so GetProjectConfigurationObject stores them empty.
    ''' </summary>
    Private Sub WindowsAuthPCheckEdit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WindowsAuthPCheckEdit.CheckedChanged
        If Me.WindowsAuthPCheckEdit.Checked Then
            Me.UserNamePTextEdit.Enabled = False
            Me.PasswordPTextEdit.Enabled = False
            Me.UserNamePTextEdit.Text = ""
            Me.PasswordPTextEdit.Text = ""
        Else
            Me.UserNamePTextEdit.Enabled = True
            Me.PasswordPTextEdit.Enabled = True
        End If
    End Sub

End Class
End Namespace
