Imports System.Net
Imports System.IO
Imports DevExpress.XtraSplashScreen

Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace Controls
''' <summary>
''' User control that collects a project's name, key, three database names and the server connection
''' data for each one. It validates that input against the license service and SQL Server, then
''' creates or copies the project through the Corporate business layer. ProjectInfo, LicenseInfo and
''' LicenseServiceProxy are set by the host. The radio group's index selects one of four server
''' modes, and that mode decides which connection fields are shown, used and checked.
''' </summary>
Public Class CreateProjectXtraUserControl
    Private bEnableEvents As Boolean = True
    Dim LicenseBAL As CLS_License
    Dim ProjectBAL As CLS_Project
    ''' <summary>
    ''' Holds the satellite serial key captured by AskZalrevikSerialKey. An empty value means no key
    ''' was entered, and CreateProject then registers the satellite without a key.
    ''' </summary>
    Dim ZalrevikSerialKey As String = ""

    ''' <summary>
    ''' Raised by DownloadSql once the user has agreed to install and the installer process has
    ''' exited.
    ''' </summary>
    Public Event ActionComplited(ByVal Sender As Object, ByVal e As EventArgs)

#Region " Properties "

    ''' <summary>
    ''' The getter reflects only the Pass database checkbox. The setter enables or disables all
    ''' three "create database" checkboxes together.
    ''' </summary>
    Public Property AllowSelectDatabaseCreation As Boolean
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
    ''' Like AllowSelectDatabaseCreation, reading returns only the Pass checkbox state, while
    ''' writing sets all three. Those three states later decide, for each database, whether
    ''' validation requires it to be absent (new) or reachable (existing).
    ''' </summary>
    Public Property CreateDatabases As Boolean
        Get
            Return CreatePassDatabaseCheckEdit.Checked
        End Get
        Set(ByVal value As Boolean)
            CreatePassDatabaseCheckEdit.Checked = value
            CreateEstuderDatabaseCheckEdit.Checked = value
            CreateeBookDatabaseCheckEdit.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before validation or creation. ValidateProjectNameAndCode reads SerialKey,
    ''' GetProjectConfigurationObject requires Id &gt; 0, and the Load handler binds controls only
    ''' when SerialKey is present.
    ''' </summary>
    Public Property LicenseInfo As CLS_LicenseInfo
        Get
            Return m_LicenseInfo
        End Get
        Set(ByVal value As CLS_LicenseInfo)
            m_LicenseInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the host for editing or binding. GetProjectConfigurationObject reuses the
    ''' instance if one is set, and otherwise creates a new one, so the host keeps seeing the same
    ''' object after creation.
    ''' </summary>
    Public Property ProjectInfo As CLS_ProjectInfo
        Get
            Return m_ProjectInfo
        End Get
        Set(ByVal value As CLS_ProjectInfo)
            m_ProjectInfo = value
        End Set
    End Property


    ''' <summary>
    ''' Reading reports only the project name editor's state. Writing goes through SetAsReadOnly,
    ''' which applies the flag to the radio group, every text editor and every checkbox.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return ProjectNameTextEdit.Properties.ReadOnly
        End Get
        Set(ByVal value As Boolean)

            SetAsReadOnly(value)

        End Set
    End Property

    ''' <summary>
    ''' Proxy to the license service. It is used for duplicate-name checks, default server data,
    ''' satellite registration, and it is passed into the business layer's CreateProject and
    ''' CopyProject.
    ''' </summary>
    Public Property LicenseServiceProxy() As CLS_LicenseServiceProxy
        Get
            Return m_LicenseServiceProxy
        End Get
        Set(ByVal value As CLS_LicenseServiceProxy)
            m_LicenseServiceProxy = value
        End Set
    End Property

    ''' <summary>
    ''' Switches the project info group between always shown and never shown through
    ''' LayoutVisibility. The getter reads Visible instead of Visibility.
    ''' </summary>
    Public Property ShowProjectInfo As Boolean
        Get
            Return ProjectInfoLayoutControlGroup.Visible
        End Get
        Set(ByVal value As Boolean)

            If value Then
                ProjectInfoLayoutControlGroup.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                ProjectInfoLayoutControlGroup.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

        End Set
    End Property

#End Region


    ''' <summary>
    ''' The business objects are created here, so ValidateExistingProject depends on Load having run
    ''' first.
    ''' </summary>
    Private Sub CreateProjectXtraUserControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LicenseBAL = New CLS_License
        ProjectBAL = New CLS_Project
        ' Binding runs only when a license with a serial key is present. BindControls itself then
        ' needs ProjectInfo to be set.
        If Not IsNothing(LicenseInfo) Then
            If Not String.IsNullOrEmpty(LicenseInfo.SerialKey) Then
                BindControls()
            End If
        End If

        ' This runs after BindControls, so the nine server, user and password fields loaded from
        ' ProjectInfo are replaced by the local SQL Express defaults. The project name, key and
        ' database names stay as bound.
        GetSQLExpressConnectionInfo()

        ' When the project name editor is hidden (for example with ShowProjectInfo off), focus
        ' goes to the primary password field instead.
        If ProjectNameTextEdit.Visible Then
            ProjectNameTextEdit.Focus()
        Else
            PasswordPTextEdit.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Every change of server mode first rebuilds the layout for that mode, then refills the
    ''' connection fields. The exception is the Minetra mode, which keeps the current values unless
    ''' the user confirms.
    ''' </summary>
    Private Sub ServerRadioGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ServerRadioGroup.SelectedIndexChanged

        Dim ServerType As eServerType = GetServerType()

        ShowConnectionControls(ServerType)

        Select Case ServerType

            ' Multiple-server mode starts from the local SQL Express defaults copied into all
            ' three field groups, so the user only edits what differs.
            Case eServerType.SERVIDOR_PROPIO_MULTIPLE

                ClearServerInfo()
                GetSQLExpressConnectionInfo()

            ' The fields are not cleared here. Declining the prompt leaves whatever values were
            ' already present. Accepting fills only the primary group, which is enough because the
            ' non-multiple modes copy the primary values to the other two databases during
            ' validation and configuration.
            Case eServerType.SERVIFOR_MINETRA

                If MessageBox.Show(String.Format("Se le proporcionarán los datos del servidor para base de datos demo de minetra. IMPORTANTE: Solo utilice estos datos para instalar proyectos demos, se recomienda que proyectos importantes se hospeden en servidores con este servicio como Zalrevik. {0}{0}¿Confirma que desea utilizar los datos de conexión al servidor Minetra?", vbNewLine), "Pregunta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    GetNewProjectDefaultDatabase()
                End If

            ' The order matters. GetZalrevikConnectionInfo fills ServerPTextEdit, and
            ' AskZalrevikSerialKey compares that same field against its two fixed host values
            ' before it asks for a key.
            Case eServerType.SERVIDOR_ZALREVIK

                ClearServerInfo()

                GetZalrevikConnectionInfo()

                AskZalrevikSerialKey()

            ' Covers SERVIDOR_PROPIO and any unmapped index, restoring the local SQL Express
            ' defaults.
            Case Else

                ClearServerInfo()

                GetSQLExpressConnectionInfo()


        End Select

    End Sub


    ''' <summary>
    ''' Builds three database names from the first four serial characters plus four random digits
    ''' shared by all three. For example, serial "ABCD1234" with digits 0427 gives dbPABCD0427,
    ''' dbSABCD0427 and dbEABCD0427.
    ''' </summary>
    Sub SuggestDatabaseNames(ByVal LicenseSerialKey As String)

        Dim ArrayCharCod(-1) As Char
        Dim LetterValue As Integer

        Try

            Dim ic As Integer
            Dim DateStr As String

            DateStr = ""

            ' Assigning the String to a Char array gives the character-by-character view used by
            ' the summing loop below.
            ArrayCharCod = LicenseSerialKey

            'Iterate into serial key


            For ic = 0 To LicenseSerialKey.Length - 1

                'Sumatory all value ascci caractes for generate one key with secuence
                LetterValue += Asc(ArrayCharCod(ic))

            Next


            'Instance of random class, this class generate one pseudorandom
            Dim RandomValue As New Random(Now.Millisecond)

            'Generate random number
            For ic = 1 To 4

                ' Each pass appends one digit from 0 to 9. The generator is seeded with the
                ' current millisecond (0 to 999), so only 1000 distinct digit sequences can come
                ' out.
                DateStr &= RandomValue.Next(0, 10)

            Next

            ArrayCharCod = LicenseSerialKey.ToCharArray(0, 4)

            ' A serial key shorter than four characters makes Substring throw here. The Catch
            ' below shows the message, and the three name fields keep their previous text.
            Dim ShortSerialKey As String = LicenseSerialKey.Substring(0, 4)

            PassDatabaseTextEdit.Text = String.Format("dbP{0}{1}", ShortSerialKey, DateStr)
            EstuderDatabaseTextEdit.Text = String.Format("dbS{0}{1}", ShortSerialKey, DateStr)
            eBookDatabaseTextEdit.Text = String.Format("dbE{0}{1}", ShortSerialKey, DateStr)


        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so callers cannot tell whether the
            ' names were filled.
            MessageBox.Show(String.Format("SuggestDatabaseNames: {0}", ex.Message))
        End Try


    End Sub

#Region " Controls Functions "

    ''' <summary>
    ''' Asks the license service for the shared Minetra server data and copies server, user and
    ''' password into the primary fields only. It returns True even when the service returns
    ''' Nothing, and False only when the call throws. The caller in this file ignores the result.
    ''' </summary>
    Public Function GetNewProjectDefaultDatabase() As Boolean

        Try
            Dim ConnectionInfo As CLS_DatabaseConnectionInfo


            ConnectionInfo = LicenseServiceProxy.GetMinetraConnectionInfo

            If Not IsNothing(ConnectionInfo) Then
                ServerPTextEdit.Text = ConnectionInfo.Server
                UserNamePTextEdit.Text = ConnectionInfo.UserName
                PasswordPTextEdit.Text = ConnectionInfo.Password
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the connection data from the web service client and decrypts each value with
    ''' CLS_Encryption before putting it into the primary fields. The Using block disposes the
    ''' client. Failures are not caught here, so they reach the radio group handler.
    ''' </summary>
    Public Function GetZalrevikConnectionInfo() As Boolean

        Using WS As New LORVAVEX.MINETRA.WinForms.Chk_Net.ZalrevikService.ServiceClient
            Dim ConnectionInfo As LORVAVEX.MINETRA.WinForms.Chk_Net.ZalrevikService.ConnectionInfo

            ConnectionInfo = WS.GetZalrevikConnectionInfo

            ServerPTextEdit.Text = CLS_Encryption.Decrypt(ConnectionInfo.Server)
            UserNamePTextEdit.Text = CLS_Encryption.Decrypt(ConnectionInfo.Login)
            PasswordPTextEdit.Text = CLS_Encryption.Decrypt(ConnectionInfo.Password)

        End Using

        Return True

    End Function

    ''' <summary>
    ''' Puts a local SQL Express instance with the sa login into the primary fields. The server name
    ''' matches the SQLExpress instance that GetArguments installs.
    ''' </summary>
    Function GetSQLExpressConnectionInfo() As Boolean

        ServerPTextEdit.Text = ".\SQLEXPRESS"
        UserNamePTextEdit.Text = "sa"
        PasswordPTextEdit.Text = "YOUR_SA_PASSWORD"

        ' The same values are copied into the Estuder (S) and eBook (E) groups, so multiple-server
        ' mode starts from identical settings.
        ServerSTextEdit.Text = ServerPTextEdit.Text
        UserNameSTextEdit.Text = UserNamePTextEdit.Text
        PasswordSTextEdit.Text = PasswordPTextEdit.Text

        ServerETextEdit.Text = ServerPTextEdit.Text
        UserNameETextEdit.Text = UserNamePTextEdit.Text
        PasswordETextEdit.Text = PasswordPTextEdit.Text

        Return True

    End Function

    ''' <summary>
    ''' Hides and shows only the primary group's items. The Estuder and eBook groups are handled
    ''' only by the ShowConnectionControls overload that takes a server type.
    ''' </summary>
    Public Function HideConnectionControls() As Boolean

        ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Return True

    End Function

    Public Function ShowConnectionControls() As Boolean

        ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Return True

    End Function

    ''' <summary>
    ''' Resets every connection layout item to a known state (padding 2 on all sides, plain labels,
    ''' all hidden), then reveals only what the chosen mode needs. Because everything is reset
    ''' first, switching modes in any order never leaves items from an earlier mode visible.
    ''' </summary>
    Public Sub ShowConnectionControls(ByVal ServerType As eServerType)

        ' BeginUpdate and EndUpdate batch the many visibility and padding changes into one layout
        ' pass instead of re-laying out after each assignment.
        PrincipalLayoutControl.BeginUpdate()

        ServerLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        UserNameLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        PasswordLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)

        ServerLayoutControlItem.Text = "Servidor:"
        UserNameLayoutControlItem.Text = "Usuario:"
        PasswordLayoutControlItem.Text = "Contraseña:"

        ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ServerLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        UserNameLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        PasswordLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        EmptySpaceItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ServerLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        UserNameLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        PasswordLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        EmptySpaceItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        LayoutControlItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        SimpleSeparator1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        SimpleSeparator2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ' Minetra and Zalrevik modes fall through with nothing revealed. Their connection fields
        ' stay filled but hidden from the user.
        Select Case ServerType

            ' Multiple mode shows all three groups with their separators. The primary labels get
            ' the "[Password]" suffix so the user can tell the groups apart.
            Case eServerType.SERVIDOR_PROPIO_MULTIPLE

                ServerLayoutControlItem.Text = "Servidor [Password]:"
                UserNameLayoutControlItem.Text = "Usuario [Password]:"
                PasswordLayoutControlItem.Text = "Contraseña [Password]:"

                ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                ServerLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                UserNameLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                PasswordLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                EmptySpaceItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                ServerLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                UserNameLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                PasswordLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                EmptySpaceItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                LayoutControlItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                SimpleSeparator1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                SimpleSeparator2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always


            Case eServerType.SERVIFOR_MINETRA


            Case eServerType.SERVIDOR_ZALREVIK


            ' Single-server mode shows only the primary group. The last padding value goes from 2
            ' to 4 to leave extra room around those three items.
            Case Else

                ServerLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
                UserNameLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
                PasswordLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)

                ServerLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                UserNameLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                PasswordLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always


        End Select

        PrincipalLayoutControl.EndUpdate()

    End Sub


    ''' <summary>
    ''' Empties the nine connection fields. Database names, the project name and the Windows
    ''' authentication checkboxes are left as they are.
    ''' </summary>
    Public Function ClearServerInfo() As Boolean

        ServerPTextEdit.Text = String.Empty
        UserNamePTextEdit.Text = String.Empty
        PasswordPTextEdit.Text = String.Empty

        ServerSTextEdit.Text = String.Empty
        UserNameSTextEdit.Text = String.Empty
        PasswordSTextEdit.Text = String.Empty

        ServerETextEdit.Text = String.Empty
        UserNameETextEdit.Text = String.Empty
        PasswordETextEdit.Text = String.Empty

        Return True

    End Function

