Imports System.Threading
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess

''' <summary>
''' Project permissions of a user (Usuarios > "Permisos de Proyectos") and of a group (Grupos > "Permisos
''' de proyectos"), replicated into the projects' Password databases.
''' The projects reach dbPROJECTS through the licence-gated import, which the licence stand-in refuses: the tests
''' begin behind it, with the licence serial an installed copy has and projects saved with the program's own
''' CLS_Proyecto_BAL.Save, their databases made with CoreFoundation's create methods.
''' </summary>
<Collection("Program")>
Public Class ProjectPermissionsTests
    Implements IClassFixture(Of InstalledCopy)

    Private ReadOnly Copy As InstalledCopy

    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Environment.CurrentDirectory = Copy.Folder
        ' The program's own start, as the installed copy runs it (TorsaVex.sys, central database).
        ProgramStart.RunStartup()
        [GLOBAL].gUsuario = New CLS_USUARIO With {.ID = 1, .Iniciales = "ADMIN"}
    End Sub

    <Fact>
    Public Sub Guardar_ReplicatesTheUserIntoTheGrantedProject_AndKeepsItWhereAPermitStillGrantsIt()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "SERIE-J7"
        Dim Granted As CLS_ProjectInfo = AddProject("J7A", 71)
        Dim Removed As CLS_ProjectInfo = AddProject("J7B", 72)
        AddUser("J7U", "PUESTO7", "GRUPO7")
        ' Before: the user holds a permit on the second project, replicated there by an earlier Guardar.
        Dim Before As New CoreFoundation.Corp.EntityObjects.CLS_ProjectPermission_Info With {.ProjectKey = "J7B", .Permit = True, .Nivel = 99, .Replicated = True}
        Call New CLS_ProjectPermit_BAL().SaveProjectPermissions("J7U", New List(Of CoreFoundation.Corp.EntityObjects.CLS_ProjectPermission_Info) From {Before})
        Assert.True(CLS_ProjectPermit_BAL.ReplicateUser("J7U", "J7B"))
        Assert.Equal(1, Users(Removed, "J7U").Rows.Count)

        Dim Marks As String = ""
        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Main.Show()
            Dim Screen As Form = OpenScreen(Main, "UsuariosBarButtonItem", "InicpwGridColumn", "J7U")
            OpenDialog(Of ABCP.Forms.xPWC300010)(Screen,
                Sub(Dialog)
                    Dim View As GridView = StartTests.Member(Dialog, "ProjectsGridView")
                    Marks = String.Join(",", Enumerable.Range(0, View.RowCount).Select(Function(h) $"{View.GetRowCellValue(h, "ProjectKey")}={View.IsRowSelected(h)}"))
                    View.SelectRow(RowOf(View, "J7A"))
                    View.UnSelectRow(RowOf(View, "J7B"))
                    Click(Dialog, "AssignAdminBarButtonItem")
                    Click(Dialog, "SaveBarButtonItem")
                End Sub)
            Assert.True(Boxes.Shown("Permisivos de proyecto guardados correctamente."), String.Join("|", Boxes.Texts))
        End Using
        Assert.Equal("J7A=False,J7B=True", Marks)

        Dim Permits As DataTable = Central("SELECT PROJECTKEY, PERMIT, NIVEL, REPLICATED FROM dbPROJECTPERMIT WHERE INICIALES = 'J7U' ORDER BY PROJECTKEY")
        Assert.Equal({"J7A True 1 True", "J7B False 99 True"}, Rows(Permits))
        Dim User As DataTable = Users(Granted, "J7U")
        Assert.Equal(1, User.Rows.Count)
        Assert.Equal("PUESTO7", CStr(User.Rows(0)("CVEPUESS")))
        Assert.Equal("GRUPO7", CStr(User.Rows(0)("GROUP_NAME")))
        ' The unchecked project: Guardar asks whether a permit still grants it before it saves the new ones, and the old one does.
        Assert.Equal(1, Users(Removed, "J7U").Rows.Count)
    End Sub

    <Fact>
    Public Sub ActualizarProyectos_TheLicenceServerRefuses_AndTheFormSaysSo()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "SERIE-J7R"
        AddProject("J7R", 73)
        AddUser("J7R", "PUESTO7R", "GRUPO7R")
        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Main.Show()
            Dim Screen As Form = OpenScreen(Main, "UsuariosBarButtonItem", "InicpwGridColumn", "J7R")
            OpenDialog(Of ABCP.Forms.xPWC300010)(Screen,
                Sub(Dialog)
                    Click(Dialog, "ActualizarProyectosBarButtonItem")
                    Dialog.BeginInvoke(Sub() Dialog.Close())
                End Sub)
            ' The refused list is Nothing, which the load's guard refuses with its own message.
            Assert.True(Boxes.Shown("ActualizarProyectosBarButtonItem_ItemClick: No hay proyectos para cargar"), String.Join("|", Boxes.Texts))
            Assert.False(Boxes.Shown("Sincronización realizada correctamente."))
        End Using
        Assert.False(File.Exists(Path.Combine(Copy.Folder, CLS_Project.PROJECTS_FILE_NAME)))
    End Sub

    <Fact>
    Public Sub SuperUser_HasEveryProjectMarked_AndGuardarWritesNothing()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "SERIE-J7S"
        Dim Project As CLS_ProjectInfo = AddProject("J7S", 74)
        AddUser("J7S", "PUESTO7S", "GRUPO7S", True)
        Dim Marks As String = ""
        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Main.Show()
            Dim Screen As Form = OpenScreen(Main, "UsuariosBarButtonItem", "InicpwGridColumn", "J7S")
            OpenDialog(Of ABCP.Forms.xPWC300010)(Screen,
                Sub(Dialog)
                    Dim View As GridView = StartTests.Member(Dialog, "ProjectsGridView")
                    Marks = $"{View.IsRowSelected(0)} {View.GetRowCellValue(0, "Nivel")}"
                    Click(Dialog, "SaveBarButtonItem")
                End Sub)
            Assert.True(Boxes.Shown("Permisivos de proyecto guardados correctamente."), String.Join("|", Boxes.Texts))
        End Using
        Assert.Equal("True True", Marks)
        Assert.Equal(0, Central("SELECT * FROM dbPROJECTPERMIT WHERE INICIALES = 'J7S'").Rows.Count)
        Assert.Equal(0, Users(Project, "J7S").Rows.Count)
    End Sub

    <Fact>
    Public Sub Guardar_ReplicatesTheGroupsUsersIntoTheCheckedProject_AndRemovesThemFromTheOther()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "SERIE-J9"
        Dim Granted As CLS_ProjectInfo = AddProject("J9A", 91)
        Dim Removed As CLS_ProjectInfo = AddProject("J9B", 92)
        AddUser("J9U", "PUESTO9", "GRUPO9")
        ' Before: the group holds a permit on the second project, its user replicated there by an earlier Guardar.
        Dim Before As New CoreFoundation.Corp.EntityObjects.CLS_ProjectGroupPermission_Info With {.ProjectCode = "J9B", .Permit = True}
        Call New CLS_ProjectPermitGroup_BAL().SavePermissions("GRUPO9", New List(Of CoreFoundation.Corp.EntityObjects.CLS_ProjectGroupPermission_Info) From {Before})
        Assert.True(CLS_ProjectPermit_BAL.ReplicateUser("J9U", "J9B"))

        Dim Marks As String = ""
        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Main.Show()
            Dim Screen As Form = OpenScreen(Main, "GruposBarButtonItem", "NombreGridColumn", "GRUPO9")
            OpenDialog(Of ABCP.Forms.xPWC340010)(Screen,
                Sub(Dialog)
                    Dim View As GridView = StartTests.Member(Dialog, "ProjectsGridView")
                    Marks = String.Join(",", Enumerable.Range(0, View.RowCount).Select(Function(h) $"{View.GetRowCellValue(h, "ProjectKey")}={View.IsRowSelected(h)}"))
                    View.SelectRow(RowOf(View, "J9A"))
                    View.UnSelectRow(RowOf(View, "J9B"))
                    Click(Dialog, "SaveBarButtonItem")
                End Sub)
            Assert.True(Boxes.Shown("Permisivos de proyecto guardados correctamente."), String.Join("|", Boxes.Texts))
        End Using
        Assert.Equal("J9A=False,J9B=True", Marks)

        Dim Permits As DataTable = Central("SELECT PROJECT_CODE, PERMIT, LICENSE FROM dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = 'GRUPO9' ORDER BY PROJECT_CODE")
        Assert.Equal({"J9A True SERIE-J9", "J9B False SERIE-J9"}, Rows(Permits))
        Dim User As DataTable = Users(Granted, "J9U")
        Assert.Equal(1, User.Rows.Count)
        Assert.Equal("GRUPO9", CStr(User.Rows(0)("GROUP_NAME")))
        Assert.Equal(0, Users(Removed, "J9U").Rows.Count)
    End Sub

    <Fact>
    Public Sub Guardar_WithoutProjects_SaysThereAreNone()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "SERIE-J9-SIN-PROYECTOS"
        AddUser("J9N", "PUESTO9N", "GRUPO9N")
        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Main.Show()
            Dim Screen As Form = OpenScreen(Main, "GruposBarButtonItem", "NombreGridColumn", "GRUPO9N")
            OpenDialog(Of ABCP.Forms.xPWC340010)(Screen,
                Sub(Dialog)
                    Click(Dialog, "SaveBarButtonItem")
                    Dialog.BeginInvoke(Sub() Dialog.Close())
                End Sub)
            Assert.Equal("SaveBarButtonItem_ItemClick: No hay proyectos para asignar permisivos.", Boxes.Texts.Last())
        End Using
        Assert.Equal(0, Central("SELECT * FROM dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = 'GRUPO9N'").Rows.Count)
    End Sub

#Region "Set-up and read-back"
    ''' <summary>A project of the current licence serial, its three databases made by CoreFoundation and saved with CLS_Proyecto_BAL.Save.</summary>
    Private Function AddProject(Key As String, Id As Integer) As CLS_ProjectInfo
        Dim Project As New CLS_ProjectInfo With {
            .Id = Id, .ProjectKey = Key, .ProjectName = "Proyecto " & Key, .ConfigurationName = "Proyecto " & Key, .Exe_Version = "1.0.0",
            .LicenseSerial = [GLOBAL].CONFIG_CORP.LicenseSerial,
            .PasswordServer = Copy.Server, .PasswordUser = InstalledCopy.Login, .PasswordPassword = InstalledCopy.Password, .PasswordDatabase = Key & "_Password",
            .EstuderServer = Copy.Server, .EstuderUser = InstalledCopy.Login, .EstuderPassword = InstalledCopy.Password, .EstuderDatabase = Key & "_Estuder",
            .EbookServer = Copy.Server, .EbookUser = InstalledCopy.Login, .EbookPassword = InstalledCopy.Password, .EbookDatabase = Key & "_eBook"}
        Dim Databases As New CLS_Project
        Databases.CreatePassDatabase(Project)
        Databases.CreateEstuderDatabase(Project)
        Databases.CreateEbookDatabase(Project)
        Assert.True(New CLS_Proyecto_BAL().Save(Project, Project.LicenseSerial) > 0)
        Return Project
    End Function

    ''' <summary>A central position, group and user in them, as the Puestos, Grupos and Usuarios screens save them.</summary>
    Private Sub AddUser(Initials As String, Position As String, Group As String, Optional SuperUser As Boolean = False)
        CLS_Puesto_BAL.Insert(New CLS_PUESTO With {.Clave = Position, .Descripcion = "Puesto " & Position, .Dias = "1111111"})
        CLS_Grupo_BAL.Insert(New CLS_GROUP With {.Clave = Group, .Descripcion = "Grupo " & Group, .Dias = "1111111"})
        Dim User As New CLS_USUARIO With {.Iniciales = Initials, .Nombre = "Usuario " & Initials, .Login = Initials.ToLower(), .Password = "Clave1",
                                         .Correo = "", .Dias = "1111100", .ClavePuesto = Position, .IsSuperUser = SuperUser, .Codigo = "", .InicialesJefe = "", .Telefono = ""}
        User.GroupsNames.Add(Group)
        Assert.True(CLS_Usuario_BAL.Insert(User) > 0)
    End Sub

    Private Shared Function Central(Sql As String) As DataTable
        Return SqlHelper.ExecuteDatatable(Sql, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
    End Function

    ''' <summary>The user as the project's Password database holds it (CVEPUESS of its position, GROUP_NAME of its group).</summary>
    Private Shared Function Users(Project As CLS_ProjectInfo, Initials As String) As DataTable
        Dim Connection As String = SqlHelper.BuildSQLConnectionString(Project.PasswordServer, Project.PasswordUser, Project.PasswordPassword, Project.PasswordDatabase)
        Return SqlHelper.ExecuteDatatable("SELECT usr.INICPW, pue.CVEPUESS, rel.GROUP_NAME FROM dbTABPASS usr LEFT JOIN dbTABPUESS pue ON pue.ID = usr.PUESTO " &
                                          "LEFT JOIN dbREL_GROUP_USER rel ON rel.INICPW = usr.INICPW WHERE usr.INICPW = @INICPW", Connection,
                                          New SqlClient.SqlParameter("@INICPW", Initials))
    End Function

    Private Shared Function Rows(Table As DataTable) As String()
        Return Table.Rows.Cast(Of DataRow).Select(Function(Row) String.Join(" ", Row.ItemArray.Select(Function(Value) Convert.ToString(Value)))).ToArray()
    End Function
#End Region

#Region "Driving the screens"
    ''' <summary>Opens a screen from the main window's menu item, waits for its list and focuses the row whose column holds Value.</summary>
    Private Shared Function OpenScreen(Main As Form, MenuItem As String, Column As String, Value As String) As Form
        Click(Main, MenuItem)
        Dim Screen As Form = Main.MdiChildren.Single()
        Dim View As GridView = StartTests.Member(Screen, "DataGridView")
        Dim KeyColumn As GridColumn = StartTests.Member(Screen, Column)
        Dim Found As Integer = -1
        Dim Limit As Date = Date.Now.AddSeconds(30)
        Do While Found < 0 AndAlso Date.Now < Limit
            Application.DoEvents()
            Thread.Sleep(20)
            ' The list loads on a thread of its own; the screen turns its events back on when it has loaded.
            If Flag(Screen, "bEnableEvents") Then
                Found = Enumerable.Range(0, View.RowCount).Where(Function(h) Convert.ToString(View.GetRowCellValue(h, KeyColumn)).Trim() = Value).DefaultIfEmpty(-1).First()
            End If
        Loop
        Assert.True(Found >= 0, $"{Value} is not listed")
        View.FocusedRowHandle = Found
        Return Screen
    End Function

    ''' <summary>A flag of eBookGeneralRibbonForm: bStart (Load has not run yet), bEnableEvents (the form handles events).</summary>
    Private Shared Function Flag(Window As Form, Name As String) As Boolean
        Return CBool(GetType(WinForms.eBookGeneralRibbonForm).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Window))
    End Function

    Private Shared Function RowOf(View As GridView, ProjectKey As String) As Integer
        Return Enumerable.Range(0, View.RowCount).Single(Function(h) CStr(View.GetRowCellValue(h, "ProjectKey")) = ProjectKey)
    End Function

    Private Shared Sub Click(Window As Form, Item As String)
        CType(StartTests.Member(Window, Item), BarItem).PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks the screen's "Permisos de proyectos" and runs Action once on the modal dialog of type T as soon as it
    ''' shows (outside the timer's tick, so that other timers go on ticking). A failure in Action closes the dialog
    ''' and is thrown here.
    ''' </summary>
    Private Shared Sub OpenDialog(Of T As Form)(Screen As Form, Action As Action(Of T))
        Dim Failure As Exception = Nothing
        Dim Ticker As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler Ticker.Tick,
            Sub()
                Dim Dialog As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso Not Flag(f, "bStart") AndAlso Flag(f, "bEnableEvents"))
                If Dialog Is Nothing Then Return
                Ticker.Stop()
                Ticker.Dispose()
                Dialog.BeginInvoke(Sub()
                                       Try
                                           Action(Dialog)
                                       Catch ex As Exception
                                           Failure = ex
                                           Dialog.Close()
                                       End Try
                                   End Sub)
            End Sub
        Ticker.Start()
        Click(Screen, "ProjectsPermissionsBarButtonItem")
        If Failure IsNot Nothing Then Throw Failure
    End Sub
#End Region

End Class
