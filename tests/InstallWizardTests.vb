Imports System.Reflection
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LicenseInfo = LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo

''' <summary>
''' The installation wizard xCCP180011: first-run setup. The licence activation and the licence check before the
''' wizard are refused by the licence server's stand-in, so these tests begin behind them: they open the wizard as the
''' start does, with the LicenseInfo object a validated licence gives.
''' </summary>
<Collection("Program")>
Public Class InstallWizardTests
    Implements IClassFixture(Of InstalledCopy)

    Private ReadOnly Copy As InstalledCopy

    ''' <summary>
    ''' xUnit runs this constructor before each test: the shared InstalledCopy is made current and
    ''' gUsuario is cleared, since no one is logged in during first-run setup.
    ''' </summary>
    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Copy.MakeCurrent()
        [GLOBAL].gUsuario = Nothing
    End Sub

    <Fact>
    Public Sub FirstRun_CreatesTheCentralDatabaseAndSuperUser_GoesToTheEnd_ThenTheProgramStartsInstalled()
        Environment.CurrentDirectory = InstalledCopy.NewFolder()
        Using Boxes As New MessageBoxes
            ' Licence id 31 gives the serial J3-SERIE-31 and the database name dbMINETRA_31
            ' checked below.
            Using Wizard As Forms.xCCP180011 = OpenFirstRun(31)
                Dim Control As WizardControl = Member(Wizard, "WizardControl")
                Assert.Same(Member(Wizard, "DbMinetraWizardPage"), Control.SelectedPage)
                Edit(Wizard, "ServerHostTextEdit").Text = Copy.Server
                Edit(Wizard, "ServerUserTextEdit").Text = InstalledCopy.Login
                Edit(Wizard, "ServerPasswordTextEdit").Text = InstalledCopy.Password
                ' The database field arrives already filled with dbMINETRA_ followed by the
                ' licence id; only the server and its login are typed in.
                Assert.Equal("dbMINETRA_31", Edit(Wizard, "ServerDatabaseTextEdit").Text)
                Control.PerformNextClick()
                ' The super user page comes after background work, so the page change is awaited
                ' rather than asserted at once.
                WaitFor(Function() Control.SelectedPage Is Member(Wizard, "SuperUsuarioWizardPage"), Boxes)

                Dim SuperUser As Object = Member(Wizard, "BasicCreateSuperUserUserControl1")
                Edit(SuperUser, "InitialsTextEdit").Text = "ROOT"
                Edit(SuperUser, "NameTextEdit").Text = "Administrador General"
                Edit(SuperUser, "UserNameTextEdit").Text = "root"
                Edit(SuperUser, "PasswordTextEdit").Text = "Raiz2030"
                Edit(SuperUser, "EmailTextEdit").Text = "root@empresa.mx"
                Control.PerformNextClick()
                WaitFor(Function() Control.SelectedPage Is Member(Wizard, "MigrationWizardPage"), Boxes)
                ' The project list comes from the licence server, whose stand-in refuses it.
                WaitFor(Function() Boxes.Shown("La licnecia J3-SERIE-31 no tiene proyectos."), Boxes)
                ' Both the wizard's own work and the import control's work must end before
                ' Siguiente, or the page might not advance.
                WaitForWork(Wizard, Boxes)
                WaitForWork(Member(Wizard, "ImportProjectsXtraUserControl1"), Boxes)
                ' With nothing to import, Siguiente goes on to the product update page, then to the completion page.
                Control.PerformNextClick()
                Assert.Same(Member(Wizard, "UpdateProductsWizardPage"), Control.SelectedPage)
                WaitForWork(Member(Wizard, "UpdateProductsXtraUserControl1"), Boxes)
                Control.PerformNextClick()
                Assert.Same(Member(Wizard, "CompletionWizardPage1"), Control.SelectedPage)
                ' Ticking the check box before the last Siguiente is what makes OpenAdminProjects
                ' true.
                CType(Member(Wizard, "OpenProjectsCheckEdit"), DevExpress.XtraEditors.CheckEdit).Checked = True
                Control.PerformNextClick()
                Assert.True(Wizard.OpenAdminProjects)
            End Using
        End Using
        ' The settings are read back under the same name the program uses, to prove the wizard
        ' stored the server, database, login and serial.
        Dim Settings As New PROCNASA.BusinessLayer.CLS_ConfigCorp("TorsaVex")
        Settings.Read()
        Assert.Equal({Copy.Server, "dbMINETRA_31", InstalledCopy.Login, InstalledCopy.Password, "J3-SERIE-31"},
                     {Settings.DbMinetraServer, Settings.DbMinetraDataBase, Settings.DbMinetraUser, Settings.DbMinetraPassword, Settings.LicenseSerial})
        ' The default super administrator that the creation script makes, and the wizard's super user.
        Dim Users As DataTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT INICPW, LOGIN, IS_SUPER_USER FROM dbTABPASS ORDER BY INICPW", Settings.DbMinetraConnectionString)
        ' Rows are ordered by INICPW, so the creation script's LORVAVEX comes before the wizard's
        ' ROOT; both are super users.
        Assert.Equal({"LORVAVEX LORVAVEX True", "ROOT root True"}, Users.Rows.Cast(Of DataRow).Select(Function(Row) String.Join(" ", Row.ItemArray.Select(Function(Value) Value.ToString().Trim()))).ToArray())
        Dim Service As New TorsaVexWebService.Service
        ' The web service resolves the serial to the new database and root user, so the licence is
        ' tied to what the wizard created.
        Assert.Equal("dbMINETRA_31", Service.GetDbMinetraConnection("J3-SERIE-31").Database)
        Assert.Equal("root", Service.GetRootUser("J3-SERIE-31").Login)

        ' The next start of the program, in a process of its own: no user logged in yet.
        [GLOBAL].gUsuario = Nothing
        Using Boxes As New MessageBoxes
            ' The startup runs with the super user's login and password; no message box may
            ' appear, and gUsuario must end as ROOT.
            ProgramStart.RunStartup("root", "Raiz2030")
            Assert.Empty(Boxes.Texts)
        End Using
        Assert.Equal("ROOT", [GLOBAL].gUsuario.Iniciales.Trim())
    End Sub

    <Fact>
    Public Sub DatabasePage_NamesEachEmptyField_AndStays()
        Environment.CurrentDirectory = InstalledCopy.NewFolder()
        Using Boxes As New MessageBoxes, Wizard As Forms.xCCP180011 = OpenFirstRun(32)
            Dim Control As WizardControl = Member(Wizard, "WizardControl")
            ' The user and password fields were never filled; after the host and database are
            ' cleared, each Siguiente fills one field, so the four messages come out one per
            ' click.
            Edit(Wizard, "ServerHostTextEdit").Text = ""
            Edit(Wizard, "ServerDatabaseTextEdit").Text = ""
            Control.PerformNextClick()
            Edit(Wizard, "ServerHostTextEdit").Text = Copy.Server
            Control.PerformNextClick()
            Edit(Wizard, "ServerDatabaseTextEdit").Text = "dbMINETRA_32"
            Control.PerformNextClick()
            Edit(Wizard, "ServerPasswordTextEdit").Text = InstalledCopy.Password
            Control.PerformNextClick()
            Assert.Equal({"Debe especificar la Ip del Servidor", "Debe especificar el Nombre de la Base de datos.",
                          "Debe especificar la Constraseña de Conexion al Servidor.", "Debe especificar el Usuario de Conexion al Servidor."},
                         Boxes.Texts.Select(Function(Text) Text.Replace("DbMinetraWizardPage_PageValidating: ", "")).ToArray())
            Assert.Same(Member(Wizard, "DbMinetraWizardPage"), Control.SelectedPage)
            ' The check runs on master, since dbMINETRA_32 must not exist at all after the failed
            ' attempts.
            Dim Master As String = DataAccess.SqlHelper.BuildSQLConnectionString(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, "master")
            Assert.Equal(0, DataAccess.SqlHelper.ExecuteDatatable("SELECT name FROM sys.databases WHERE name = 'dbMINETRA_32'", Master).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SuperUserPage_ChecksTheFields_AndAnEarlyCloseAsksFirst()
        Environment.CurrentDirectory = InstalledCopy.NewFolder()
        Using Boxes As New MessageBoxes, Wizard As Forms.xCCP180011 = OpenFirstRun(33)
            Dim Control As WizardControl = Member(Wizard, "WizardControl")
            Edit(Wizard, "ServerHostTextEdit").Text = Copy.Server
            Edit(Wizard, "ServerUserTextEdit").Text = InstalledCopy.Login
            Edit(Wizard, "ServerPasswordTextEdit").Text = InstalledCopy.Password
            Control.PerformNextClick()
            WaitFor(Function() Control.SelectedPage Is Member(Wizard, "SuperUsuarioWizardPage"), Boxes)
            WaitForWork(Wizard, Boxes)

            Dim SuperUser As Object = Member(Wizard, "BasicCreateSuperUserUserControl1")
            ' Siguiente with every field empty: only the missing initials are reported.
            Control.PerformNextClick()
            Edit(SuperUser, "InitialsTextEdit").Text = "R OOT"
            Control.PerformNextClick()
            Edit(SuperUser, "InitialsTextEdit").Text = "ROOT"
            Edit(SuperUser, "NameTextEdit").Text = "Administrador"
            Edit(SuperUser, "UserNameTextEdit").Text = "root"
            Edit(SuperUser, "PasswordTextEdit").Text = "Raiz2030"
            ' The email is the only field left wrong, so this Siguiente gives the third and last
            ' message.
            Edit(SuperUser, "EmailTextEdit").Text = "sin-arroba"
            Control.PerformNextClick()
            Assert.Equal({"Especifique iniciales del usuario", "Las iniciales del usuario no pueden contener espacios", "Por favor revise el correo del usuario"}, Boxes.Texts.ToArray())
            Assert.Same(Member(Wizard, "SuperUsuarioWizardPage"), Control.SelectedPage)

            ' The central database exists now: closing warns about the super user; No keeps the wizard open.
            Boxes.Answer = Function(Text) DialogResult.No
            Wizard.Close()
            Assert.True(Wizard.Visible)
            Boxes.Answer = Function(Text) DialogResult.Yes
            Wizard.Close()
            Assert.False(Wizard.Visible)
            ' The warning is shown on both closes, so two texts begin with it.
            Assert.Equal(2, Boxes.Texts.Where(Function(Text) Text.StartsWith("Se recomienda configurar al super administrador antes de cerrar el asistente.")).Count())
        End Using
        Dim Settings As New PROCNASA.BusinessLayer.CLS_ConfigCorp("TorsaVex")
        Settings.Read()
        ' Only the creation script's LORVAVEX remains, because the page never accepted a super
        ' user.
        Assert.Equal(0, DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM dbTABPASS WHERE INICPW <> 'LORVAVEX'", Settings.DbMinetraConnectionString).Rows.Count)
    End Sub

    ''' <summary>The wizard as the start opens it after the licence activation, on its database page.</summary>
    Private Shared Function OpenFirstRun(LicenseId As Integer) As Forms.xCCP180011
        ' The serial is built from the id, so OpenFirstRun(31) gives J3-SERIE-31, and each test
        ' gets its own licence and database name.
        Dim License As New LicenseInfo With {.Id = LicenseId, .ClientId = 4, .SerialKey = $"J3-SERIE-{LicenseId}", .MaximumUsers = 25, .ExpirationDate = #2030-01-01#}
        ' IsFirstImport True starts first-run setup: the Siguiente below lands on the database
        ' page.
        Dim Wizard As New Forms.xCCP180011 With {.LicenseInfo = License, .LicenseServiceProxy = New CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy, .IsFirstImport = True}
        Wizard.Show()
        CType(Member(Wizard, "WizardControl"), WizardControl).PerformNextClick()
        Return Wizard
    End Function

    ''' <summary>
    ''' Member's result is returned as a Control because the tests only read and set its Text.
    ''' </summary>
    Private Shared Function Edit(Target As Object, Name As String) As Control
        Return Member(Target, Name)
    End Function
End Class