#End Region

#Region " Project Functions  "

#Region " Validation "

    ''' <summary>
    ''' Valida que la informacion especificada sea la correcta para generar una base de datos, tambien valida que no existan ya bases de datos en el servidor
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function ValidateActualConfiguration() As Boolean

        ' Checks run in a fixed order: project name and key against the license service, license
        ' presence, connection fields, the three database names, and finally a live check against
        ' each server. The first failure throws an exception carrying a Spanish message, and the
        ' caller is expected to show it.
        If ValidateProjectNameAndCode() Then

            ' ValidateProjectNameAndCode has already read LicenseInfo.SerialKey, so these two
            ' checks take effect only after that call returns.
            If IsNothing(LicenseInfo) Then
                Throw New Exception("No especifico la informacion de licenciamiento.")
            End If

            If String.IsNullOrEmpty(LicenseInfo.SerialKey) Then
                Throw New Exception("No ha especificado la licencia.")
            End If

            Dim PServer As String = ServerPTextEdit.Text.Trim()
            Dim PUser As String = UserNamePTextEdit.Text.Trim()
            Dim PPassword As String = PasswordPTextEdit.Text.Trim()
            Dim PwinAuth As Boolean = WindowsAuthPCheckEdit.Checked

            ' In every mode except multiple, the Estuder and eBook databases reuse the primary
            ' server, user, password and authentication choice. All three live checks below then
            ' go to the same server.
            Dim SServer As String = PServer
            Dim Suser As String = PUser
            Dim SPassword As String = PPassword
            Dim SwinAuth As Boolean = PwinAuth

            Dim EServer As String = PServer
            Dim Euser As String = PUser
            Dim EPassword As String = PPassword
            Dim EwinAuth As Boolean = PwinAuth


            Dim bMultipleServer As Boolean = GetServerType() = eServerType.SERVIDOR_PROPIO_MULTIPLE

            ' In multiple mode each group is validated on its own. A user and password are
            ' required only where that group's Windows authentication box is unchecked.
            If bMultipleServer Then

                SServer = ServerSTextEdit.Text.Trim()
                Suser = UserNameSTextEdit.Text.Trim()
                SPassword = PasswordSTextEdit.Text.Trim()
                SwinAuth = WindowsAuthSCheckEdit.Checked

                EServer = ServerETextEdit.Text.Trim()
                Euser = UserNameETextEdit.Text.Trim()
                EPassword = PasswordETextEdit.Text.Trim()
                EwinAuth = WindowsAuthECheckEdit.Checked

                'begin validations
                If String.IsNullOrWhiteSpace(PServer) Then
                    Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos [Password].")
                End If

                If Not PwinAuth Then

                    If String.IsNullOrWhiteSpace(PUser) Then
                        Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos [Password].")
                    End If

                    If String.IsNullOrWhiteSpace(PPassword) Then
                        Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos [Password].")
                    End If

                End If


                If String.IsNullOrWhiteSpace(SServer) Then
                    Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos [Estuder].")
                End If

                If Not SwinAuth Then

                    If String.IsNullOrWhiteSpace(Suser) Then
                        Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos [Estuder].")
                    End If

                    If String.IsNullOrWhiteSpace(SPassword) Then
                        Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos [Estuder].")
                    End If

                End If


                If String.IsNullOrWhiteSpace(EServer) Then
                    Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos [Ebook].")
                End If

                If Not EwinAuth Then

                    If String.IsNullOrWhiteSpace(Euser) Then
                        Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos [Ebook].")
                    End If

                    If String.IsNullOrWhiteSpace(EPassword) Then
                        Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos [Ebook].")
                    End If

                End If

            Else

                If String.IsNullOrWhiteSpace(PServer) Then
                    Throw New Exception("No ha especificado el nombre del servidor o ip donde se instalará la base de datos.")
                End If

                If Not PwinAuth Then

                    If String.IsNullOrWhiteSpace(PUser) Then
                        Throw New Exception("No ha especificado el usuario con el cual se conectará al servidor de base de datos.")
                    End If

                    If String.IsNullOrWhiteSpace(PPassword) Then
                        Throw New Exception("No ha especificado la contraseña con la cual se conectará al servidor de base de datos.")
                    End If

                End If

            End If


            ' Whitespace-only names are rejected. Names are not trimmed until they are passed to
            ' the database checks below.
            If String.IsNullOrWhiteSpace(PassDatabaseTextEdit.Text) Then
                Throw New Exception("No ha especificado el nombre de la base de datos para el módulo de passwords.")
            End If

            If String.IsNullOrWhiteSpace(EstuderDatabaseTextEdit.Text) Then
                Throw New Exception("No ha especificado el nombre de la base de datos para el módulo de estuder.")
            End If

            If String.IsNullOrWhiteSpace(eBookDatabaseTextEdit.Text) Then
                Throw New Exception("No ha especificado el nombre de la base de datos para el módulo de ebook.")
            End If

            'check connection to databases

            'Login into sql server and verify if database not exist, in the opposite case throw exception
            Try

                ' Each database is checked against its own "create" checkbox. When checked, the
                ' database must not exist yet. When unchecked, it must be reachable.
                If PwinAuth Then
                    CheckDataBaseWinAuth(CreatePassDatabaseCheckEdit.Checked, PServer, PassDatabaseTextEdit.Text.Trim)
                Else
                    CheckDataBase(CreatePassDatabaseCheckEdit.Checked, PServer, PUser, PPassword, PassDatabaseTextEdit.Text.Trim)
                End If


            Catch ex As Exception

                ' In multiple mode the message is prefixed with the module name, so the user knows
                ' which server failed. In single mode the original exception is passed on
                ' unchanged.
                If bMultipleServer Then
                    Throw New Exception(String.Format("Error al verificar base de datos [Password]: {0}", ex.Message))
                Else
                    Throw ex
                End If
            End Try

            Try

                If SwinAuth Then
                    CheckDataBaseWinAuth(CreateEstuderDatabaseCheckEdit.Checked, SServer, EstuderDatabaseTextEdit.Text.Trim)
                Else
                    CheckDataBase(CreateEstuderDatabaseCheckEdit.Checked, SServer, Suser, SPassword, EstuderDatabaseTextEdit.Text.Trim)
                End If

            Catch ex As Exception
                If bMultipleServer Then
                    Throw New Exception(String.Format("Error al verificar base de datos [Estuder]: {0}", ex.Message))
                Else
                    Throw ex
                End If
            End Try

            Try

                If EwinAuth Then
                    CheckDataBaseWinAuth(CreateeBookDatabaseCheckEdit.Checked, EServer, eBookDatabaseTextEdit.Text.Trim)
                Else
                    CheckDataBase(CreateeBookDatabaseCheckEdit.Checked, EServer, Euser, EPassword, eBookDatabaseTextEdit.Text.Trim)
                End If

            Catch ex As Exception
                If bMultipleServer Then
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
    ''' Verifies with SQL logins. It first connects to master, and if that check returns False, the
    ''' method ends without looking at the named database. For a new database, a successful
    ''' connection means the name is taken, so it throws. Example: IsNew True and the server already
    ''' has "dbPABCD0427" gives the "ya existe" error.
    ''' </summary>
    Private Shared Sub CheckDataBase(ByVal IsNew As Boolean,
                                     ByVal Server As String,
                                     ByVal User As String,
                                     ByVal Password As String,
                                     ByVal DataBase As String)

        Dim bConnectionSuccess As Boolean

        If SqlHelper.VerifyDatabaseConnection(Server, User, Password, "master") Then

            bConnectionSuccess = False

            If IsNew Then

                Try
                    ' For a new database, a failed or throwing connection is the expected outcome
                    ' and counts as "does not exist", so the exception is swallowed.
                    bConnectionSuccess = SqlHelper.VerifyDatabaseConnection(Server, User, Password, DataBase)
                Catch ex As Exception
                    bConnectionSuccess = False
                End Try

                If bConnectionSuccess Then
                    Throw New Exception(String.Format("La base de datos especificada [{0}] ya existe. Favor de especificar otro nombre de base de datos.", DataBase))
                End If

            Else

                ' For an existing database, only an exception from the check becomes the "No fue
                ' posible conectarse" error. The Boolean result itself is not tested.
                Try
                    bConnectionSuccess = SqlHelper.VerifyDatabaseConnection(Server, User, Password, DataBase)
                Catch ex As Exception
                    Throw New Exception(String.Format("No fue posible conectarse a la base de datos [{0}]", DataBase))
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same rules as CheckDataBase, but the connections use Windows authentication, so no user or
    ''' password is passed.
    ''' </summary>
    Private Shared Sub CheckDataBaseWinAuth(ByVal IsNew As Boolean,
                                         ByVal Server As String,
                                         ByVal DataBase As String)

        Dim bConnectionSuccess As Boolean

        If SqlHelper.VerifyDatabaseConnectionWithWindowsAuth(Server, "master") Then

            bConnectionSuccess = False

            If IsNew Then

                Try
                    bConnectionSuccess = SqlHelper.VerifyDatabaseConnectionWithWindowsAuth(Server, DataBase)
                Catch ex As Exception
                    bConnectionSuccess = False
                End Try

                If bConnectionSuccess Then
                    Throw New Exception(String.Format("La base de datos especificada [{0}] ya existe. Favor de especificar otro nombre de base de datos.", DataBase))
                End If

            Else

                Try
                    bConnectionSuccess = SqlHelper.VerifyDatabaseConnectionWithWindowsAuth(Server, DataBase)
                Catch ex As Exception
                    Throw New Exception(String.Format("No fue posible conectarse a la base de datos [{0}]", DataBase))
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Rejects a blank name or key, then compares both with every project the license service
    ''' returns for this serial key. The comparison is case-insensitive, so "Demo" clashes with an
    ''' existing "DEMO". A Nothing or empty list passes. The method returns True or throws.
    ''' </summary>
    Public Function ValidateProjectNameAndCode() As Boolean

        If ProjectNameTextEdit.Text.Trim = "" Then Throw New Exception("No especificó el nombre del proyecto.")
        If ProjectCodeTextEdit.Text.Trim = "" Then Throw New Exception("No ha especificado la clave del proyecto.")

        'Validamos que no existe con el mismo nombre.
        Dim Projects As List(Of CLS_ProjectInfo)

        ' The LicenseInfo property must be set before this call, because its SerialKey is read
        ' here.
        Projects = LicenseServiceProxy.GetProjects(LicenseInfo.SerialKey)

        If Not Projects Is Nothing Then
            If Projects.Count > 0 Then

                For Each Project As CLS_ProjectInfo In Projects
                    If String.Compare(Project.ConfigurationName, ProjectNameTextEdit.Text.Trim, True) = 0 Then
                        Throw New Exception("El nombre de la configuración especificada ya existe. Favor de especificar otro nombre de proyecto.")
                    End If

                    If String.Compare(Project.ProjectKey, ProjectCodeTextEdit.Text.Trim, True) = 0 Then
                        Throw New Exception("La clave de proyecto especificada ya existe. Favor de indicar otra clave de proyecto.")
                    End If
                Next

            End If

        End If
        Return True

    End Function

    ''' <summary>
    ''' Relies on the ProjectBAL field created in the Load handler. That field is a different type
    ''' from the Corporate CLS_Project used locally by CreateProject and CopyProject.
    ''' </summary>
    Public Function ValidateExistingProject(ByVal ProjectInfo As CLS_ProjectInfo) As Boolean
        ValidateExistingProject = ProjectBAL.VerifyConnectionToProjectDatabases(ProjectInfo)
    End Function

