Imports System.Reflection
Imports System.Threading
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.Chk_Net.Classes
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask

''' <summary>
''' Product update: the status grid Productos > Actualización de productos (xCCP300010) and its update wizard
''' (xCCP250010). The tests begin behind the licence check: they set the licence serial, save the projects with the
''' program's own CLS_Proyecto_BAL.Save, create their databases with CoreFoundation's create methods and register the
''' products with CLS_Producto_BAL.SaveByName, as a licensed, installed copy has them. Product packages come from the
''' package stand-in (a Products folder in the working folder).
''' </summary>
<Collection("Program")>
Public Class ProductUpdateTests
    Implements IClassFixture(Of InstalledCopy)
    Implements IDisposable

    Private ReadOnly Copy As InstalledCopy

    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        ' Each test works in a folder of its own (its own packages, LORVAVEX.sys and backups).
        Environment.CurrentDirectory = InstalledCopy.NewFolder()
        InstalledCopy.WriteSettings(Copy.Server)
        ' The settings are read again from this folder's TorsaVex.sys. MakeCurrent is not used
        ' because it would switch back to the copy's folder.
        [GLOBAL].CONFIG_CORP = New PROCNASA.BusinessLayer.CLS_ConfigCorp("TorsaVex")
        [GLOBAL].CONFIG_CORP.Read()
        ' The wizard's log is expected to hold this user's initials (ADMIN).
        [GLOBAL].gUsuario = New PROCNASA.Classes.CLS_USUARIO With {.ID = 1, .Iniciales = "ADMIN"}
    End Sub

    ''' <summary>The grid's load leaves GLOBAL.CONFIG at Nothing; the program's start (other tests) needs the one it starts with.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Both globals are set back even when a test fails, because Dispose runs after every test.
        [GLOBAL].CONFIG = New PROCNASA.BusinessLayer.CLS_Config99
        [GLOBAL].gUsuario = Nothing
    End Sub

    <Fact>
    Public Sub Grid_ShowsEachProjectsDatabasesLicenceAndProductStatus()
        ' Each test sets a serial of its own, and AddProject saves its projects under it.
        [GLOBAL].CONFIG_CORP.LicenseSerial = "J15-GRID"
        Dim Current As CLS_ProjectInfo = AddProject(1501, "Al dia")
        Dim Behind As CLS_ProjectInfo = AddProject(1502, "Atrasado")
        ' The arguments are name, registered version, installed version and expiry. Current has
        ' 2.0 both registered and installed and is expected to be Actualizado and Active. Behind's
        ' Nomina has 2.0 registered but 1.0 installed and is expected to be SinInstalar, while its
        ' Almacen expired yesterday.
        AddProduct(Current, "Nomina", "2.0", "2.0", Date.Today.AddDays(200))
        AddProduct(Behind, "Nomina", "2.0", "1.0", Date.Today.AddDays(30))
        AddProduct(Behind, "Almacen", "3.1", "3.1", Date.Today.AddDays(-1))

        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Dim Screen As Forms.xCCP300010 = OpenScreen(Main)
            ' The grid's source is a DataTable of projects with a "Productos" child relation
            ' holding each project's products.
            Dim Projects As DataTable = ProjectsView(Screen).GridControl.DataSource
            Assert.Empty(Boxes.Texts)

            Dim RowCurrent As DataRow = Projects.Select("PROJECTID = 1501")(0)
            Dim RowBehind As DataRow = Projects.Select("PROJECTID = 1502")(0)
            Assert.Equal(CInt(Classes.Funciones.StatusProduct.Actualizado), RowCurrent("ProjectStatus"))
            Assert.Equal(CInt(Classes.Funciones.StatusProduct.SinInstalar), RowBehind("ProjectStatus"))
            Assert.Equal(CInt(Classes.Funciones.StatusLicense.Active), RowCurrent("ProductsLicense"))
            Assert.Equal(CInt(Classes.Funciones.StatusLicense.NearToExpire), RowBehind("ProductsLicense"))
            ' DBSIZE is shown as text ending in MegaBytes.
            Assert.EndsWith("MegaBytes", RowCurrent("DBSIZE").ToString())

            Dim Products As DataRow() = RowBehind.GetChildRows("Productos")
            Dim Nomina As DataRow = Products.Single(Function(r) r("Name") = "Nomina")
            Dim Almacen As DataRow = Products.Single(Function(r) r("Name") = "Almacen")
            Assert.Equal(CInt(Classes.Funciones.StatusProduct.SinInstalar), Nomina("ProductStatus"))
            Assert.Equal(CInt(Classes.Funciones.StatusProduct.Actualizado), Almacen("ProductStatus"))
            Assert.Equal(CInt(Classes.Funciones.StatusLicense.Expired), Almacen("StatusLicense"))
        End Using
    End Sub

    <Fact>
    Public Sub Wizard_UpdatesTheProductBehind_InProductoSateliteTheEbookDatabaseAndTheLog()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "J15-WIZARD"
        Dim Behind As CLS_ProjectInfo = AddProject(1511, "Por actualizar")
        AddProduct(Behind, "Nomina", "2.0", "1.0", Date.Today.AddDays(200))
        ' Two packages are published, and the registered and installed versions are expected to
        ' end at 2.1, the later one.
        Publish("Nomina", "2.0")
        Publish("Nomina", "2.1")
        ' LORVAVEX.sys is saved with DbSystem "Otro proyecto" so that the test can check that the
        ' update puts it back as it was.
        Dim CurrentProject As New PROCNASA.BusinessLayer.CLS_Config99("LORVAVEX") With {.DbSystem = "Otro proyecto"}
        CurrentProject.Save()

        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Dim Screen As Forms.xCCP300010 = OpenScreen(Main)
            Dim View As GridView = ProjectsView(Screen)
            ' RowIndex gives the position in the DataTable, and GetRowHandle turns it into the
            ' view's handle for that row.
            Dim Handle As Integer = View.GetRowHandle(RowIndex(View, 1511))
            View.SelectRow(Handle)
            ' Ticking the backup column for this row asks for a backup, which is asserted below as
            ' a .bak file.
            View.SetRowCellValue(Handle, StartTests.Member(StartTests.Member(Screen, "UpdateProductsXtraUserControl1"), "DBBackupGridColumn"), True)

            ' The handler is set up before the click that shows the wizard, because it runs from a
            ' timer while the wizard is open.
            WhenShown(Of Forms.xCCP250010)(
                Sub(Wizard)
                    Dim Control As WizardControl = StartTests.Member(Wizard, "UpdateProductsWizardControl")
                    ' After each Next the worker is awaited, then the named page must be showing
                    ' and allow Next. The two further clicks pass the result page.
                    For Each Page As String In {"Requerimientos", "Productos a descargar", "Actualización de productos", "Resultado de actualización"}
                        Control.NextButton.PerformClick()
                        WaitForWorker(Wizard)
                        Assert.Equal(Page, Control.SelectedPage.Text)
                        Assert.True(Control.SelectedPage.AllowNext, Page)
                    Next
                    Control.NextButton.PerformClick()
                    Control.NextButton.PerformClick()
                End Sub)
            StartTests.Member(Screen, "UpdateProductsSimpleButton").PerformClick()
            ' A full update should raise no message box.
            Assert.Empty(Boxes.Texts)
        End Using

        ' Only 2.1 should be registered centrally for this project and product.
        Dim Registered As DataTable = Query("SELECT Version FROM ProductoSatelite WHERE PROJECT_ID = 1511 AND Name = 'Nomina' AND NUM_DOC > 0", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Assert.Equal({"2.1"}, Registered.Rows.Cast(Of DataRow).Select(Function(r) r("Version").ToString()).ToArray())
        ' The installed version is read from the project's own eBook database.
        Dim Installed As DataTable = Query("SELECT VERSION FROM DBSATELLITES WHERE PROGRAMCODE = 'Nomina'", EbookConnection(Behind))
        Assert.Equal("2.1", Installed.Rows(0)("VERSION"))
        Dim Log As DataTable = Query("SELECT USUARIO, PROJECT, PRODUCT, STATUS FROM BitacoraProductos WHERE PROJECT_ID = 1511", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Assert.Equal({"ADMIN", Behind.ProjectKey, "Nomina", "CompletedStep"}, Log.Rows(0).ItemArray.Select(Function(v) v.ToString()).ToArray())
        ' The backup that was asked for, and the current project's LORVAVEX.sys put back after the update.
        Assert.Single(Directory.GetFiles(Path.Combine(Environment.CurrentDirectory, CLS_Project.BACKUP_FOLDER_NAME), Behind.EbookDatabase & ".bak", SearchOption.AllDirectories))
        ' LORVAVEX.sys is read again from the current folder to check it holds the DbSystem saved
        ' before the update.
        Dim AfterUpdate As New PROCNASA.BusinessLayer.CLS_Config99("LORVAVEX")
        AfterUpdate.Read()
        Assert.Equal("Otro proyecto", AfterUpdate.DbSystem)
    End Sub

    <Fact>
    Public Sub Update_NeedsASelectedProject_WithAProductBehind()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "J15-CHECKS"
        Dim Current As CLS_ProjectInfo = AddProject(1521, "Sin pendientes")
        AddProduct(Current, "Nomina", "2.0", "2.0", Date.Today.AddDays(200))

        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Dim Screen As Forms.xCCP300010 = OpenScreen(Main)
            Dim Update As SimpleButton = StartTests.Member(Screen, "UpdateProductsSimpleButton")
            ' A click with no project selected should give only the selection message.
            Update.PerformClick()
            Assert.Equal({"Es necesario seleccionar un proyecto."}, Boxes.Texts.ToArray())

            Dim View As GridView = ProjectsView(Screen)
            ' A project whose products are all current is selected. The second click should add a
            ' second box and open no wizard.
            View.SelectRow(View.GetRowHandle(RowIndex(View, 1521)))
            Update.PerformClick()
            Assert.Equal("Todos los proyectos seleccionados ya tienen actualizado sus productos.", Boxes.Texts.Last())
            Assert.Equal(2, Boxes.Texts.Count)
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is Forms.xCCP250010)
        End Using
    End Sub

    <Fact>
    Public Sub Wizard_AFailedRequirementKeepsNextDisabled()
        [GLOBAL].CONFIG_CORP.LicenseSerial = "J15-REQUIREMENT"
        Dim Behind As CLS_ProjectInfo = AddProject(1531, "Sin paquetes")
        AddProduct(Behind, "Nomina", "2.0", "1.0", Date.Today.AddDays(200))
        ' No Products folder: the package source is not available.

        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Dim Screen As Forms.xCCP300010 = OpenScreen(Main)
            Dim View As GridView = ProjectsView(Screen)
            View.SelectRow(View.GetRowHandle(RowIndex(View, 1531)))

            WhenShown(Of Forms.xCCP250010)(
                Sub(Wizard)
                    Dim Control As WizardControl = StartTests.Member(Wizard, "UpdateProductsWizardControl")
                    Control.NextButton.PerformClick()
                    ' With no Products folder the requirement check fails, so the wizard stays on
                    ' Requerimientos and Next is disabled.
                    WaitForWorker(Wizard)
                    Assert.Equal("Requerimientos", Control.SelectedPage.Text)
                    Assert.False(Control.NextButton.Enabled)
                    ' Clicking the disabled Next must not move to another page.
                    Control.NextButton.PerformClick()
                    Assert.Equal("Requerimientos", Control.SelectedPage.Text)
                    ' Cancel closes the wizard, which lets the Update button's click return.
                    Control.CancelButton.PerformClick()
                End Sub)
            StartTests.Member(Screen, "UpdateProductsSimpleButton").PerformClick()
            ' Cancelled before the update page, the wizard leaves the logged-in user as it was.
            Assert.Equal("ADMIN", [GLOBAL].gUsuario?.Iniciales)
        End Using
        Dim Installed As DataTable = Query("SELECT VERSION FROM DBSATELLITES WHERE PROGRAMCODE = 'Nomina'", EbookConnection(Behind))
        ' The cancelled wizard must leave the installed version at 1.0.
        Assert.Equal("1.0", Installed.Rows(0)("VERSION"))
    End Sub

#Region "What a licensed, installed copy has"
    ''' <summary>A project of the current licence saved with CLS_Proyecto_BAL.Save, its three databases created by CoreFoundation.</summary>
    Private Function AddProject(Id As Integer, Name As String) As CLS_ProjectInfo
        ' All three databases sit on the copy's server with the shared login, and their names are
        ' built from the id so that each project gets its own.
        Dim Project As New CLS_ProjectInfo With {
            .Id = Id, .ProjectKey = $"P{Id}", .ProjectName = Name, .ConfigurationName = Name, .CreationDate = Date.Now,
            .Exe_Version = "6.0.0.0", .LicenseSerial = [GLOBAL].CONFIG_CORP.LicenseSerial,
            .PasswordServer = Copy.Server, .PasswordUser = InstalledCopy.Login, .PasswordPassword = InstalledCopy.Password, .PasswordDatabase = $"PASS_{Id}",
            .EstuderServer = Copy.Server, .EstuderUser = InstalledCopy.Login, .EstuderPassword = InstalledCopy.Password, .EstuderDatabase = $"ESTUDER_{Id}",
            .EbookServer = Copy.Server, .EbookUser = InstalledCopy.Login, .EbookPassword = InstalledCopy.Password, .EbookDatabase = $"EBOOK_{Id}",
            .MinetraServer = Copy.Server, .MinetraUser = InstalledCopy.Login, .MinetraPassword = InstalledCopy.Password, .MinetraDatabase = InstalledCopy.Database}
        ' The project is saved under the serial it carries, which is the serial of the current
        ' settings.
        Assert.True(New CLS_Proyecto_BAL().Save(Project, Project.LicenseSerial) > 0)
        With New CLS_Project
            .CreatePassDatabase(Project)
            .CreateEstuderDatabase(Project)
            .CreateEbookDatabase(Project)
        End With
        Return Project
    End Function

    ''' <summary>A product registered centrally (CLS_Producto_BAL.SaveByName) and installed in the project's eBook database.</summary>
    Private Sub AddProduct(Project As CLS_ProjectInfo, Name As String, Registered As String, Installed As String, Expiration As Date)
        Dim Product As New CLS_ProductoSatelliteInfo With {.Name = Name, .Version = Registered, .License = "SAT-" & Name, .ExpirationDate = Expiration,
                                                           .Description = "", .URL = "", .ExeFile = Name & ".exe", .Icon = ""}
        Assert.True(New CLS_Producto_BAL().SaveByName(Product, Project.Id, Project.ProjectKey) > 0)
        ' RegisterSatellite works through GLOBAL.CONFIG, so that is pointed at this project's
        ' databases for the call and set back to Nothing after it.
        [GLOBAL].CONFIG = New CLS_Project().GetConnectionStringsObject(Project)
        Call New CLS_SatelliteBAL().RegisterSatellite(Name, Installed)
        [GLOBAL].CONFIG = Nothing
    End Sub

    ''' <summary>A package of the product's version in the package stand-in's folder.</summary>
    Private Shared Sub Publish(Name As String, Version As String)
        ' Packages live in Products/<name>/<version>/<name>.exe. The file's content is just the
        ' version text.
        Dim Folder As String = Path.Combine(Environment.CurrentDirectory, CLS_ProductPackageSource.PACKAGES_FOLDER, Name, Version)
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, Name & ".exe"), Version)
    End Sub
#End Region

#Region "Driving the screens"
    ''' <summary>Opens the screen as the menu item Productos > Actualización de productos does and waits for its grid.</summary>
    Private Shared Function OpenScreen(Main As Forms.xCCM100010) As Forms.xCCP300010
        Main.Show()
        CType(StartTests.Member(Main, "UpdateProductsBarButtonItem"), BarButtonItem).PerformClick()
        ' Single requires that exactly one such window is open among the MDI children.
        Dim Screen As Forms.xCCP300010 = Main.MdiChildren.OfType(Of Forms.xCCP300010).Single()
        ' The grid's data is awaited, because the DataSource is checked for Nothing until it is
        ' set.
        WaitUntil(Function() ProjectsView(Screen).GridControl.DataSource IsNot Nothing)
        Return Screen
    End Function

    Private Shared Function ProjectsView(Screen As Forms.xCCP300010) As GridView
        Return StartTests.Member(StartTests.Member(Screen, "UpdateProductsXtraUserControl1"), "ProjectsGridView")
    End Function

    Private Shared Function RowIndex(View As GridView, ProjectId As Integer) As Integer
        Dim Projects As DataTable = View.GridControl.DataSource
        ' Select returns no row for an unknown id, and indexing (0) then throws.
        Return Projects.Rows.IndexOf(Projects.Select($"PROJECTID = {ProjectId}")(0))
    End Function

    ''' <summary>Runs Action on the form of type T once it is shown (e.g. inside a modal ShowDialog).</summary>
    Private Shared Sub WhenShown(Of T As Form)(Action As Action(Of T))
        ' A UI timer checks every 100 ms for a visible form of type T. It stops after the first
        ' match and runs Action once.
        Dim Ticker As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Ticker.Tick,
            Sub()
                Dim Shown As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                If Shown Is Nothing Then Return
                Ticker.Stop()
                Ticker.Dispose()
                Try
                    Action(Shown)
                Finally
                    ' The form is closed even if Action throws, so that a ShowDialog waiting on it
                    ' can return.
                    If Shown.Visible Then Shown.Close()
                End Try
            End Sub
        Ticker.Start()
    End Sub

    ''' <summary>Waits until the wizard's worker thread (its CLS_BackgroundCallBack) has ended and its reports are shown.</summary>
    Private Shared Sub WaitForWorker(Wizard As Forms.xCCP250010)
        ' The private field CallBack is read by reflection to reach the wizard's worker thread.
        Dim CallBack As CLS_BackgroundCallBack = GetType(Forms.xCCP250010).GetField("CallBack", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Wizard)
        ' A thread that is Nothing counts as finished, as does one that is no longer alive.
        WaitUntil(Function() CallBack.ThreadToRun Is Nothing OrElse Not CallBack.ThreadToRun.IsAlive)
        ' DoEvents lets the reports that the worker left for the UI be shown before the page is
        ' checked.
        Application.DoEvents()
    End Sub

    Private Shared Sub WaitUntil(Condition As Func(Of Boolean))
        ' The wait gives up after 60 seconds. DoEvents keeps the forms working while it waits, and
        ' it sleeps 20 ms between checks.
        Dim Limit As Date = Date.Now.AddSeconds(60)
        While Not Condition()
            Assert.True(Date.Now < Limit, "timed out")
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub
#End Region

    Private Shared Function EbookConnection(Project As CLS_ProjectInfo) As String
        ' The connection is built from the project's eBook fields, the same database that
        ' AddProduct registered the product in.
        Return DataAccess.SqlHelper.BuildSQLConnectionString(Project.EbookServer, Project.EbookUser, Project.EbookPassword, Project.EbookDatabase)
    End Function

    Private Shared Function Query(Sql As String, ConnectionString As String) As DataTable
        Return DataAccess.SqlHelper.ExecuteDatatable(Sql, ConnectionString)
    End Function
End Class
