' Edits the program's general configuration in a wizard: the SMTP settings and the administrator
' email addresses are bound to a loaded configuration object, and the proxy settings are copied by
' hand between that object and a proxy user control. On first activation the form creates the
' business object, loads the configuration and binds the controls. When the proxy page is
' validated, pending edits are committed, the administrator emails are checked, the proxy values
' are copied back and the object is saved. Only a successful save enables Next on the completion
' page. The bEnableEvents flag is shared by the handlers and stops them from re-entering while one
' is busy.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports DevExpress.XtraEditors.Controls
Namespace Forms
Public Class xESC320010

#Region "Campos"

    ''' <summary>
    ''' Set in the Activated handler; the bound controls write into it directly, so it holds the
    ''' user's edits until Save is called.
    ''' </summary>
    Private m_objConfig As CLS_Config_Info
    Private m_GeneralConfigBAL As CLS_Config_BAL

#End Region

    Private Sub ProxyWizardPage_PageValidating(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProxyWizardPage.PageValidating

        ' The completion page is locked first; in this handler Back stays disabled, and Next is
        ' re-enabled only after Save returns without error.
        Me.CompletionWizardPage1.AllowBack = False
        Me.CompletionWizardPage1.AllowNext = False

        ' The flag is cleared while work runs and restored in Finally, so nested events fired by
        ' the code below do nothing.
        If bEnableEvents Then

            bEnableEvents = False
            Cursor = Cursors.WaitCursor

            Try

                ' EndCurrentEdit pushes each control's value into m_objConfig through its binding,
                ' so a value still being typed when the page changes is included in the save.
                ServerTextEdit.DataBindings("Text").BindingManagerBase.EndCurrentEdit()
                SmtpPortSpinEdit.DataBindings("EditValue").BindingManagerBase.EndCurrentEdit()
                smtploginTextEdit.DataBindings("Text").BindingManagerBase.EndCurrentEdit()
                SmtpPassTextEdit.DataBindings("Text").BindingManagerBase.EndCurrentEdit()
                SmtpSSLCheckEdit.DataBindings("Checked").BindingManagerBase.EndCurrentEdit()
                SetProgramMessage("Guardando la configuración. Espere un momento por favor...")

                ' When this fails, FormIsValid has already shown its own message; nothing is saved
                ' and Next stays disabled.
                If FormIsValid() Then

                    With m_objConfig
                        .ProxyServer = ProxyConfigurationXtraUserControl1.ProxyServer
                        .ProxyPort = ProxyConfigurationXtraUserControl1.ProxyPort
                        .ProxyDomain = ProxyConfigurationXtraUserControl1.ProxyDomain
                        .ProxyLogin = ProxyConfigurationXtraUserControl1.ProxyUserName
                        .ProxyPass = ProxyConfigurationXtraUserControl1.ProxyPass
                    End With

                    Try
                        Me.m_GeneralConfigBAL.Save(m_objConfig)

                        Me.CompletionWizardPage1.AllowNext = True
                    Catch ex As Exception

                        ' The wrapped exception is caught by the outer Catch below, which logs it
                        ' and shows it.
                        Throw New Exception(String.Format("Se produjo un error insesperado a la hora de intentar guardar: {0}", ex.Message))

                    End Try


                End If

            Catch ex As Exception

                Dim strErrorMsg As String
                strErrorMsg = String.Format("SaveBarLargeButtonItem_ItemClick: {0}", ex.Message)
                ' Errors are written to the Windows Application event log and then shown to the
                ' user.
                CLS_EventLog.WriteToEventLog(strErrorMsg, "Estuder", EventLogEntryType.Error, "Application")
                MessageBox.Show(strErrorMsg)

            Finally

                SetProgramMessage("")
                bEnableEvents = True
                Cursor = Cursors.Default

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Setting e.Valid to False keeps the wizard on this page; if both fields are empty, the port
    ''' message replaces the server message.
    ''' </summary>
    Private Sub SmtpWizardPage_PageValidating(ByVal sender As Object, ByVal e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles SmtpWizardPage.PageValidating

        If String.IsNullOrEmpty(ServerTextEdit.Text) Then
            e.ErrorText = "Debe espesificar el servidor de correo de salida."
            e.Valid = False
        End If

        If String.IsNullOrEmpty(SmtpPortSpinEdit.EditValue) Then
            e.ErrorText = "Debe espesificar el puerto del serdidor de corre."
            e.Valid = False
        End If

    End Sub

    Private Sub xESC320010_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' bStart limits loading to the first activation, so returning to the form does not reload
        ' the configuration and discard the bound edits.
        If bStart Then
            bStart = False
            If bEnableEvents Then

                bEnableEvents = False
                Cursor = Cursors.WaitCursor

                Try
                    FormNameBarStaticItem.Caption = Name
                    'Establece la conexion con las variables generales.
                    m_GeneralConfigBAL = New CLS_Config_BAL
                    m_objConfig = m_GeneralConfigBAL.GetConfig()
                    BindControls()
                Catch ex As Exception
                    Dim strErrorMsg As String
                    strErrorMsg = String.Format("xESC320010_Activated: {0}", ex.Message)
                    CLS_EventLog.WriteToEventLog(strErrorMsg, "Estuder", EventLogEntryType.Error, "Application")
                    MessageBox.Show(strErrorMsg)
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True
                    Cursor = Cursors.Default
                End Try

            End If
        End If

    End Sub

    Private Sub TestMailSimpleButton_Click(sender As Object, e As EventArgs) Handles TestMailSimpleButton.Click

        Try
            Dim sNewMailDestiny As String = InputBox("Correo destino", "Información")
            Dim listMailDestiny As List(Of String) = sNewMailDestiny.Split(";"c).Select(Function(m) m.Trim()).ToList()

            If listMailDestiny.TrueForAll(Function(m) CLS_Email.IsValidEmailAddress(m)) Then
                Dim iRet As Integer

                Dim strHostSender As String = ServerTextEdit.Text
                ' The test uses the current control values rather than the saved configuration, so
                ' settings can be tested before they are saved.
                Dim iPortSender As Integer = Convert.ToInt32(SmtpPortSpinEdit.Value)
                Dim strUserNameSender As String = smtploginTextEdit.Text
                Dim strPasswordSender As String = SmtpPassTextEdit.Text
                Dim strSubject As String = "Correo de prueba"
                Dim bEnableSsl As Boolean = SmtpSSLCheckEdit.Checked

                ' The login is also passed as the sender address; a return value of 0 is treated
                ' as success and anything else as a bad configuration.
                iRet = CLS_Email.SendEmailMessage(strHostSender, iPortSender, strUserNameSender, strPasswordSender, strUserNameSender, strSubject, listMailDestiny, "Correo de Prueba", "Mensaje de prueba", False, True, Nothing, bEnableSsl)
                If iRet = 0 Then
                    MessageBox.Show("Correo electrónico configurado correctamente", "Información")
                Else
                    MessageBox.Show("Configuración incorrecta", "Información")
                End If
            Else
                MessageBox.Show("Correo electrónico inválido", "Información")
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SC130011_TestMailSimpleButton_Click: {0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' The existing bindings are cleared first so that a repeated call does not add a second
    ''' binding for the same property; the function always returns True.
    ''' </summary>
    Private Function BindControls() As Boolean

        EmailTextEdit.DataBindings.Clear()
        ServerTextEdit.DataBindings.Clear()
        SmtpPortSpinEdit.DataBindings.Clear()
        smtploginTextEdit.DataBindings.Clear()
        SmtpPassTextEdit.DataBindings.Clear()
        SmtpSSLCheckEdit.DataBindings.Clear()

        With m_objConfig
            EmailTextEdit.DataBindings.Add("Text", m_objConfig, "AdministratorEmail")
            ServerTextEdit.DataBindings.Add("Text", m_objConfig, "SmtpServer")
            SmtpPortSpinEdit.DataBindings.Add("EditValue", m_objConfig, "SmtpPort")
            smtploginTextEdit.DataBindings.Add("Text", m_objConfig, "SmtpLogin")
            SmtpPassTextEdit.DataBindings.Add("Text", m_objConfig, "SmtpPass")
            SmtpSSLCheckEdit.DataBindings.Add("Checked", m_objConfig, "SmtpSSL")

            ' The proxy control is not data-bound. Its values are copied in here and read back in
            ' ProxyWizardPage_PageValidating.
            Me.ProxyConfigurationXtraUserControl1.ProxyServer = .ProxyServer
            Me.ProxyConfigurationXtraUserControl1.ProxyPort = .ProxyPort
            Me.ProxyConfigurationXtraUserControl1.ProxyDomain = .ProxyDomain
            Me.ProxyConfigurationXtraUserControl1.ProxyUserName = .ProxyLogin
            Me.ProxyConfigurationXtraUserControl1.ProxyPass = .ProxyPass


        End With

        Return True

    End Function

    Private Function FormIsValid() As Boolean

        Try
            ' An empty administrator email is accepted; only a non-empty value is checked.
            If Not String.IsNullOrEmpty(Me.EmailTextEdit.Text) Then

                Dim strEmails() As String = Split(Me.EmailTextEdit.Text, ";")
                For Each emailAdmin As String In strEmails

                    If Not CLS_Email.IsValidEmailAddress(emailAdmin.Trim()) Then

                        MessageBox.Show("El formato de correo electrónico del administrador no es válido.")
                        Me.EmailTextEdit.Focus()
                        Return False

                    End If
                Next

            End If

            Return True
        Catch ex As Exception
            Dim strErrorMsg As String
            strErrorMsg = String.Format("FormIsValid: {0}", ex.Message)
            CLS_EventLog.WriteToEventLog(strErrorMsg, "Estuder", EventLogEntryType.Error, "Application")
            MessageBox.Show(strErrorMsg)

            Return False
        End Try

    End Function

    ''' <summary>
    ''' The Glyph button switches the password between masked and shown; image index 1 marks the
    ''' shown state and 0 the masked state.
    ''' </summary>
    Private Sub SmtpPassTextEdit_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles SmtpPassTextEdit.ButtonClick
        If e.Button.Kind = ButtonPredefines.Glyph Then
            If SmtpPassTextEdit.Properties.UseSystemPasswordChar Then
                SmtpPassTextEdit.Properties.UseSystemPasswordChar = False
                e.Button.ImageOptions.ImageIndex = 1
            Else
                SmtpPassTextEdit.Properties.UseSystemPasswordChar = True
                e.Button.ImageOptions.ImageIndex = 0
            End If
        End If
    End Sub
End Class
End Namespace
