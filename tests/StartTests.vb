Imports System.Reflection
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes

''' <summary>The program's start, the command-line login and the table verification.</summary>
<Collection("Program")>
Public Class StartTests
    Implements IClassFixture(Of InstalledCopy)

    ''' <summary>
    ''' The fixture's installed copy. RunChild uses its Folder.
    ''' </summary>
    Private ReadOnly Copy As InstalledCopy

    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Copy.MakeCurrent()
        ' Each test starts logged out, so a login from an earlier test does not carry over.
        [GLOBAL].gUsuario = Nothing
    End Sub

    <Fact>
    Public Sub WithoutReachableDatabase_TellsSoAndTheMainWindowOpensWithItsMenu()
        Environment.CurrentDirectory = InstalledCopy.NewFolder()
        ' The settings name a local port from FreePort, where nothing is expected to answer, so
        ' the database connection fails.
        InstalledCopy.WriteSettings($"127.0.0.1,{InstalledCopy.FreePort()}")
        Using Boxes As New MessageBoxes
            ProgramStart.RunStartup()
            ' The collected box texts, joined with "|", become the failure message.
            Assert.True(Boxes.Shown("No hay conexión a la base de datos, o verificar TorsaVex.sys"), String.Join("|", Boxes.Texts))
        End Using

        ' The main window still opens after the failed connection, with its full menu.
        Using Main As New Forms.xCCM100010
            Main.Show()
            Application.DoEvents()
            Assert.Equal("Minetra Corporativo", Main.Text)
            Dim Menu As ApplicationMenu = Member(Main, "MainApplicationMenu")
            ' The five top-level menu captions must appear in this order, with their access-key
            ' ampersands.
            Assert.Equal({"&A. Usuarios", "&B. Proyectos", "&C. Productos", "&D. Utilerias", "&E. Configuración"},
                         Menu.ItemLinks.Cast(Of BarItemLink).Select(Function(Link) Link.Caption).ToArray())
            Dim Ribbon As RibbonControl = Member(Main, "RibbonControl")
            ' The status bar carries a caption built from the assembly version of the main form's
            ' assembly.
            Assert.Contains(Ribbon.StatusBar.ItemLinks.Cast(Of BarItemLink), Function(Link) Link.Item.Caption = "LORVAVEXMINETRACorporate.v" & GetType(Forms.xCCM100010).Assembly.GetName().Version.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTorsaVexSys_TheSerialIsRefusedAndTheStartEnds()
        Dim Folder As String = InstalledCopy.NewFolder()
        ' The child starts in an empty folder that has no TorsaVex.sys.
        Dim Output As String = RunChild(Folder, "start")
        Assert.True(Output.Contains("MESSAGE: No fue posible comunicarse con el servidor de licenciamiento"), Output)
        Assert.DoesNotContain("START ENDED", Output)
        Assert.False(File.Exists(Path.Combine(Folder, "TorsaVex.sys")))
    End Sub

    <Fact>
    Public Sub InstalledCopy_ConnectsWithoutComplaint()
        Using Boxes As New MessageBoxes
            ' With the fixture's copy made current, the start connects without showing any
            ' message.
            ProgramStart.RunStartup()
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub CommandLineLogin_SetsTheUser_AndAWrongPasswordIsRefused()
        AddUser("J2A", "j2login", "Secreto1", False)
        Using Boxes As New MessageBoxes
            ' A wrong password shows the error and leaves gUsuario Nothing. The second call then
            ' logs in correctly.
            ProgramStart.RunStartup("j2login", "otra")
            Assert.True(Boxes.Shown("No existe el usuario"))
            Assert.Null([GLOBAL].gUsuario)

            ProgramStart.RunStartup("j2login", "Secreto1")
            Assert.Equal("J2A", [GLOBAL].gUsuario.Iniciales.Trim())
            ' Only one box text in total, so the successful login added no message.
            Assert.Equal(1, Boxes.Texts.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TableVerification_RunsForASuperUserOnly()
        AddUser("J26S", "j26super", "Clave26", True)
        AddUser("J26N", "j26normal", "Clave26", False)
        Using Boxes As New MessageBoxes
            ' The "CHK" option runs the table verification. A non-superuser is refused and the
            ' verification never reports success.
            ProgramStart.RunStartup("j26normal", "Clave26", "CHK")
            Assert.True(Boxes.Shown("no tiene permiso para realizar esta acción"))
            Assert.False(Boxes.Shown("Proceso de verificación terminada correctamente."))

            ' The table is dropped so the superuser's run must recreate it. The lower-case "chk"
            ' shows the option is accepted in either case.
            DataAccess.SqlHelper.ExecuteNonQuery("DROP TABLE dbLEVELS_PROJECT", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            [GLOBAL].gUsuario = Nothing
            ProgramStart.RunStartup("j26super", "Clave26", "chk")
            Assert.True(Boxes.Shown("Proceso de verificación terminada correctamente."), String.Join("|", Boxes.Texts))
        End Using
        Dim Levels As DataTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM dbLEVELS_PROJECT", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        ' After verification the recreated dbLEVELS_PROJECT exists and is empty.
        Assert.Equal(0, Levels.Rows.Count)
    End Sub

    <Fact>
    Public Sub UnknownOption_EndsTheStartWithItsMessage()
        AddUser("J2O", "j2option", "Clave2", True)
        ' The child runs in the copy's folder with a valid superuser, so the only failure left is
        ' the unknown option.
        Dim Output As String = RunChild(Copy.Folder, "start", "j2option", "Clave2", "XYZ")
        Assert.Contains("MESSAGE: No existe la opción ""XYZ"".", Output)
        Assert.DoesNotContain("START ENDED", Output)
    End Sub

    <Fact>
    Public Sub ALoginWithoutItsPassword_StartsAsWithNoArguments()
        ' A login with no password is handled as a start with no arguments, reaching "START ENDED"
        ' with no message.
        Dim Output As String = RunChild(Copy.Folder, "start", "j2alone")
        Assert.DoesNotContain("MESSAGE:", Output)
        Assert.Contains("START ENDED", Output)
    End Sub

    ''' <summary>Adds a user to the central database as a logged-in administrator does (CLS_Usuario_BAL.Insert).</summary>
    Private Sub AddUser(Initials As String, Login As String, Password As String, SuperUser As Boolean)
        ' The insert runs as an administrator with ID 1 and is logged out afterwards. Every user
        ' joins "Grupo Default".
        [GLOBAL].gUsuario = New CLS_USUARIO With {.ID = 1, .Iniciales = "ADMIN"}
        Dim User As New CLS_USUARIO With {.Iniciales = Initials, .Nombre = "Usuario " & Initials, .Login = Login, .Password = Password,
                                         .Correo = "", .Dias = "1111100", .IsSuperUser = SuperUser,
                                         .ClavePuesto = "", .Codigo = "", .InicialesJefe = "", .Telefono = ""}
        User.GroupsNames.Add("Grupo Default")
        Assert.True(CLS_Usuario_BAL.Insert(User) > 0)
        [GLOBAL].gUsuario = Nothing
    End Sub

    Friend Shared Function Member(Target As Object, Name As String) As Object
        ' Reads an instance property of any visibility by name. If no such property exists,
        ' GetProperty returns Nothing and the call throws a NullReferenceException.
        Return Target.GetType().GetProperty(Name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Target)
    End Function

    ''' <summary>Runs ChildProgram in a process of its own in Folder and returns what it printed.</summary>
    Friend Shared Function RunChild(Folder As String, ParamArray Arguments As String()) As String
        ' The child is the test assembly itself, run under mono with the given arguments, and its
        ' working directory is set to Folder.
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LORVAVEX.MINETRA.Corporate.Tests.exe")
        Dim Info As New ProcessStartInfo("mono", $"""{Exe}"" {String.Join(" ", Arguments)}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = Folder}
        Using Child As Process = Process.Start(Info)
            ' Standard output is read to the end before waiting, so a full output pipe cannot keep
            ' the child from exiting. Standard error is read only afterwards.
            Dim Output As String = Child.StandardOutput.ReadToEnd()
            ' The child gets 60 seconds before the test fails as hung.
            Assert.True(Child.WaitForExit(60000), "the child process hangs")
            Return Output & Child.StandardError.ReadToEnd()
        End Using
    End Function
End Class