#End Region

    ''' <summary>
    ''' Copies the form into ProjectInfo, trimming every text value. The non-multiple modes reuse
    ''' the primary connection for all three databases. Any error, including LicenseInfo.Id not
    ''' above zero or LicenseInfo being Nothing, is rethrown with the method name prefixed, and also
    ''' written to the console.
    ''' </summary>
    Public Function GetProjectConfigurationObject() As CLS_ProjectInfo
        'Hay que crear el proyecto.

        Try
            ' If the host supplied a ProjectInfo, it is updated in place. Only a missing one is
            ' replaced by a new instance.
            If ProjectInfo Is Nothing Then
                ProjectInfo = New CLS_ProjectInfo
            End If

            With ProjectInfo

                If LicenseInfo.Id > 0 Then
                    .ClientId = LicenseInfo.ClientId
                    .ConfigurationName = ProjectNameTextEdit.Text.Trim
                    .CreationDate = Now
                    .PasswordServer = ServerPTextEdit.Text.Trim
                    .PasswordUser = UserNamePTextEdit.Text.Trim
                    .PasswordPassword = PasswordPTextEdit.Text.Trim

                    ' Defaults for the Estuder and eBook connections come from the primary values,
                    ' and only multiple mode overrides them below. This matches the copying done
                    ' in ValidateActualConfiguration, so what was validated is what gets stored.
                    .EstuderServer = .PasswordServer
                    .EstuderUser = .PasswordUser
                    .EstuderPassword = .PasswordPassword

                    .EbookServer = .PasswordServer
                    .EbookUser = .PasswordUser
                    .EbookPassword = .PasswordPassword

                    If GetServerType() = eServerType.SERVIDOR_PROPIO_MULTIPLE Then
                        .EstuderServer = ServerSTextEdit.Text.Trim()
                        .EstuderUser = UserNameSTextEdit.Text.Trim()
                        .EstuderPassword = PasswordSTextEdit.Text.Trim()

                        .EbookServer = ServerETextEdit.Text.Trim()
                        .EbookUser = UserNameETextEdit.Text.Trim()
                        .EbookPassword = PasswordETextEdit.Text.Trim()
                    End If


                    .PasswordDatabase = PassDatabaseTextEdit.Text.Trim
                    .EstuderDatabase = EstuderDatabaseTextEdit.Text.Trim
                    .EbookDatabase = eBookDatabaseTextEdit.Text.Trim

                    ' A fixed executable version string is recorded with every project built here,
                    ' along with the license id, license object key and serial.
                    .Exe_Version = "5.1.0.19"
                    .IdSerial = LicenseInfo.Id
                    .LicenseObjectId = LicenseInfo.LicenseKey
                    .LicenseSerial = LicenseInfo.SerialKey
                    .ProjectKey = ProjectCodeTextEdit.Text.Trim

                Else
                    Throw New Exception("No fue posible encontrar la configuración de la licencia.")
                End If
            End With

            Return ProjectInfo

        Catch ex As Exception
            Dim ExStr As String = String.Format("CreateProjectXtraUserControl.GetProjectConfigurationObjet: {0}", ex.Message)
            Console.WriteLine(ExStr)
            Throw New Exception(ExStr)
        End Try

    End Function

    ''' <summary>
    ''' Fills every project, connection and database field from ProjectInfo. It returns True only
    ''' when ProjectInfo is set and no exception occurred. Errors are shown in a message box instead
    ''' of being thrown.
    ''' </summary>
    Public Function BindControls() As Boolean

        Dim bRet As Boolean = False

        Try

            If Not ProjectInfo Is Nothing Then
                With ProjectInfo
                    'Load project information.
                    ProjectNameTextEdit.Text = .ConfigurationName
                    ProjectCodeTextEdit.Text = .ProjectKey

                    'Load Server Connection and Database Names
                    ServerPTextEdit.Text = .PasswordServer
                    UserNamePTextEdit.Text = .PasswordUser
                    PasswordPTextEdit.Text = .PasswordPassword
                    PassDatabaseTextEdit.Text = .PasswordDatabase

                    ServerSTextEdit.Text = .EstuderServer
                    UserNameSTextEdit.Text = .EstuderUser
                    PasswordSTextEdit.Text = .EstuderPassword
                    EstuderDatabaseTextEdit.Text = .EstuderDatabase

                    ServerETextEdit.Text = .EbookServer
                    UserNameETextEdit.Text = .EbookUser
                    PasswordETextEdit.Text = .EbookPassword
                    eBookDatabaseTextEdit.Text = .EbookDatabase

                    ' A blank user name is taken to mean Windows authentication. For the primary
                    ' group, checking the box also fires WindowsAuthCheckEdit_CheckedChanged,
                    ' which clears and disables the user and password fields.
                    If String.IsNullOrWhiteSpace(UserNamePTextEdit.Text) Then
                        WindowsAuthPCheckEdit.Checked = True
                    End If

                    If String.IsNullOrWhiteSpace(UserNameSTextEdit.Text) Then
                        WindowsAuthSCheckEdit.Checked = True
                    End If

                    If String.IsNullOrWhiteSpace(UserNameETextEdit.Text) Then
                        WindowsAuthECheckEdit.Checked = True
                    End If

                    bRet = True
                End With

            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Return bRet
    End Function


    ''' <summary>
    ''' Applies one flag to the mode selector, all twelve connection and database editors, both
    ''' project editors and all six checkboxes, so the control can be locked as a whole for display.
    ''' </summary>
    Private Sub SetAsReadOnly(ByVal Value As Boolean)

        Try

            ServerRadioGroup.Properties.ReadOnly = Value

            'Project Name and Code
            ProjectNameTextEdit.Properties.ReadOnly = Value
            ProjectCodeTextEdit.Properties.ReadOnly = Value

            'eBook Connection Info
            ServerETextEdit.Properties.ReadOnly = Value
            UserNameETextEdit.Properties.ReadOnly = Value
            PasswordETextEdit.Properties.ReadOnly = Value
            eBookDatabaseTextEdit.Properties.ReadOnly = Value


            'Password Module
            ServerPTextEdit.Properties.ReadOnly = Value
            UserNamePTextEdit.Properties.ReadOnly = Value
            PasswordPTextEdit.Properties.ReadOnly = Value
            PassDatabaseTextEdit.Properties.ReadOnly = Value


            'eStuder Module
            ServerSTextEdit.Properties.ReadOnly = Value
            UserNameSTextEdit.Properties.ReadOnly = Value
            PasswordSTextEdit.Properties.ReadOnly = Value
            EstuderDatabaseTextEdit.Properties.ReadOnly = Value

            CreateeBookDatabaseCheckEdit.Properties.ReadOnly = Value
            CreatePassDatabaseCheckEdit.Properties.ReadOnly = Value
            CreateEstuderDatabaseCheckEdit.Properties.ReadOnly = Value

            WindowsAuthPCheckEdit.Properties.ReadOnly = Value
            WindowsAuthSCheckEdit.Properties.ReadOnly = Value
            WindowsAuthECheckEdit.Properties.ReadOnly = Value

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Validates, builds ProjectInfo, then creates the project while a progress form is shown. The
    ''' result is True whenever no exception escapes, including when validation returns False.
    ''' Validation failures and business layer errors reach the caller as exceptions.
    ''' </summary>
    Public Function CreateProject() As Boolean

        ' This local variable hides the ProjectBAL field and uses the Corporate business layer
        ' class, whose ProgressTable drives the progress form.
        Dim ProjectBAL As LORVAVEX.MINETRA.Corporate.CHK_NET.BusinessLayer.CLS_Project

        ProjectBAL = New LORVAVEX.MINETRA.Corporate.CHK_NET.BusinessLayer.CLS_Project


        ' GetProjectConfigurationObject runs only after validation, so it always sees fields that
        ' have already passed the checks.
        If ValidateActualConfiguration() Then

            ProjectInfo = GetProjectConfigurationObject()

            Using FrmProgress As New LORVAVEX.MINETRA.WinForms.xFrmProgress(ProjectBAL.ProgressTable)

                'Seting values to progress bar
                FrmProgress.ProgressBarControl1.Properties.Maximum = 100
                ' Passing FindForm() makes the progress window owned by the hosting form, so it
                ' stays above it. CopyProject shows its progress form without an owner.
                FrmProgress.Show(FindForm())

                ' DoEvents lets the progress form paint before the call below blocks the UI
                ' thread.
                Application.DoEvents()

                Dim PWindowAuth As Boolean = WindowsAuthPCheckEdit.Checked
                Dim SWindowAauth As Boolean = PWindowAuth
                Dim EWindowAauth As Boolean = PWindowAuth

                ' Outside multiple mode, the Estuder and eBook databases inherit the primary
                ' Windows authentication choice, matching the way they were validated.
                If GetServerType() = eServerType.SERVIDOR_PROPIO_MULTIPLE Then
                    SWindowAauth = WindowsAuthSCheckEdit.Checked
                    EWindowAauth = WindowsAuthECheckEdit.Checked
                End If

                ProjectBAL.CreateProject(LicenseInfo, ProjectInfo, CreatePassDatabaseCheckEdit.Checked,
                                         CreateEstuderDatabaseCheckEdit.Checked,
                                         CreateeBookDatabaseCheckEdit.Checked,
                                         LicenseServiceProxy,
                                         PWindowAuth, SWindowAauth, EWindowAauth)

                FrmProgress.Close()

            End Using

            ' Satellite registration runs only when the primary server text matches one of two
            ' fixed host values, compared ignoring case. It uses ProjectInfo.Id as it stands after
            ' ProjectBAL.CreateProject.
            If String.Compare(ServerPTextEdit.Text.Trim(), "www.satellite-host.example", True) = 0 OrElse String.Compare(ServerPTextEdit.Text.Trim(), "203.0.113.36", True) = 0 Then

                ' Registration is done twice: once through the license service for this project,
                ' and once locally through CLS_SatelliteBAL. In each place the serial key is sent
                ' only when one was captured.
                LicenseServiceProxy.RegisterSatellite(ProjectInfo.Id, "Zalrevik")

                If Not String.IsNullOrEmpty(ZalrevikSerialKey) Then
                    LicenseServiceProxy.RegisterSatelliteSerialKey(ProjectInfo.Id, "Zalrevik", ZalrevikSerialKey)
                End If

                Dim bSTBal As New CLS_SatelliteBAL

                bSTBal.RegisterSatellite("Zalrevik", "")

                If Not String.IsNullOrEmpty(ZalrevikSerialKey) Then
                    bSTBal.RegisterSatelliteSerialKey("Zalrevik", ZalrevikSerialKey)
                End If

            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Clears any earlier key first, so switching back to this mode always asks again. The key is
    ''' kept only when the dialog returns OK and its validation control reports the key as valid.
    ''' Cancelling or entering an invalid key leaves it empty.
    ''' </summary>
    Private Sub AskZalrevikSerialKey()

        ZalrevikSerialKey = ""

        ' ServerPTextEdit was just filled from the decrypted service data. The dialog appears only
        ' if that server matches one of the two host values that CreateProject checks later.
        If String.Compare(ServerPTextEdit.Text.Trim(), "www.satellite-host.example", True) = 0 OrElse String.Compare(ServerPTextEdit.Text.Trim(), "203.0.113.36", True) = 0 Then

            Using xfrm As New LORVAVEX.MINETRA.WinForms.Chk_Net.Forms.xCNC250010 With {.LicenseServiceProxy = LicenseServiceProxy}
                If xfrm.ShowDialog(FindForm()) = DialogResult.OK Then
                    If xfrm.ValidateSatelliteSerialKeyXtraUserControl1.IsValid Then
                        ZalrevikSerialKey = xfrm.SerialKey
                    End If

                End If

            End Using


        End If

    End Sub


    ''' <summary>
    ''' Copy an existing project
    ''' </summary>
    ''' <param name="SourceProjectInfo"></param>
    ''' <returns></returns>
    Public Function CopyProject(ByVal SourceProjectInfo As CLS_ProjectInfo) As Integer

        ' Copies SourceProjectInfo into a new project described by the form, using the same
        ' validation and configuration steps as CreateProject. It returns the business layer's
        ' integer result, or 0 (the Integer default) when validation returns False.
        Dim ProjectBAL As LORVAVEX.MINETRA.Corporate.CHK_NET.BusinessLayer.CLS_Project

        ProjectBAL = New LORVAVEX.MINETRA.Corporate.CHK_NET.BusinessLayer.CLS_Project

        If ValidateActualConfiguration() Then

            ProjectInfo = GetProjectConfigurationObject()

            Using FrmProgress As New LORVAVEX.MINETRA.WinForms.xFrmProgress(ProjectBAL.ProgressTable)

                'Seting values to progress bar
                FrmProgress.ProgressBarControl1.Properties.Maximum = 15 'Estimate only server db creation
                ' The progress maximum is set to 15 above because only the server-side database
                ' creation is estimated. This form is shown without an owner window.
                FrmProgress.Show()

                Application.DoEvents()

                ' The same rule as CreateProject is written the other way round: all three
                ' checkboxes are read, then overridden by the primary choice outside multiple
                ' mode.
                Dim PWindowAuth As Boolean = WindowsAuthPCheckEdit.Checked
                Dim SWindowAauth As Boolean = WindowsAuthSCheckEdit.Checked
                Dim EWindowAauth As Boolean = WindowsAuthECheckEdit.Checked

                If GetServerType() <> eServerType.SERVIDOR_PROPIO_MULTIPLE Then
                    SWindowAauth = PWindowAuth
                    EWindowAauth = PWindowAuth
                End If

                ' The satellite registration done in CreateProject is not repeated for copies.
                CopyProject = ProjectBAL.CopyProject(LicenseInfo, SourceProjectInfo, ProjectInfo, LicenseServiceProxy, PWindowAuth, SWindowAauth, EWindowAauth)

                FrmProgress.Close()

            End Using

        End If

    End Function


