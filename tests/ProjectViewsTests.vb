Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports ProjectDatabases = LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer.CLS_Project

''' <summary>
''' The read-only views of the main window: projects summary, products, licences and migrated
''' projects, each opened from its menu item as a user does.
''' Projects reach dbPROJECTS through the licence-gated import, whose licence server refuses everything here, so
''' these tests begin behind that check: they hold what a licensed, installed copy has (its licence serial in
''' TorsaVex.sys, projects saved with the program's own CLS_Proyecto_BAL.Save and their databases made by
''' CoreFoundation's create methods, the local project list the import writes, products saved with CLS_Producto_BAL).
''' </summary>
<Collection("Program")>
Public Class ProjectViewsTests
    Implements IClassFixture(Of InstalledCopy)

    ''' <summary>
    ''' The licence serial of this copy. The constructor puts it into CONFIG_CORP before every test,
    ''' and NewProject stamps it on every project it builds, so the projects saved here carry the
    ''' same serial as the running copy.
    ''' </summary>
    Private Const Serial As String = "SERIE-PRUEBAS-J11"

    ''' <summary>
    ''' The installed copy from the class fixture. Its Folder, Server and credentials go into every
    ''' project and database made here.
    ''' </summary>
    Private ReadOnly Copy As InstalledCopy
    ''' <summary>
    ''' Shared because xUnit builds a new instance of the class for each test. It records which copy
    ''' folder already holds the projects, users and products from PrepareLicensedCopy, so they are
    ''' inserted only once for that folder.
    ''' </summary>
    Private Shared PreparedFolder As String

    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        ' Called first, so that the serial and the logged-out state set next, and any seeding,
        ' come after the fixture's copy is made current.
        Copy.MakeCurrent()
        [GLOBAL].CONFIG_CORP.LicenseSerial = Serial
        ' Each test starts with no user logged in. The seeding helpers set gUsuario only around
        ' their own inserts and clear it again.
        [GLOBAL].gUsuario = Nothing
        ' Seeding runs for the first test on a given folder and is skipped afterwards.
        ' PreparedFolder is recorded only after PrepareLicensedCopy returns, so if seeding throws,
        ' the next test tries it again.
        If PreparedFolder <> Copy.Folder Then
            PrepareLicensedCopy()
            PreparedFolder = Copy.Folder
        End If
    End Sub

    <Fact>
    Public Sub ProjectsSummary_ShowsTheProjectsDecrypted_AndTheUsersWithAPermit()
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Form = OpenFromMenu(Main, "ProyectosBarButtonItem")
            ' The grid's data source is a DataTable with a child relation "Usuarios". Rows are
            ' found with Select on ProjectId, and Single fails if there are none or duplicates.
            Dim Projects As DataTable = CType(Grid(Screen).DataSource, DataTable)
            Dim North As DataRow = Projects.Select("ProjectId = 101").Single()
            Assert.Equal("Obra Norte", North("ProjectName"))
            ' The server and database names come back exactly as NewProject built them. The prefix
            ' for id 101 is "J11_101_", which gives "J11_101_Pass" and "J11_101_eBook".
            Assert.Equal(Copy.Server, North("PASSWORDSERVER"))
            Assert.Equal("J11_101_Pass", North("PASSWORDDATABASE"))
            Assert.Equal("J11_101_eBook", North("EBOOKDATABASE"))
            ' PrepareLicensedCopy gave only NORTE1 a true permit for project 101, so NORTE1 is its
            ' only child row. The initials are compared trimmed.
            Assert.Equal({"NORTE1"}, North.GetChildRows("Usuarios").Select(Function(User) CStr(User("INICPW")).Trim()).ToArray())
            ' Project 102 has no users. NORTE1's entry for it was saved with Permit False, and
            ' SUR1 has no entry at all.
            Assert.Empty(Projects.Select("ProjectId = 102").Single().GetChildRows("Usuarios"))
            ' The detail under the projects shows the users of the focused project.
            Dim ProjectsView As GridView = CType(Grid(Screen).MainView, GridView)
            ' The row handle is found by value rather than assumed from the row order. Focusing
            ' row 101 is what makes the detail below the grid switch to that project's users.
            ProjectsView.FocusedRowHandle = Enumerable.Range(0, ProjectsView.RowCount).Single(Function(h) CInt(ProjectsView.GetRowCellValue(h, "ProjectId")) = 101)
            ' The users detail is the single DataGridView on the first tab of a TabControl inside
            ' the grid control. Its cell 1 holds the initials.
            Dim Users As DataGridView = Grid(Screen).Controls.OfType(Of TabControl).Single().TabPages(0).Controls.OfType(Of DataGridView).Single()
            Assert.Equal({"NORTE1"}, Users.Rows.Cast(Of DataGridViewRow).Select(Function(Row) CStr(Row.Cells(1).Value).Trim()).ToArray())
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub Products_ShowTheirProject_DemoForABlankLicence_AndTheStatusFromTheExpiry()
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Form = OpenFromMenu(Main, "ProductosBarButtonItem")
            Dim Products As DataTable = CType(Grid(Screen).DataSource, DataTable)
            ' NOMINA was saved under project 101 with licence LIC-NOMINA and an expiry 90 days
            ' ahead. PROJECTFULLNAME joins the id and the name with " - ".
            Dim Vigente As DataRow = Products.Select("PROGRAMCODE = 'NOMINA'").Single()
            Assert.Equal("101 - Obra Norte", Vigente("PROJECTFULLNAME"))
            Assert.Equal("LIC-NOMINA", Vigente("PRODUCTLICENSE"))
            Assert.Equal(CInt(General.Enumeradores.eEstatusLicencia.VIGENTE), Vigente("LICENSESTATUS"))
            ' ALMACEN was saved under project 102 with an empty licence string, and the view shows
            ' that as DEMO.
            Dim Demo As DataRow = Products.Select("PROGRAMCODE = 'ALMACEN'").Single()
            Assert.Equal("102 - Obra Sur", Demo("PROJECTFULLNAME"))
            Assert.Equal("DEMO", Demo("PRODUCTLICENSE"))
            ' COMPRAS expired three days before seeding, so its status is EXPIRADO.
            Assert.Equal(CInt(General.Enumeradores.eEstatusLicencia.EXPIRADO), Products.Select("PROGRAMCODE = 'COMPRAS'").Single()("LICENSESTATUS"))
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub Licences_ColourExpiredRowsRed_AndRowsWithFifteenDaysOrLessYellow()
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Form = OpenFromMenu(Main, "LicenciasBarButtonItem")
            ' COMPRAS expired three days ago and gets the red tint.
            Assert.Equal(Color.FromArgb(255, 230, 230), RowColour(Screen, "COMPRAS"))
            ' ALMACEN has 10 days left, which falls inside the 15-day window, so it gets the
            ' yellow tint.
            Assert.Equal(Color.FromArgb(255, 255, 230), RowColour(Screen, "ALMACEN"))
            ' A licence with more days keeps the white row, here darkened in red and green as the selected row.
            Assert.Equal(Color.FromArgb(240, 240, 255), RowColour(Screen, "NOMINA"))
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub MigratedProjects_TellWhatIsInTheCentralDatabase_AndWhyAProjectCouldNotBeRead()
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Form = OpenFromMenu(Main, "ProyectosMigradosBarButtonItem")
            Dim Projects As DataTable = CType(Grid(Screen).DataSource, DataTable)
            Dim North As DataRow = Projects.Select("ProjectId = 101").Single()
            ' PrepareLicensedCopy stored the same user, group, position and NOMINA satellite in
            ' project 101's own databases as in the central one. That is why every completeness
            ' flag is expected true. The column name is passed as the assertion message, so a
            ' failure names the flag.
            For Each Column As String In {"MIGRADO", "UsuariosCompletos", "GruposCompletos", "PuestosCompletos", "ProductosCompletos", "MigracionCompleta"}
                Assert.True(CBool(North(Column)), Column)
            Next
            Assert.Equal("", North("Message"))
            ' LOGIN is compared as inserted, in lower case and untrimmed, unlike the initials in
            ' the summary test.
            Assert.Equal({"norte1"}, North.GetChildRows("Usuarios").Select(Function(User) CStr(User("LOGIN"))).ToArray())
            Assert.Equal({"NOMINA"}, North.GetChildRows("Productos").Select(Function(Product) CStr(Product("PROGRAMCODE"))).ToArray())
            ' Project 102 is listed in InaccesibleProjects.txt, so its row carries this message
            ' instead of migration data.
            Assert.Equal("Base de datos inaccesible.", Projects.Select("ProjectId = 102").Single()("Message"))
            Dim Unreachable As DataRow = Projects.Select("ProjectId = 103").Single()
            ' Project 103 was saved with WithDatabases False. Its server answers, but J11_103_Pass
            ' was never created.
            Assert.Equal("La conexión al servidor es correcta, pero no se encontró la base de datos: J11_103_Pass", Unreachable("Message"))
            Assert.False(CBool(Unreachable("MigracionCompleta")))
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub AProjectWhoseServerDoesNotAnswer_ShowsTheCheckError()
        ' A copy whose local project list names one project, on a server that has gone.
        Environment.CurrentDirectory = InstalledCopy.NewFolder()
        ' The fresh working directory receives a project list naming only project 104. Its server
        ' uses a port from FreePort, where nothing is expected to answer, so the view's database
        ' check fails.
        Call New ProjectDatabases().SerializeProjects(New List(Of CLS_ProjectInfo) From {NewProject(104, "J11-ESTE", "Obra Este", $"127.0.0.1,{InstalledCopy.FreePort()}")})
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Form = OpenFromMenu(Main, "ProyectosMigradosBarButtonItem")
            Dim Gone As DataRow = CType(Grid(Screen).DataSource, DataTable).Select("ProjectId = 104").Single()
            ' A failing check is reported as a message starting with "CheckDataBase:", and the
            ' project is not marked as migrated.
            Assert.StartsWith("CheckDataBase:", CStr(Gone("Message")))
            Assert.False(CBool(Gone("MIGRADO")))
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    Private Sub PrepareLicensedCopy()
        ' Projects 101 and 102 get their Pass, Estuder and eBook databases. Project 103 is saved
        ' without them, which produces the "database not found" case.
        Dim North As CLS_ProjectInfo = SaveProject(101, "J11-NORTE", "Obra Norte", True)
        Dim South As CLS_ProjectInfo = SaveProject(102, "J11-SUR", "Obra Sur", True)
        Dim Moved As CLS_ProjectInfo = SaveProject(103, "J11-OESTE", "Obra Oeste", False)
        ' The import writes the local project list; project 102 is one that the copy marks as inaccessible, and the
        ' databases of project 103 are not on its server.
        Call New ProjectDatabases().SerializeProjects(New List(Of CLS_ProjectInfo) From {North, South, Moved})
        File.WriteAllLines("InaccesibleProjects.txt", {"102"})

        ' Both users go into "Grupo Default" through AddUser. Only NORTE1 then receives permits,
        ' true for 101 and false for 102.
        AddUser("NORTE1", "norte1")
        AddUser("SUR1", "sur1")
        Call New CLS_ProjectPermit_BAL().SaveProjectPermitionsDbMinetra("NORTE1", New List(Of (ProjectKey As String, Permit As Boolean, Level As Integer, Replicated As Boolean)) From {
            (North.ProjectKey, True, 1, False), (South.ProjectKey, False, 1, False)})

        ' The expiry offsets pick each case. +90 days is current (white row), +10 days is within
        ' 15 (yellow row, and the blank licence shows as DEMO), and -3 days is expired (red row).
        SaveProduct(North, "NOMINA", "LIC-NOMINA", Now.AddDays(90))
        SaveProduct(South, "ALMACEN", "", Now.AddDays(10))
        SaveProduct(South, "COMPRAS", "LIC-COMPRAS", Now.AddDays(-3))

        ' The group and position inserts run with an administrator with ID 1 as gUsuario. The same
        ' keys are written into project 101 below, so its migration flags come out complete.
        [GLOBAL].gUsuario = New CLS_USUARIO With {.ID = 1, .Iniciales = "ADMIN"}
        Assert.True(CLS_Grupo_BAL.Insert(New CLS_GROUP With {.Clave = "OBRA", .Descripcion = "Obra"}) > 0)
        Assert.True(CLS_Puesto_BAL.Insert(New CLS_PUESTO With {.Clave = "RES", .Descripcion = "Residente"}) > 0)

        ' Project 101 holds the same user, group, position and product in its own Password and eBook databases, as
        ' the project's own programs store them.
        Dim Current As PROCNASA.BusinessLayer.CLS_Config99 = [GLOBAL].CONFIG
        ' While CONFIG holds project 101's connection strings, the entity Insert methods and
        ' RegisterSatellite write into that project's own databases. CONFIG is restored right
        ' after, so later code uses the central configuration again.
        [GLOBAL].CONFIG = New ProjectDatabases().GetConnectionStringsObject(North)
        Assert.True(New CLS_GROUP With {.Clave = "OBRA", .Descripcion = "Obra"}.Insert() > 0)
        Assert.True(New CLS_PUESTO With {.Clave = "RES", .Descripcion = "Residente"}.Insert() > 0)
        Assert.True(New CLS_USUARIO With {.Iniciales = "NORTE1", .Nombre = "Usuario NORTE1", .Login = "norte1", .Password = "Clave1", .Dias = "1111100"}.InsertUser() > 0)
        Call New LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer.CLS_SatelliteBAL().RegisterSatellite("NOMINA", "2.1.0")
        [GLOBAL].CONFIG = Current
        [GLOBAL].gUsuario = Nothing
    End Sub

    ''' <summary>A project as the import saves it (CLS_Proyecto_BAL.Save), its databases made by CoreFoundation.</summary>
    Private Function SaveProject(Id As Integer, Key As String, Name As String, WithDatabases As Boolean) As CLS_ProjectInfo
        ' Every database of the project points at the copy's server with the fixture's login.
        Dim Project As CLS_ProjectInfo = NewProject(Id, Key, Name, Copy.Server)
        ' Creating the databases before Save matches the import order. Skipping them leaves a
        ' saved project whose databases are missing.
        If WithDatabases Then
            Dim Databases As New ProjectDatabases
            Databases.CreatePassDatabase(Project)
            Databases.CreateEstuderDatabase(Project)
            Databases.CreateEbookDatabase(Project)
        End If
        ' The test requires Save to return a positive result for the project and the serial.
        Assert.True(New CLS_Proyecto_BAL().Save(Project, Serial) > 0)
        Return Project
    End Function

    Private Shared Function NewProject(Id As Integer, Key As String, Name As String, Server As String) As CLS_ProjectInfo
        ' The prefix makes names unique per id: 101 gives J11_101_Pass, J11_101_Estuder and
        ' J11_101_eBook. The Minetra fields point at the copy's central database.
        Dim Prefix As String = $"J11_{Id}_"
        Return New CLS_ProjectInfo With {
            .Id = Id, .ProjectKey = Key, .ProjectName = Name, .ConfigurationName = Name, .CreationDate = Now,
            .Exe_Version = "1.0.0", .LicenseObjectId = "", .LicenseSerial = Serial,
            .PasswordServer = Server, .PasswordUser = InstalledCopy.Login, .PasswordPassword = InstalledCopy.Password, .PasswordDatabase = Prefix & "Pass",
            .EstuderServer = Server, .EstuderUser = InstalledCopy.Login, .EstuderPassword = InstalledCopy.Password, .EstuderDatabase = Prefix & "Estuder",
            .EbookServer = Server, .EbookUser = InstalledCopy.Login, .EbookPassword = InstalledCopy.Password, .EbookDatabase = Prefix & "eBook",
            .MinetraServer = Server, .MinetraUser = InstalledCopy.Login, .MinetraPassword = InstalledCopy.Password, .MinetraDatabase = InstalledCopy.Database}
    End Function

    Private Shared Sub SaveProduct(Project As CLS_ProjectInfo, Code As String, License As String, Expiration As Date)
        ' The program code serves as the name, the description and the exe name. An empty License
        ' string is what the products view shows as DEMO.
        Dim Product As New CLS_ProductoSatelliteInfo With {.Name = Code, .Version = "2.1.0", .Description = Code, .URL = "", .ExeFile = Code & ".exe",
                                                          .Icon = "", .License = License, .ExpirationDate = Expiration, .InstallationDate = Now}
        ' SaveByName ties the product to its project by both the id and the key.
        Assert.True(New CLS_Producto_BAL().SaveByName(Product, Project.Id, Project.ProjectKey) > 0)
    End Sub

    ''' <summary>
    ''' An administrator with ID 1 is logged in only for the insert and cleared afterwards. Each
    ''' user joins "Grupo Default".
    ''' </summary>
    Private Shared Sub AddUser(Initials As String, Login As String)
        [GLOBAL].gUsuario = New CLS_USUARIO With {.ID = 1, .Iniciales = "ADMIN"}
        Dim User As New CLS_USUARIO With {.Iniciales = Initials, .Nombre = "Usuario " & Initials, .Login = Login, .Password = "Clave1",
                                         .Correo = "", .Dias = "1111100", .IsSuperUser = False,
                                         .ClavePuesto = "", .Codigo = "", .InicialesJefe = "", .Telefono = ""}
        User.GroupsNames.Add("Grupo Default")
        Assert.True(CLS_Usuario_BAL.Insert(User) > 0)
        [GLOBAL].gUsuario = Nothing
    End Sub

    ''' <summary>Clicks the main window's menu item and waits until the MDI view it opens has loaded its rows.</summary>
    Private Shared Function OpenFromMenu(Main As Forms.xCCM100010, ItemName As String) As Form
        ' Showing the window and pumping messages creates the ribbon before its item is clicked.
        Main.Show()
        Application.DoEvents()
        CType(StartTests.Member(Main, ItemName), BarButtonItem).PerformClick()
        ' A freshly created main window is expected to hold exactly one MDI child after a single
        ' menu click.
        Dim Screen As Form = Main.MdiChildren.Single()
        ' The screen's Callback property is read late-bound. Its ThreadToRun is the background
        ' load that is waited on next.
        Dim Callback As BackgroundTask.CLS_BackgroundCallBack = CallByName(Screen, "Callback", CallType.Get)
        Dim Limit As Date = Now.AddSeconds(60)
        ' Messages are pumped while the thread runs, so the UI work it hands back can happen.
        ' After 60 seconds the wait gives up and the assertions run on whatever loaded.
        While Callback.ThreadToRun.IsAlive AndAlso Now < Limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        ' One last pump handles updates posted just as the thread ended.
        Application.DoEvents()
        Return Screen
    End Function

    ''' <summary>The background colour that the grid paints for the row of a product.</summary>
    Private Shared Function RowColour(Screen As Form, ProgramCode As String) As Color
        Dim Control As GridControl = Grid(Screen)
        Dim Inner As DataGridView = Control.Controls.OfType(Of DataGridView).Single()
        ' The grid's row handle i and the inner DataGridView row index are assumed to match.
        ' Single fails if the code is missing or duplicated.
        Dim Index As Integer = Enumerable.Range(0, Inner.Rows.Count).Single(Function(i) CStr(CType(Control.MainView, GridView).GetRowCellValue(i, "PROGRAMCODE")) = ProgramCode)
        ' The selection is cleared before drawing.
        Inner.ClearSelection()
        Dim Cell As Rectangle = Inner.GetCellDisplayRectangle(1, Index, False)
        Using Picture As New Bitmap(Inner.Width, Inner.Height)
            Inner.DrawToBitmap(Picture, New Rectangle(0, 0, Inner.Width, Inner.Height))
            ' The pixel sits 3 pixels in from the top right of cell 1, away from the text.
            ' Rebuilding the colour from its ARGB value lets it compare equal to Color.FromArgb(r,
            ' g, b).
            Return Color.FromArgb(Picture.GetPixel(Cell.Right - 3, Cell.Top + 3).ToArgb())
        End Using
    End Function

    Private Shared Function Grid(Screen As Form) As GridControl
        ' The grid control is read by reflection from the screen's DataGridControl property.
        Return CType(StartTests.Member(Screen, "DataGridControl"), GridControl)
    End Function
End Class
