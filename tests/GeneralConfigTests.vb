Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraWizard
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.MINETRA.WinForms.Common.Controls

''' <summary>
''' The general configuration: the wizard xESC320010 opened from Configuración > Configuración General and F5
''' of the main window, the SMTP/proxy row of dbCONFIG99, and "Probar Correo" sending to a local SMTP server
''' (Debian's python3-aiosmtpd, a maildir handler on a free port of 127.0.0.1).
''' </summary>
<Collection("Program")>
Public Class GeneralConfigTests
    Implements IClassFixture(Of InstalledCopy)

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test but hands every one the same fixture,
    ''' so the constructor calls MakeCurrent before each test.
    ''' </summary>
    Private ReadOnly Copy As InstalledCopy

    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Copy.MakeCurrent()
    End Sub

    <Fact>
    Public Sub SettingsSavedThroughTheWizard_AreReadBackOnTheNextOpen()
        ' Values are gathered inside the timer callback and checked only after the Using block, so
        ' the assertions run on the test's own thread once both windows are gone.
        Dim Read As New Dictionary(Of String, Object)
        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Main.Show()
            ' The handler is registered before the menu click that shows the wizard; its timer
            ' then finds the wizard on a tick of the wizard's own message loop. The first Next
            ' leaves the opening page for the SMTP page, the next one reaches the proxy page, and
            ' the last two carry the wizard to its end, where the settings are expected to be
            ' stored.
            WhenShown(Of Forms.xESC320010)(Sub(Wizard)
                                               WizardOf(Wizard).PerformNextClick()
                                               FillSmtp(Wizard, "127.0.0.1", 2525, "avisos@minetra.local", "Clave.Smtp1", "admin@minetra.local")
                                               WizardOf(Wizard).PerformNextClick()
                                               Dim Proxy As ProxyConfigurationXtraUserControl = Field(Wizard, "ProxyConfigurationXtraUserControl1")
                                               Proxy.ProxyServer = "proxy.minetra.local" : Proxy.ProxyPort = 8080 : Proxy.ProxyUserName = "proxyuser" : Proxy.ProxyPass = "Clave.Proxy1"
                                               WizardOf(Wizard).PerformNextClick()
                                               WizardOf(Wizard).PerformNextClick()
                                           End Sub)
            ' No message box may appear during the save; a validation or database error would put
            ' its text in Boxes.
            CType(Field(Main, "ConfigGeneralBarButtonItem"), BarItem).PerformClick()
            Assert.Empty(Boxes.Texts)

            ' Registered before F5, which opens the wizard a second time; this handler only reads
            ' the fields back and closes it.
            WhenShown(Of Forms.xESC320010)(Sub(Wizard)
                                               For Each Name As String In {"ServerTextEdit", "smtploginTextEdit", "SmtpPassTextEdit", "EmailTextEdit"}
                                                   Read(Name) = CType(Field(Wizard, Name), TextEdit).Text
                                               Next
                                               Read("Port") = CType(Field(Wizard, "SmtpPortSpinEdit"), SpinEdit).Value
                                               Read("SSL") = CType(Field(Wizard, "SmtpSSLCheckEdit"), CheckEdit).Checked
                                               Read("ProxyPass") = CType(Field(Wizard, "ProxyConfigurationXtraUserControl1"), ProxyConfigurationXtraUserControl).ProxyPass
                                               Wizard.Close()
                                           End Sub)
            ' The window's activation puts the focus in its MDI area (Xvfb has no window manager to activate it).
            Main.Controls.OfType(Of MdiClient).Single().Focus()
            PressKey(Main, Keys.F5)
            Assert.Empty(Boxes.Texts)
        End Using

        ' Every value typed in the first opening has to come back unchanged, the passwords
        ' included.
        Assert.Equal({"127.0.0.1", "avisos@minetra.local", "Clave.Smtp1", "admin@minetra.local", "Clave.Proxy1"},
                     {Read("ServerTextEdit"), Read("smtploginTextEdit"), Read("SmtpPassTextEdit"), Read("EmailTextEdit"), Read("ProxyPass")})
        ' SpinEdit.Value is a Decimal, so the port is compared as 2525D and not as an Integer.
        Assert.Equal(2525D, Read("Port"))
        Assert.False(CBool(Read("SSL")))
        ' The proxy values are checked in dbCONFIG99 itself. The stored SMTP password must differ
        ' from the typed text, even though the wizard showed the typed text again above.
        Dim Rows As DataTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM dbCONFIG99", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        ' Exactly one row: saving twice must replace the row, not add another.
        Assert.Equal(1, Rows.Rows.Count)
        Assert.Equal("proxy.minetra.local", Rows.Rows(0)("proxyserver"))
        Assert.Equal(8080, CInt(Rows.Rows(0)("proxyport")))
        Assert.NotEqual("Clave.Smtp1", Rows.Rows(0)("smtppass"))
    End Sub

    <Fact>
    Public Sub ProbarCorreo_SendsTheTestMailToTheConfiguredServer()
        ' A fresh port and folder for this run, so the mail server binds and writes nowhere a
        ' previous run used.
        Dim MailPort As Integer = InstalledCopy.FreePort()
        Dim MailDir As String = Path.Combine(InstalledCopy.NewFolder(), "maildir")
        ' aiosmtpd's -n skips its setuid step, -l sets the listen address, and -c chooses the
        ' Mailbox handler, which writes each mail it receives into the maildir given as the
        ' argument.
        Dim Server As Process = Process.Start(New ProcessStartInfo("aiosmtpd", $"-n -l 127.0.0.1:{MailPort} -c aiosmtpd.handlers.Mailbox ""{MailDir}""") With {.UseShellExecute = False})
        Try
            ' The server process starts listening some time after launch; sending earlier would
            ' fail with a refused connection.
            WaitForPort(MailPort)
            Using Boxes As New MessageBoxes
                Using Wizard As New Forms.xESC320010
                    ' ShowDialog blocks, so the handler must be registered first; it runs inside
                    ' the dialog's modal loop.
                    WhenShown(Of Forms.xESC320010)(Sub(Shown)
                                                       WizardOf(Shown).PerformNextClick()
                                                       FillSmtp(Shown, "127.0.0.1", MailPort, "avisos@minetra.local", "", "")
                                                       ' The test button's InputBox is modal and
                                                       ' PerformClick does not return until it closes, so
                                                       ' its answer is queued beforehand on a timer of its
                                                       ' own.
                                                       AnswerInputBox("destino@minetra.local")
                                                       CType(Field(Shown, "TestMailSimpleButton"), SimpleButton).PerformClick()
                                                       ' Closing the wizard ends ShowDialog without any
                                                       ' settings being saved.
                                                       Shown.Close()
                                                   End Sub)
                    Wizard.ShowDialog()
                End Using
                ' Only the success message is expected, so the send raised no error box.
                Assert.Equal({"Correo electrónico configurado correctamente"}, Boxes.Texts)
            End Using
            ' The Mailbox handler puts each delivered mail as one file in maildir/new; Single
            ' fails unless exactly one mail arrived.
            Dim Mail As String = File.ReadAllText(Directory.GetFiles(Path.Combine(MailDir, "new")).Single())
            Assert.Contains("To: destino@minetra.local", Mail)
            Assert.Contains("Subject: Correo de prueba", Mail)
        Finally
            ' In Finally so the server process does not outlive a failing test and keep its port.
            Server.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Checks_EmptyServer_BadAdministratorAddress_BadTestRecipient()
        ' A snapshot of dbCONFIG99; the failed checks below must leave it exactly as it is.
        Dim Before As String = ConfigRow()
        Using Boxes As New MessageBoxes
            Using Wizard As New Forms.xESC320010
                Dim OnPage As New List(Of String)
                WhenShown(Of Forms.xESC320010)(Sub(Shown)
                                                   Dim Control As WizardControl = WizardOf(Shown)
                                                   Control.PerformNextClick()
                                                   ' An empty server and an administrator address with
                                                   ' no @ sign.
                                                   FillSmtp(Shown, "", 25, "avisos@minetra.local", "", "admin.minetra.local")
                                                   ' The empty server stops this Next, so the wizard
                                                   ' stays on SmtpWizardPage and shows only the first
                                                   ' of the three messages.
                                                   Control.PerformNextClick()
                                                   OnPage.Add(Control.SelectedPage.Name)

                                                   ' "destino@" is rejected as the test recipient with
                                                   ' "Correo electrónico inválido".
                                                   AnswerInputBox("destino@")
                                                   CType(Field(Shown, "TestMailSimpleButton"), SimpleButton).PerformClick()

                                                   ' With a server filled in, the two Next clicks reach
                                                   ' the completion page, but the bad administrator
                                                   ' address raises its message and leaves AllowNext
                                                   ' false there.
                                                   CType(Field(Shown, "ServerTextEdit"), TextEdit).Text = "127.0.0.1"
                                                   Control.PerformNextClick()
                                                   Control.PerformNextClick()
                                                   OnPage.Add(Control.SelectedPage.Name)
                                                   OnPage.Add(Control.SelectedPage.AllowNext.ToString())
                                                   Shown.Close()
                                               End Sub)
                Wizard.ShowDialog()
                ' The pages were recorded in this order: after the blocked Next, then after the
                ' last two clicks, followed by AllowNext.
                Assert.Equal({"SmtpWizardPage", "CompletionWizardPage1", "False"}, OnPage)
            End Using
            Assert.Equal({"Debe espesificar el servidor de correo de salida.", "Correo electrónico inválido",
                          "El formato de correo electrónico del administrador no es válido."}, Boxes.Texts)
        End Using
        Assert.Equal(Before, ConfigRow())
    End Sub

#Region "Helpers"

    ''' <summary>
    ''' Flattens every row into one string, joining columns with commas and rows with bars: two rows
    ''' a,b and c,d become "a,b|c,d".
    ''' </summary>
    Private Shared Function ConfigRow() As String
        Dim Rows As DataTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM dbCONFIG99", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Return String.Join("|", Rows.Rows.Cast(Of DataRow).Select(Function(Row) String.Join(",", Row.ItemArray)))
    End Function

    ''' <summary>Types the SMTP page's fields as a person does (SSL off: the local server speaks plain SMTP).</summary>
    Private Shared Sub FillSmtp(Wizard As Form, Server As String, Port As Integer, Login As String, Password As String, AdminEmail As String)
        CType(Field(Wizard, "ServerTextEdit"), TextEdit).Text = Server
        CType(Field(Wizard, "SmtpPortSpinEdit"), SpinEdit).Value = Port
        CType(Field(Wizard, "smtploginTextEdit"), TextEdit).Text = Login
        CType(Field(Wizard, "SmtpPassTextEdit"), TextEdit).Text = Password
        CType(Field(Wizard, "SmtpSSLCheckEdit"), CheckEdit).Checked = False
        CType(Field(Wizard, "EmailTextEdit"), TextEdit).Text = AdminEmail
    End Sub

    Private Shared Function WizardOf(Wizard As Form) As WizardControl
        Return Field(Wizard, "WizardControl1")
    End Function

    Private Shared Function Field(Target As Object, Name As String) As Object
        Return StartTests.Member(Target, Name)
    End Function

    ''' <summary>Hands the key to the window's focused control as a key press (WM_KEYDOWN) arrives.</summary>
    Private Shared Sub PressKey(Target As Form, Key As Keys)
        ' Pending messages are handled first so that focus changes queued earlier are applied
        ' before the walk.
        Application.DoEvents()
        Dim Focused As Control = Target
        ' Descends from the form to the innermost child that holds the focus, one level per pass.
        While Focused.Controls.Cast(Of Control).Any(Function(Child) Child.ContainsFocus)
            Focused = Focused.Controls.Cast(Of Control).First(Function(Child) Child.ContainsFocus)
        End While
        ' The key's code goes in WParam and LParam stays zero; the message is passed to that
        ' control's own WndProc.
        Dim KeyDown As Message = Message.Create(Focused.Handle, &H100, New IntPtr(Key), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Focused, {KeyDown})
    End Sub

    ''' <summary>
    ''' Runs Action once on the dialog of type T when it is shown (its modal loop keeps running). Xvfb has no window
    ''' manager, so nothing activates windows: the dialog first gets Activated as the window manager's activation gives it.
    ''' </summary>
    Private Shared Sub WhenShown(Of T As Form)(Action As Action(Of T))
        RunOnForm(Function(Shown) TypeOf Shown Is T,
                  Sub(Shown)
                      ' OnActivated is called before Action so that anything the dialog does on
                      ' activation has already run when Action starts.
                      GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Shown, {EventArgs.Empty})
                      Action(CType(Shown, T))
                  End Sub)
    End Sub

    ''' <summary>Answers the next InputBox (a plain form with a text box and OK) with Text.</summary>
    Private Shared Sub AnswerInputBox(Text As String)
        ' Only the exact type Form matches, so forms of the program that derive from Form are
        ' never taken for the InputBox.
        RunOnForm(Function(Shown) Shown.GetType() Is GetType(Form) AndAlso Shown.Controls.OfType(Of TextBox).Any(),
                  Sub(Shown)
                      Shown.Controls.OfType(Of TextBox).Single().Text = Text
                      ' Setting DialogResult closes the modal box, and the InputBox returns the
                      ' text as its answer.
                      Shown.DialogResult = DialogResult.OK
                  End Sub)
    End Sub

    Private Shared Sub RunOnForm(Match As Func(Of Form, Boolean), Action As Action(Of Form))
        ' Each call gets its own timer, so several waits can be pending at once.
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick, Sub()
                                    Dim Shown As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(Open) Open.Visible AndAlso Match(Open))
                                    If Shown Is Nothing Then Exit Sub
                                    ' Disposed before Action, because Action may block in a nested
                                    ' modal loop where the timer would otherwise tick and run
                                    ' Action again.
                                    Ticker.Dispose()
                                    Action(Shown)
                                End Sub
        Ticker.Start()
    End Sub

    Private Shared Sub WaitForPort(Port As Integer)
        ' Up to 100 attempts 100 ms apart, about ten seconds in all; the first connection that
        ' succeeds returns.
        For Attempt As Integer = 1 To 100
            Try
                Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New Exception($"The mail server did not start on port {Port}")
    End Sub

#End Region

End Class
