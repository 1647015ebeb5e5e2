' Hosts an embedded project-creation control and lets the user validate an existing project,
' validate the current configuration, or create the project databases. ReadOnly, CreateDatabases
' and LicenseServiceProxy pass their values to the control as soon as they are set. LicenseInfo
' and ProjectInfo are only stored until the Load handler copies them across, once, guarded by
' bStart. Each button handler clears bEnableEvents while it works, so events arriving meanwhile
' are ignored. The Finally block then restores that flag along with the cursor and the status
' message, even when the work throws.
Namespace Forms
Public Class xCNC190010
    Inherits WinForms.eBookGeneralRibbonForm
    ''' <summary>
    ''' Reaches the control only during Load, so assigning it after the form has loaded does not
    ''' update the control; SuggestDatabaseNames also reads SerialKey from it.
    ''' </summary>
    Private m_LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
    Public Property LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
        Get
            Return m_LicenseInfo
        End Get
        Set(value As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo)
            m_LicenseInfo = value
        End Set
    End Property

    Private m_ProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
    Public Property ProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
        Get
            Return m_ProjectInfo
        End Get
        Set(value As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)
            m_ProjectInfo = value
        End Set
    End Property

    Private m_ReadOnly As Boolean
    ''' <summary>
    ''' Switches the form between two modes. True shows only the validate-existing item, and False
    ''' shows the validate-configuration and create-project items instead.
    ''' </summary>
    Public Property [ReadOnly] As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(value As Boolean)
            m_ReadOnly = value
            CreateProjectXtraUserControl1.[ReadOnly] = value
            ' Visible only when value is True, the opposite of the two items below, so exactly one
            ' mode's buttons show at a time.
            ValidateExistingButtonLayoutControlItem.Visibility = IIf(value = False, DevExpress.XtraLayout.Utils.LayoutVisibility.Never, DevExpress.XtraLayout.Utils.LayoutVisibility.Always)
            ValidateConfigurationLayoutControlItem.Visibility = IIf([value] = True, DevExpress.XtraLayout.Utils.LayoutVisibility.Never, DevExpress.XtraLayout.Utils.LayoutVisibility.Always)
            CreateProjectLayoutControlItem.Visibility = IIf([value] = True, DevExpress.XtraLayout.Utils.LayoutVisibility.Never, DevExpress.XtraLayout.Utils.LayoutVisibility.Always)
        End Set
    End Property



    Private m_CreateDatabases As Boolean
    ''' <summary>
    ''' Unlike LicenseInfo, this is forwarded immediately, so the control sees changes made after
    ''' Load as well.
    ''' </summary>
    Public Property CreateDatabases As Boolean
        Get
            Return m_CreateDatabases
        End Get
        Set(value As Boolean)
            m_CreateDatabases = value
            CreateProjectXtraUserControl1.CreateDatabases = value
        End Set
    End Property

    ''' <summary>
    ''' Has no backing field here; the proxy is stored only in the control.
    ''' </summary>
    Public Property LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
        Get
            Return CreateProjectXtraUserControl1.LicenseServiceProxy
        End Get
        Set(value As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy)
            CreateProjectXtraUserControl1.LicenseServiceProxy = value
        End Set
    End Property

    Private Sub xCNC190010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The body runs only while bStart is True and clears it first, so a later Load event does
        ' nothing.
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Me.Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name
                UserNameBarStaticItem.Caption = ""
                Try
                    ' A Nothing value leaves whatever LicenseInfo the control already holds.
                    If LicenseInfo IsNot Nothing Then
                        CreateProjectXtraUserControl1.LicenseInfo = LicenseInfo
                    End If
                    If ProjectInfo IsNot Nothing Then
                        CreateProjectXtraUserControl1.ServerRadioGroup.SelectedIndex = 1
                        ' Radio index 0 is chosen only when the Password, Estuder and Ebook
                        ' entries share one server, one user and one password. Servers and
                        ' users are compared case-insensitively and passwords exactly. If any
                        ' Password value is Nothing or any pair differs, index 1 from the line
                        ' above stays.
                        If ProjectInfo.PasswordServer IsNot Nothing AndAlso ProjectInfo.PasswordServer.Equals(ProjectInfo.EstuderServer, StringComparison.OrdinalIgnoreCase) AndAlso ProjectInfo.PasswordServer.Equals(ProjectInfo.EbookServer, StringComparison.OrdinalIgnoreCase) AndAlso ProjectInfo.PasswordUser IsNot Nothing AndAlso ProjectInfo.PasswordUser.Equals(ProjectInfo.EstuderUser, StringComparison.OrdinalIgnoreCase) AndAlso ProjectInfo.PasswordUser.Equals(ProjectInfo.EbookUser, StringComparison.OrdinalIgnoreCase) AndAlso ProjectInfo.PasswordPassword IsNot Nothing AndAlso ProjectInfo.PasswordPassword.Equals(ProjectInfo.EstuderPassword, StringComparison.Ordinal) AndAlso ProjectInfo.PasswordPassword.Equals(ProjectInfo.EbookPassword, StringComparison.Ordinal) Then
                            CreateProjectXtraUserControl1.ServerRadioGroup.SelectedIndex = 0
                        End If
                        ' ProjectInfo is handed over after the radio index is set, and
                        ' BindControls is called only afterwards, so it runs with the new
                        ' ProjectInfo already assigned.
                        CreateProjectXtraUserControl1.ProjectInfo = ProjectInfo
                        CreateProjectXtraUserControl1.BindControls()
                    Else
                        ' Without a project the server fields are cleared and the radio index is
                        ' not touched.
                        CreateProjectXtraUserControl1.ClearServerInfo()
                    End If
                Catch ex As Exception
                    MessageBox.Show($"xCNC190010_Load: {ex.Message}")
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub
    Private Sub ValidateSimpleButton_Click(sender As Object, e As EventArgs) Handles ValidateSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                SetProgramMessage("Validando proyecto existente...")
                ' Passes this form's ProjectInfo, which is Nothing when none was supplied; a False
                ' result shows no message from this form.
                If CreateProjectXtraUserControl1.ValidateExistingProject(ProjectInfo) Then
                    MessageBox.Show("Conexión OK", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                ' Any exception from validation is reported as a connection failure, with the
                ' server's message appended.
                MessageBox.Show($"Existe un problema por lo cual no es posible realizar la conexión. El servidor regresa el siguiente mensaje: {ex.Message}")
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ValidateConfigurationSimpleButton_Click(sender As Object, e As EventArgs) Handles ValidateConfigurationSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                ' A False result ends silently here, with only the status message reset.
                If CreateProjectXtraUserControl1.ValidateActualConfiguration() Then
                    MessageBox.Show("Configuracion OK", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show($"ValidateConfigurationSimpleButton_Click: {ex.Message}")
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub CreateProjectSimpleButton_Click(sender As Object, e As EventArgs) Handles CreateProjectSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                ' Only a True result closes the dialog with DialogResult.OK; on False it stays
                ' open for corrections.
                If CreateProjectXtraUserControl1.CreateProject() Then
                    MessageBox.Show("Bases de datos creadas correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    DialogResult = DialogResult.OK
                    Close()
                End If
            Catch ex As Exception
                MessageBox.Show($"CreateProjectSimpleButton_Click: {ex.Message}")
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Needs LicenseInfo to be set, since its SerialKey is read directly, and returns True whenever
    ''' the call does not throw.
    ''' </summary>
    Public Function SuggestDatabaseNames() As Boolean
        CreateProjectXtraUserControl1.SuggestDatabaseNames(LicenseInfo.SerialKey)
        Return True
    End Function
    ''' <summary>
    ''' Returns the control's result unchanged and adds no handling of its own.
    ''' </summary>
    Public Function GetNewProjectDefaultDatabase() As Boolean
        Return CreateProjectXtraUserControl1.GetNewProjectDefaultDatabase()
    End Function

 
End Class
End Namespace