#End Region

#Region " Download Sql Functions "

    ''' <summary>
    ''' Lists local SQL Server instances through SMO while a wait form is shown. If none are found,
    ''' it offers to download and install SQL Express and returns Nothing. Otherwise it reports and
    ''' returns the first instance name. Errors are logged to the console and rethrown with the
    ''' original message only.
    ''' </summary>
    Function DownLoadSqlExpress() As String
        Try
            SplashScreenManager1.ShowWaitForm()
            SplashScreenManager1.SetWaitFormCaption("Buscando instancias instaladas")

            SetProgresDescription("Buscando Informacion de SQL")

            ' Passing True to EnumAvailableSqlServers restricts the search to instances on this
            ' machine.
            Dim dt As DataTable = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers(True)

            'datasource connection includes all available database.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                DownloadSql()
                SplashScreenManager1.CloseWaitForm()
                Return Nothing
            Else
                ' Only the first row's first column (the server name) is used, even when several
                ' instances exist.
                Dim ServerName As String = dt.Rows(0).Item(0).ToString
                MessageBox.Show(String.Format("Detectamos que tiene la siguiente instacnia de sql: {0}", ServerName), "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                SplashScreenManager1.CloseWaitForm()
                Return ServerName
            End If

        Catch ex As Exception
            Dim ErrMessage = ex.Message
            Console.WriteLine(String.Format("Error en DownLoadSqlExpress:{0}{1}", vbNewLine, ErrMessage))
            Throw New Exception(ErrMessage)
        End Try
    End Function

    ''' <summary>
    ''' Get the urls for download sql express
    ''' </summary>
    ''' <returns>Tupple with download direction(x64 or x32) and name of executable</returns>
    ''' <remarks></remarks>
    Private Function GetDownloadURl() As Hashtable

        Try

            ' The Hashtable carries two keys, "DownloadSQlDirection" and "SqlName", which
            ' DownloadSql reads back by those exact names.
            Dim htDownload As New Hashtable

            'Verific if the processer is x64 o x32
            SetProgresDescription("Comprobando la aquitectura del procesador...")
            Dim DownloadSQlDirection As String
            Dim SqlName As String
            ' Is64BitOperatingSystem checks the operating system, not the running process, so a
            ' 32-bit build on 64-bit Windows still gets the x64 installer.
            Dim Is64Bit = Environment.Is64BitOperatingSystem

            If Is64Bit Then
                DownloadSQlDirection = "https://www.vendor-downloads.example/Downloads/SQLEXPR_x64_ENU.exe"
                SqlName = "SQLEXPR_x64_ENU.exe"

            Else
                DownloadSQlDirection = "https://www.vendor-downloads.example/Downloads/SQLEXPR_x86_ENU.exe"
                SqlName = "SQLEXPR_x86_ENU.exe"

            End If

            htDownload.Add("DownloadSQlDirection", String.Format("{0}", DownloadSQlDirection))
            htDownload.Add("SqlName", String.Format("{0}", SqlName))

            Return htDownload

        Catch ex As Exception
            Throw New Exception(String.Format("Error en GetDownloadURl: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Runs the installer from the application's startup folder with unattended arguments, and
    ''' blocks until it exits. The wait form stays open the whole time.
    ''' </summary>
    Private Sub InstalSql(ByVal SQlName As String)
        Try
            SetProgresDescription("Instalando SQL....")

            'Generamos el proceso
            Dim SqlInsProc = New Process

            'Instanciamos Los argumentos

            Dim psi As New ProcessStartInfo
            Dim SqlPath As String = String.Format("{0}\{1}", Application.StartupPath, SQlName)
            Dim ArgumentsSql As String = GetArguments(SQlName)

            psi.FileName = SqlPath
            psi.Arguments = ArgumentsSql
            ' UseShellExecute False starts the file directly as a process, so FileName must point
            ' at the executable itself.
            psi.UseShellExecute = False

            SqlInsProc.StartInfo = psi

            'Iniciamos el proceso
            SqlInsProc.Start()

            ' WaitForExit blocks the UI thread until setup finishes. The exit code is not
            ' examined.
            SqlInsProc.WaitForExit()

        Catch ex As Exception
            Throw New Exception(String.Format("Error en InstalSql: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Get arguments for the unattended installation of sql server express
    ''' </summary>
    ''' <param name="SQlName">The name of file to install</param>
    ''' <returns>String with argument to parameters</returns>
    ''' <remarks></remarks>
    Private Function GetArguments(ByVal SQlName As String) As String

        Dim ArgumentsSql As String = ""

        ' The argument string begins with the installer's file name, followed by switches for a
        ' quiet install of only the database engine. The switches request SQL authentication with
        ' an sa password, an instance named SQLExpress, and service accounts and sysadmins, and
        ' they accept the license terms.
        ArgumentsSql = String.Format("{0} /QS /ACTION=Install /FEATURES=SQLEngine /SECURITYMODE=SQL /SAPWD=""YOUR_SA_PASSWORD"" /INSTANCENAME=SQLExpress /SQLSVCACCOUNT=""NT AUTHORITY\SYSTEM"" ", SQlName) &
                       "/SQLSYSADMINACCOUNTS=""BUILTIN\ADMINISTRATORS"" /AGTSVCACCOUNT=""NT AUTHORITY\Network Service"" /IACCEPTSQLSERVERLICENSETERMS "

        Return ArgumentsSql
    End Function

    ''' <summary>
    ''' Writes to the splash manager's wait form description. The wait form must already be open,
    ''' which DownLoadSqlExpress takes care of.
    ''' </summary>
    Private Sub SetProgresDescription(ByVal Message As String)
        SplashScreenManager1.SetWaitFormDescription(Message)
    End Sub

    ''' <summary>
    ''' Backing fields for the LicenseInfo, ProjectInfo and LicenseServiceProxy properties.
    ''' </summary>
    Private m_LicenseInfo As CLS_LicenseInfo
    Private m_ProjectInfo As CLS_ProjectInfo
    Private m_LicenseServiceProxy As CLS_LicenseServiceProxy

    ''' <summary>
    ''' Gets the installer URL and file name, asks the user, then installs. It reuses an installer
    ''' already in the startup folder and otherwise downloads it first. ActionComplited is raised
    ''' only on the "Yes" path, after the installer has exited.
    ''' </summary>
    Private Sub DownloadSql()

        SplashScreenManager1.SetWaitFormDescription("Obteniendo URL de descarga")

        Dim DownloadSQlDirection As String = ""
        Dim SqlName As String = ""

        Dim DownloadTupple As Hashtable

        ' Getting the url for download SQL Server Express
        DownloadTupple = GetDownloadURl()
        DownloadSQlDirection = DownloadTupple("DownloadSQlDirection")
        SqlName = DownloadTupple("SqlName")

        ' Both values must be non-empty, otherwise nothing is offered or installed.
        If Not String.IsNullOrEmpty(SqlName) AndAlso Not String.IsNullOrEmpty(DownloadSQlDirection) Then
            'Comprobamos si existe el archivo que tenemos que instalar
            If MessageBox.Show("El asistente de configuracion de base de datos ha detectado que no cuenta con Sql, desea que lo descargemos e instalemos por usted? ", "Informacion", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                Dim DownloadSQl As WebClient

                If File.Exists(String.Format("{0}\{1}", Application.StartupPath, SqlName)) Then
                    ' Install sql express which was before downloaded
                    SplashScreenManager1.SetWaitFormCaption("Instalamos sql...")

                    InstalSql(SqlName)

                Else

                    ' Download for install
                    DownloadSQl = New WebClient
                    SplashScreenManager1.SetWaitFormCaption("Descargando sql...")
                    SetProgresDescription(String.Format("Descargando sql {0}", SqlName))
                    ' DownloadFile is synchronous, so the UI waits for the whole download before
                    ' installation starts.
                    DownloadSQl.DownloadFile(DownloadSQlDirection, String.Format("{0}\{1}", Application.StartupPath, SqlName))
                    'Install sql express which was before downloaded
                    InstalSql(SqlName)

                End If

                'this event complite installation
                RaiseEvent ActionComplited(Me, New EventArgs)

            End If

        End If

    End Sub

    ''' <summary>
    ''' The member order matches the radio group indices 0 to 3 mapped in GetServerType.
    ''' </summary>
    Public Enum eServerType
        SERVIDOR_PROPIO
        SERVIDOR_PROPIO_MULTIPLE
        SERVIFOR_MINETRA
        SERVIDOR_ZALREVIK
    End Enum

    ''' <summary>
    ''' Turns the radio group index into a server mode. Every other index, including -1 when nothing
    ''' is selected, falls back to SERVIDOR_PROPIO.
    ''' </summary>
    Private Function GetServerType() As eServerType

        Select Case ServerRadioGroup.SelectedIndex

            Case 0
                Return eServerType.SERVIDOR_PROPIO

            Case 1
                Return eServerType.SERVIDOR_PROPIO_MULTIPLE

            Case 2
                Return eServerType.SERVIFOR_MINETRA

            Case 3
                Return eServerType.SERVIDOR_ZALREVIK

            Case Else
                Return eServerType.SERVIDOR_PROPIO

        End Select

    End Function

#End Region

    ''' <summary>
    ''' Handles only the primary group's checkbox. Checking it disables the user and password fields
    ''' and erases their text, so unchecking re-enables them empty instead of restoring the previous
    ''' values.
    ''' </summary>
    Private Sub WindowsAuthCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles WindowsAuthPCheckEdit.CheckedChanged

        If WindowsAuthPCheckEdit.Checked Then
            UserNamePTextEdit.Enabled = False
            PasswordPTextEdit.Enabled = False
            UserNamePTextEdit.Text = ""
            PasswordPTextEdit.Text = ""
        Else
            UserNamePTextEdit.Enabled = True
            PasswordPTextEdit.Enabled = True
        End If

    End Sub

End Class

End Namespace
