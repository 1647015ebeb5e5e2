Imports System.Reflection
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LicenseInfo = LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo

''' <summary>
''' The installation wizard xCCP180011: first-run setup (J3). The licence activation and the licence check before the
''' wizard are refused by the licence server's stand-in, so these tests begin behind them: they open the wizard as the
''' start does, with the LicenseInfo object a validated licence gives.
''' </summary>
<Collection("Program")>
Public Class InstallWizardTests
    Implements IClassFixture(Of InstalledCopy)

    Private ReadOnly Copy As InstalledCopy

    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Environment.CurrentDirectory = Copy.Folder
        [GLOBAL].CONFIG_CORP = New PROCNASA.BusinessLayer.CLS_ConfigCorp("TorsaVex")
        [GLOBAL].CONFIG_CORP.Read()
        [GLOBAL].gUsuario = Nothing
    End Sub

    <Fact>
    Public Sub J3_FirstRun_CreatesTheCentralDatabaseAndSuperUser_ThenTheProgramStartsInstalled()
        Dim Folder As String = InstalledCopy.NewFolder()
        Environment.CurrentDirectory = Folder
        ' Behind the licence activation: the licence the start hands to the wizard.
        Dim License As New LicenseInfo With {.Id = 31, .ClientId = 4, .SerialKey = "J3-SERIE", .MaximumUsers = 25, .MaximumProjects = 3, .ExpirationDate = #2030-01-01#}
        Using Boxes As New MessageBoxes
            Using Wizard As New Forms.xCCP180011 With {.LicenseInfo = License, .LicenseServiceProxy = New CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy, .IsFirstImport = True}
                Wizard.Show()
                Dim Control As WizardControl = Member(Wizard, "WizardControl")
                Control.PerformNextClick()
                Assert.Same(Member(Wizard, "DbMinetraWizardPage"), Control.SelectedPage)
                Edit(Wizard, "ServerHostTextEdit").Text = Copy.Server
                Edit(Wizard, "ServerUserTextEdit").Text = InstalledCopy.Login
                Edit(Wizard, "ServerPasswordTextEdit").Text = InstalledCopy.Password
                Assert.Equal("dbMINETRA_31", Edit(Wizard, "ServerDatabaseTextEdit").Text)
                Control.PerformNextClick()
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
                WaitFor(Function() Boxes.Shown("La licnecia J3-SERIE no tiene proyectos."), Boxes)
                Wizard.Close()
                Assert.True(Boxes.Shown("¿Desea cerrar el asistente?"))
                Assert.False(Wizard.OpenAdminProjects)
            End Using
        End Using
        Dim Settings As New PROCNASA.BusinessLayer.CLS_ConfigCorp("TorsaVex")
        Settings.Read()
        Assert.Equal({Copy.Server, "dbMINETRA_31", InstalledCopy.Login, InstalledCopy.Password, "J3-SERIE"},
                     {Settings.DbMinetraServer, Settings.DbMinetraDataBase, Settings.DbMinetraUser, Settings.DbMinetraPassword, Settings.LicenseSerial})
        Dim Users As DataTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT INICPW, LOGIN, IS_SUPER_USER FROM dbTABPASS", Settings.DbMinetraConnectionString)
        Assert.Equal(1, Users.Rows.Count)
        Assert.Equal({"ROOT", "root", "True"}, Users.Rows(0).ItemArray.Select(Function(Value) Value.ToString().Trim()).ToArray())
        Dim Service As New TorsaVexWebService.Service
        Assert.Equal("dbMINETRA_31", Service.GetDbMinetraConnection("J3-SERIE").Database)
        Assert.Equal("root", Service.GetRootUser("J3-SERIE").Login)

        Using Boxes As New MessageBoxes
            ProgramStart.RunStartup("root", "Raiz2030")
            Assert.Empty(Boxes.Texts)
        End Using
        Assert.Equal("ROOT", [GLOBAL].gUsuario.Iniciales.Trim())
    End Sub

    Private Shared Sub WaitFor(Condition As Func(Of Boolean), Boxes As MessageBoxes)
        Dim Limit As Date = Date.Now.AddSeconds(60)
        While Not Condition()
            If Date.Now > Limit Then Throw New TimeoutException("Messages: " & String.Join("|", Boxes.Texts))
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Shared Function Edit(Target As Object, Name As String) As Control
        Return Member(Target, Name)
    End Function

    Private Shared Function Member(Target As Object, Name As String) As Object
        Return StartTests.Member(Target, Name)
    End Function
End Class
