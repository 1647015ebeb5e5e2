Imports System.Globalization
Imports System.Threading
Imports LORVAVEX
Imports LORVAVEX.MINETRA.Corporate.TorsaVexWebService
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes

Namespace My
Partial Friend Class MyApplication

    Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        Try

            ' These global flags are set first, before any configuration is read or any dialog
            ' opens.
            PROCNASA.GLOBAL.LoadFromDbMinetra = True
            MINETRA.CoreFoundation.eBook.ModFunciones.REQUIRED_ADMINISTRATOR_PERMISSIONS = True

            ' The thread uses an es-MX culture with "/" and ":" forced as the date and time
            ' separators, so dates and times on this thread format and parse with those
            ' characters.
            Dim CultureInfo As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("es-MX")
            CultureInfo.DateTimeFormat.DateSeparator = "/"
            CultureInfo.DateTimeFormat.TimeSeparator = ":"
            Thread.CurrentThread.CurrentCulture = CultureInfo


            ' The corporate configuration is created and read, and then CLAVE_SISTEMA is
            ' overwritten with the resource value whatever Read loaded.
            PROCNASA.GLOBAL.CONFIG_CORP = New CLS_ConfigCorp("TorsaVex")
            PROCNASA.GLOBAL.CONFIG_CORP.Read()
            PROCNASA.GLOBAL.CONFIG_CORP.CLAVE_SISTEMA = My.Resources.SystemName
            PROCNASA.GLOBAL.CONFIG.Server = "."

            'Verificar solo si no se ha configurado el archivo TorsaVex.sys, es para verificar primera vez que se instala TorsaVex.
            If String.IsNullOrWhiteSpace(PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraServer) Then
                ' This proxy is handed to each license dialog, and the serial dialog may return a
                ' different instance that replaces it.
                Dim lsBal As New MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
                Dim licenseInfo As MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo = Nothing

                'Consultar Numero de Serie.
                Using xForm As New MINETRA.WinForms.Chk_Net.Forms.xCNC140010
                    xForm.UserLogin = My.Application.UserLogin
                    xForm.LicenseServiceProxy = lsBal
                    ' Cancelling the serial dialog, or getting no license back, ends the process
                    ' with exit code 0.
                    If xForm.ShowDialog() = DialogResult.OK AndAlso xForm.LicenseInfo IsNot Nothing Then
                        licenseInfo = xForm.LicenseInfo
                        lsBal = xForm.LicenseServiceProxy
                    Else
                        Environment.Exit(0)
                    End If
                End Using

                Dim adminHasBeenValidated As Boolean = False

                ' For an Initial license the admin dialog's result is ignored, and validation
                ' counts as done once the dialog closes.
                If licenseInfo.Initial Then

                    'If xForm.LicenseInfo.Initial is True then we need to validate the Admin user.
                    Using xForm As New MINETRA.WinForms.Chk_Net.Forms.xCNC150010
                        xForm.LicenseInfo = licenseInfo
                        xForm.LicenseServiceProxy = lsBal

                        xForm.ShowDialog()
                        adminHasBeenValidated = True

                    End Using

                Else

                    'If xForm.LicenseInfo.Initial is False then we need to validate credentials of user.
                    Using xForm As New MINETRA.WinForms.Chk_Net.Forms.xCNC160010
                        xForm.LicenseInfo = licenseInfo
                        xForm.LicenseServiceProxy = lsBal

                        ' For other licenses both an OK result and the form's own
                        ' AdminHasBeenValidated flag are required.
                        adminHasBeenValidated = xForm.ShowDialog() = DialogResult.OK AndAlso xForm.AdminHasBeenValidated

                    End Using

                End If

                If Not adminHasBeenValidated Then
                    Environment.Exit(0)
                End If


                Dim web_Bal As New MINETRA.Corporate.BusinessLayer.CLS_TorsaVexWebService_BAL
                Dim ConnectionInfo As New CLS_SQLConnectionInfo
                ' The connection parameters come from the web service by serial key; this replaces
                ' the instance created on the previous line.
                ConnectionInfo = web_Bal.GetDbMinetraConnection(licenseInfo.SerialKey)

                ' The received values are stored in CONFIG_CORP, the schema is loaded, and then
                ' the configuration is saved. This happens only when parameters were returned.
                If ConnectionInfo IsNot Nothing Then
                    PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial = licenseInfo.SerialKey
                    PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraServer = ConnectionInfo.Server
                    PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraDataBase = ConnectionInfo.Database
                    PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraUser = ConnectionInfo.UserName
                    PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraPassword = ConnectionInfo.Password
                    PROCNASA.GLOBAL.CONFIG_CORP.CLAVE_SISTEMA = My.Resources.SystemName
                    PROCNASA.GLOBAL.CONFIG_CORP.LoadXMLSchema()
                    PROCNASA.GLOBAL.CONFIG_CORP.Save()
                End If
                'Verificar si fue posible obtener los parametros de conexión y que sea posible la conexión.
                If ConnectionInfo Is Nothing OrElse Not MINETRA.Corporate.Classes.Funciones.VerifyDatabaseConnection(PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString) Then
                    'Si no se puede hacer la conexión, se solicitan los parámetros.
                    Using xFormImport As New MINETRA.Corporate.Forms.xCCP180011
                        ' The import form opens when no parameters came back or the saved ones
                        ' cannot connect. It receives the possibly null connection info, and
                        ' unless it sets OpenAdminProjects the process exits.
                        xFormImport.LicenseInfo = licenseInfo
                        xFormImport.LicenseServiceProxy = lsBal
                        xFormImport.IsFirstImport = True
                        xFormImport.connectionInfo = ConnectionInfo
                        xFormImport.ShowDialog()
                        If Not xFormImport.OpenAdminProjects Then
                            Environment.Exit(0)
                        End If
                    End Using
                End If

            End If

            ' This check covers both paths: a configuration that was already present and one just
            ' set up above. Without a working connection, startup ends with a message.
            If MINETRA.Corporate.Classes.Funciones.VerifyDatabaseConnection(PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString) Then
                'Verificar si se pasan parámetros por línea de comandos.
                If PROCNASA.GLOBAL.gUsuario Is Nothing OrElse PROCNASA.GLOBAL.gUsuario.Login.Trim = "" Then
                    ' Command-line layout is login, password, option key, then option parameters.
                    ' For "ana pw CHK x y", the user ana is loaded, CLS_MenuOption gets "CHK", and
                    ' ParameterList gets "x" and "y".
                    If e.CommandLine.Count > 1 Then
                        If CLS_USUARIO.ExistUsuarioDbMinetra(e.CommandLine(0), e.CommandLine(1), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString) Then
                            PROCNASA.GLOBAL.gUsuario = CLS_USUARIO.GetUsuarioByLoginDbMinetra(e.CommandLine(0))
                        Else
                            MessageBox.Show("No existe el usuario", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            ' Return only leaves this handler; e.Cancel is not set here.
                            Return
                        End If

                        'Realizar la acción requerida (SASS200121).
                        If e.CommandLine.Count > 2 Then
                            Dim MenuOption As New MINETRA.Corporate.Classes.CLS_MenuOption(e.CommandLine(2))

                            'Si se indicaron parámetros, los ponemos en la lista de parámetros de la opción de menú.
                            If e.CommandLine.Count > 3 Then
                                ' Arguments from the fourth onward are added in order.
                                For index As Integer = 3 To e.CommandLine.Count - 1
                                    MenuOption.ParameterList.Add(e.CommandLine(index))
                                Next
                            End If

                            ' An exception from the option reaches the outer Catch, which shows it
                            ' and exits the process.
                            MenuOption.PerformOption()
                            Return
                        End If
                    End If
                End If
            Else
                ' Return only leaves this handler; e.Cancel is not set here.
                MessageBox.Show("No hay conexión a la base de datos, o verificar TorsaVex.sys", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

        Catch ex As Exception
            ' The caption is the name of the method that threw, and every caught error ends the
            ' process with exit code 0.
            MessageBox.Show(ex.Message, ex.TargetSite.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Environment.Exit(0)
        End Try
    End Sub
End Class
End Namespace
