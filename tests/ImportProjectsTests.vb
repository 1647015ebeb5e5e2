Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Classes
Imports LicenseInfo = LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
Imports ProjectInfo = LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo

''' <summary>
''' Proyectos > Migrar proyectos, and its older twin xCCP180010 that nothing opens: the import wizard page and
''' its importer. The menu opens the wizard only when the
''' licence server validates the licence, and the server lists the licence's projects; its stand-in refuses both.
''' These tests begin behind that check: they open xCCP180011 as the menu does with a LicenseInfo object, and hand
''' the import control the list of projects (whose databases they made with CoreFoundation's create methods) as
''' the importer hands on the server's answer.
''' </summary>
<Collection("Program")>
Public Class ImportProjectsTests
    Implements IClassFixture(Of InstalledCopy)

    ''' <summary>
    ''' One serial serves every test here: the constructor puts it in the global configuration, both
    ''' wizards' LicenseInfo objects carry it, each project made by NewProject is given it, and the
    ''' refusal text OpenWizard waits for is built from it.
    ''' </summary>
    Private Const Serial As String = "J4-SERIE"
    Private ReadOnly Copy As InstalledCopy

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so this constructor runs before
    ''' every test: it makes the shared InstalledCopy current, then resets the global serial and
    ''' logged-in user.
    ''' </summary>
    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Copy.MakeCurrent()
        ' A licensed, installed copy with its administrator logged in.
        [GLOBAL].CONFIG_CORP.LicenseSerial = Serial
        ' Resetting the user before each test matters because tests in the same Program collection
        ' change gUsuario; InstallWizardTests clears it, and its first test ends logged in as
        ' ROOT.
        [GLOBAL].gUsuario = New CLS_USUARIO With {.ID = 1, .Iniciales = "ADMIN"}
    End Sub

    <Fact>
    Public Sub ImportOfTwoProjects_WithAUserConflictResolved_FillsTheCentralDatabase()
        ' Ids 401 and 402 and keys PA4 and PB4 belong to this test alone, so the final queries,
        ' which filter on these keys and initials, see only its rows in the central database.
        Dim ProjectA As ProjectInfo = NewProject(Copy, 401, "PA4", Serial)
        ' The final checks expect each user's name as 'Usuario <initials> de <key>' and phone
        ' '55-<initials>', so those are the values the rows made here carry.
        AddProjectData(ProjectA, "CONTABILIDAD", "CONT", "ANA:ana@empresa.mx", "LUIS:luis@empresa.mx")
        ' Only PA4 gets a satellite row, in its own database, whose connection is built from that
        ' project's server, user, password and database name; that is why ProductoSatelite later
        ' holds just 'NOMINA 1.0 PA4'.
        DataAccess.SqlHelper.ExecuteNonQuery("INSERT INTO DBSATELLITES (PROGRAMCODE, VERSION, EXPIRATIONDATE) VALUES ('NOMINA', '1.0', '12/31/2030')",
            DataAccess.SqlHelper.BuildSQLConnectionString(ProjectA.EbookServer, ProjectA.EbookUser, ProjectA.EbookPassword, ProjectA.EbookDatabase))
        Dim ProjectB As ProjectInfo = NewProject(Copy, 402, "PB4", Serial)
        AddProjectData(ProjectB, "VENTAS", "VEND", "LUIS:luis@empresa.mx", "EVA:eva@empresa.mx")

        ' The handlers act on windows as they appear: the conflicts window gets LUIS set to PB4
        ' and saved, and the result window is closed at once; their counts are checked afterwards.
        Using Boxes As New MessageBoxes,
              Conflicts As New WhenShown(Of Forms.xCCP190011)(Sub(Window) ChooseProject(Window, "LUIS", "PB4")),
              Result As New WhenShown(Of Forms.xCCP240011)(Sub(Window) Window.Close())
            ' OpenWizard returns with the wizard already on the import page and the refused
            ' project load finished.
            Using Wizard As Forms.xCCP180011 = OpenWizard(Boxes)
                Dim Control As WizardControl = Member(Wizard, "WizardControl")
                Dim ImportControl As ImportProjectsXtraUserControl = Member(Wizard, "ImportProjectsXtraUserControl1")
                ' HandProjects fires the control's load callback with both projects, filling
                ' ProjectsGridView with the list that would otherwise come from the licence
                ' server.
                HandProjects(ImportControl, ProjectA, ProjectB)
                Dim View As GridView = Member(ImportControl, "ProjectsGridView")
                ' Both rows are selected because the import works only on selected rows;
                ' ImportPage_NeedsATickedProject_AndResolvedConflicts shows the 'No hay proyectos
                ' seleccionados.' message when none are.
                View.SelectRow(0)
                View.SelectRow(1)
                CType(Member(Wizard, "ImportSimpleButton"), SimpleButton).PerformClick()
                ' The result window is awaited first and the control's background work second, so
                ' the grid's per-row messages are final before they are read.
                WaitFor(Function() Result.Count = 1, Boxes)
                WaitForWork(ImportControl, Boxes)
                ' Exactly one conflicts window opens, for the one user, LUIS, that both projects
                ' share.
                Assert.Equal(1, Conflicts.Count)
                Assert.Equal({"IMPORTACIÓN COMPLETA", "IMPORTACIÓN COMPLETA"}, {View.GetRowCellValue(0, "Message"), View.GetRowCellValue(1, "Message")})
                ' Siguiente from the import page leads to the product update page, whose control
                ' has its own background work that must finish before the message texts are
                ' compared.
                Control.PerformNextClick()
                Assert.Same(Member(Wizard, "UpdateProductsWizardPage"), Control.SelectedPage)
                WaitForWork(Member(Wizard, "UpdateProductsXtraUserControl1"), Boxes)
                ' The licence server's refusal and the end of the import; the product update page then lists the imported product.
                Assert.Equal({"La licnecia J4-SERIE no tiene proyectos.", "Importación finalizada."},
                             Boxes.Texts.Select(Function(Text) Text.Split(ControlChars.Lf)(0)).ToArray())
            End Using
        End Using

        ' Central joins the first column of each row with commas, so every expected string lists
        ' its rows in the order given by the query's ORDER BY.
        Assert.Equal("PA4,PB4", Central("SELECT PROJECTKEY FROM dbPROJECTS WHERE PROJECTKEY IN ('PA4','PB4') ORDER BY PROJECTKEY"))
        ' LUIS appears once, with PB4's name and post VEND: the project chosen in the conflicts
        ' window decides which copy of a shared user is kept.
        Assert.Equal("ANA Usuario ANA de PA4 CONT,EVA Usuario EVA de PB4 VEND,LUIS Usuario LUIS de PB4 VEND",
                     Central("SELECT INICPW + ' ' + NOMBREPW + ' ' + CVEPUESS FROM dbTABPASS WHERE INICPW IN ('ANA','LUIS','EVA') ORDER BY INICPW"))
        ' ANA comes only from PA4 and EVA only from PB4, so each keeps the phone given by its own
        ' project.
        Assert.Equal("ANA 55-ANA,EVA 55-EVA", Central("SELECT INICPW + ' ' + TELEFONO FROM dbTABPASS WHERE INICPW IN ('ANA','EVA') ORDER BY INICPW"))
        Assert.Equal("CONTABILIDAD,VENTAS", Central("SELECT GROUP_NAME FROM dbGROUPS WHERE GROUP_NAME IN ('CONTABILIDAD','VENTAS') ORDER BY GROUP_NAME"))
        Assert.Equal("CONT,VEND", Central("SELECT CVEPUESS FROM dbTABPUESS WHERE CVEPUESS IN ('CONT','VEND') ORDER BY CVEPUESS"))
        ' LUIS belongs to VENTAS only, the group of the chosen PB4 copy, and not to CONTABILIDAD.
        Assert.Equal("ANA CONTABILIDAD,EVA VENTAS,LUIS VENTAS", Central("SELECT INICPW + ' ' + GROUP_NAME FROM dbREL_GROUP_USER WHERE INICPW IN ('ANA','LUIS','EVA') ORDER BY INICPW"))
        Assert.Equal("NOMINA 1.0 PA4", Central("SELECT Name + ' ' + Version + ' ' + PROJECTKEY FROM ProductoSatelite WHERE PROJECTKEY IN ('PA4','PB4')"))
        ' Permissions, unlike the user row, follow every project the user came from: LUIS gets a
        ' row for both PA4 and PB4.
        Assert.Equal("ANA PA4,EVA PB4,LUIS PA4,LUIS PB4", Central("SELECT INICIALES + ' ' + PROJECTKEY FROM dbPROJECTPERMIT WHERE INICIALES IN ('ANA','LUIS','EVA') ORDER BY INICIALES, PROJECTKEY"))
    End Sub

    <Fact>
    Public Sub LegacyWizard_ARenamedConflictingUserIsImportedBesideTheFirst()
        Dim ProjectA As ProjectInfo = NewProject(Copy, 291, "PA29", Serial)
        AddProjectData(ProjectA, "COMPRAS", "COMP", "RAUL:raul@empresa.mx", "MARA:mara@empresa.mx")
        Dim ProjectB As ProjectInfo = NewProject(Copy, 292, "PB29", Serial)
        AddProjectData(ProjectB, "ALMACEN", "ALMA", "RAUL:raul.ortiz@empresa.mx")

        ' Each handler defers its work with BeginInvoke, which posts it to the window's message
        ' queue, so it runs after the window has come up rather than during the call that shows
        ' it.
        Using Boxes As New MessageBoxes,
              Conflicts As New WhenShown(Of Forms.xCCP190010)(Sub(Window) Window.BeginInvoke(Sub() EditSecondUser(Window))),
              UserEdit As New WhenShown(Of Forms.xCCP200010)(Sub(Window) Window.BeginInvoke(Sub() CType(Member(Window, "SaveBarButtonItem"), DevExpress.XtraBars.BarButtonItem).PerformClick())),
              Result As New WhenShown(Of Forms.xCCP240010)(Sub(Window) Window.BeginInvoke(Sub() Window.Close()))
            Using Wizard As Forms.xCCP180010 = OpenLegacyWizard(Boxes, ProjectA, ProjectB)
                Dim Migrate As Controls.MigrateProjectsXtraUserControl = Member(Wizard, "MigrateProjectsXtraUserControl1")
                CType(Member(Migrate, "SeleccionarTodosToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                CType(Member(Migrate, "ImportSimpleButton"), SimpleButton).PerformClick()
                ' The control's Complete flag is awaited first, then its background work, before
                ' the window counts and texts are checked.
                WaitFor(Function() Migrate.Complete, Boxes)
                WaitForWork(Migrate, Boxes)
                Assert.Equal(1, Conflicts.Count)
                Assert.Equal(1, Result.Count)
                ' The joined texts are the failure message, so a failed check shows every text the
                ' message boxes received.
                Assert.True(Boxes.Shown("Información Importada"), String.Join("|", Boxes.Texts))
            End Using
        End Using

        Assert.Equal("PA29,PB29", Central("SELECT PROJECTKEY FROM dbPROJECTS WHERE PROJECTKEY IN ('PA29','PB29') ORDER BY PROJECTKEY"))
        ' The first RAUL keeps his name and email; the edited second copy becomes RAUL1 and keeps
        ' the ALMACEN project's email.
        Assert.Equal("MARA mara@empresa.mx,RAUL raul@empresa.mx,RAUL1 raul.ortiz@empresa.mx",
                     Central("SELECT INICPW + ' ' + EMAIL FROM dbTABPASS WHERE INICPW IN ('RAUL','MARA','RAUL1') ORDER BY INICPW"))
        Assert.Equal("ALMACEN,COMPRAS", Central("SELECT GROUP_NAME FROM dbGROUPS WHERE GROUP_NAME IN ('COMPRAS','ALMACEN') ORDER BY GROUP_NAME"))
        Assert.Equal("ALMA,COMP", Central("SELECT CVEPUESS FROM dbTABPUESS WHERE CVEPUESS IN ('COMP','ALMA') ORDER BY CVEPUESS"))
    End Sub

    <Fact>
    Public Sub MigrarProyectos_OpensNothingWhileTheLicenceServerRefuses()
        Using Boxes As New MessageBoxes, Main As New Forms.xCCM100010
            Main.Show()
            CType(Member(Main, "ImportPorjectsBarButtonItem"), DevExpress.XtraBars.BarButtonItem).PerformClick()
            ' DoEvents handles the messages the click queued, so anything it would open has had
            ' its chance before the checks run.
            Application.DoEvents()
            Assert.Empty(Boxes.Texts)
            Assert.Empty(Application.OpenForms.OfType(Of Forms.xCCP180011))
        End Using
    End Sub

    <Fact>
    Public Sub ImportPage_NeedsATickedProject_AndResolvedConflicts()
        Dim ProjectC As ProjectInfo = NewProject(Copy, 403, "PC4", Serial)
        ' Both projects carry the same group, post and user with the same email, yet one conflicts
        ' window is still expected for JUAN.
        AddProjectData(ProjectC, "NOMINA", "NOMI", "JUAN:juan@empresa.mx")
        Dim ProjectD As ProjectInfo = NewProject(Copy, 404, "PD4", Serial)
        AddProjectData(ProjectD, "NOMINA", "NOMI", "JUAN:juan@empresa.mx")

        ' In the conflicts window: Guardar with nothing chosen, then the window's close, confirmed.
        Using Boxes As New MessageBoxes,
              Conflicts As New WhenShown(Of Forms.xCCP190011)(
                  Sub(Window)
                      CType(Member(Window, "SaveBarButtonItem"), DevExpress.XtraBars.BarButtonItem).PerformClick()
                      Window.Close()
                  End Sub)
            Using Wizard As Forms.xCCP180011 = OpenWizard(Boxes)
                Dim ImportControl As ImportProjectsXtraUserControl = Member(Wizard, "ImportProjectsXtraUserControl1")
                HandProjects(ImportControl, ProjectC, ProjectD)
                ' This first click comes before any row is selected, so it only produces the
                ' selection message.
                CType(Member(Wizard, "ImportSimpleButton"), SimpleButton).PerformClick()

                Dim View As GridView = Member(ImportControl, "ProjectsGridView")
                View.SelectRow(0)
                View.SelectRow(1)
                CType(Member(Wizard, "ImportSimpleButton"), SimpleButton).PerformClick()
                ' Both conditions are awaited: the single conflicts window must have been handled
                ' and the control must report the import as completed.
                WaitFor(Function() Conflicts.Count = 1 AndAlso ImportControl.Completed, Boxes)
                WaitForWork(ImportControl, Boxes)
            End Using
            ' Skip(1) passes over the refusal message OpenWizard waited for. The next three texts
            ' are, in order, the empty selection, Guardar refused while a conflict is open, and
            ' the question asked on closing.
            Assert.Equal({"No hay proyectos seleccionados.", "Aún quedan conflictos en los usuarios", "¿Desea cancelar el proceso de importación?"},
                         Boxes.Texts.Skip(1).Take(3).ToArray())
        End Using
        ' Central returns an empty string when no row matches, so cancelling in the conflicts
        ' window leaves neither the projects nor JUAN in the central database.
        Assert.Equal("", Central("SELECT PROJECTKEY FROM dbPROJECTS WHERE PROJECTKEY IN ('PC4','PD4')"))
        Assert.Equal("", Central("SELECT INICPW FROM dbTABPASS WHERE INICPW = 'JUAN'"))
    End Sub

    <Fact>
    Public Sub LegacyWizard_NeedsATickedProject_AndIgnoredConflictsLeaveTheSecondCopyOut()
        Dim ProjectA As ProjectInfo = NewProject(Copy, 293, "PC29", Serial)
        AddProjectData(ProjectA, "CALIDAD", "CALI", "TOMAS:tomas@empresa.mx")
        Dim ProjectB As ProjectInfo = NewProject(Copy, 294, "PD29", Serial)
        AddProjectData(ProjectB, "CALIDAD", "CALI", "TOMAS:tomas.ruiz@empresa.mx")

        ' In the conflicts window: Guardar with the conflict open, then the window's close, ignoring the conflicts.
        Using Boxes As New MessageBoxes,
              Conflicts As New WhenShown(Of Forms.xCCP190010)(
                  Sub(Window) Window.BeginInvoke(
                      Sub()
                          CType(Member(Window, "SaveBarButtonItem"), DevExpress.XtraBars.BarButtonItem).PerformClick()
                          Window.Close()
                      End Sub)),
              Result As New WhenShown(Of Forms.xCCP240010)(Sub(Window) Window.BeginInvoke(Sub() Window.Close()))
            Using Wizard As Forms.xCCP180010 = OpenLegacyWizard(Boxes, ProjectA, ProjectB)
                Dim Migrate As Controls.MigrateProjectsXtraUserControl = Member(Wizard, "MigrateProjectsXtraUserControl1")
                CType(Member(Migrate, "ImportSimpleButton"), SimpleButton).PerformClick()
                CType(Member(Migrate, "SeleccionarTodosToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                CType(Member(Migrate, "ImportSimpleButton"), SimpleButton).PerformClick()
                WaitFor(Function() Migrate.Complete, Boxes)
                WaitForWork(Migrate, Boxes)
            End Using
            ' The texts are filtered by their first words because the legacy run also records
            ' other messages, such as the load error that OpenLegacyWizard waits for.
            Assert.Equal({"No hay proyectos seleccionados", "Quedan conflictos por resolver"},
                         Boxes.Texts.Where(Function(Text) Text.StartsWith("No hay") OrElse Text.StartsWith("Quedan")).ToArray())
        End Using
        Assert.Equal("PC29,PD29", Central("SELECT PROJECTKEY FROM dbPROJECTS WHERE PROJECTKEY IN ('PC29','PD29') ORDER BY PROJECTKEY"))
        ' LIKE 'TOMAS%' would also match a renamed copy such as TOMAS1, yet only the first
        ' project's TOMAS is found, with his own email.
        Assert.Equal("TOMAS tomas@empresa.mx", Central("SELECT INICPW + ' ' + EMAIL FROM dbTABPASS WHERE INICPW LIKE 'TOMAS%'"))
    End Sub

    ''' <summary>
    ''' The legacy wizard (nothing opens it; here as the start opens its successor) on its migration page, with the
    ''' licence's projects handed to the control as its loader does once the licence server answers.
    ''' </summary>
    Private Function OpenLegacyWizard(Boxes As MessageBoxes, ParamArray Projects As ProjectInfo()) As Forms.xCCP180010
        ' The licence allows 50 users and 5 projects and expires in 2030; its Id differs from
        ' OpenWizard's so the two wizards are given distinct licences.
        Dim License As New LicenseInfo With {.Id = 29, .ClientId = 4, .SerialKey = Serial, .MaximumUsers = 50, .MaximumProjects = 5, .ExpirationDate = #2030-01-01#}
        Dim Wizard As New Forms.xCCP180010 With {.LicenseInfo = License, .LicenseServiceProxy = New CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy, .IsFirstImport = False}
        Wizard.Show()
        ' Siguiente moves to the migration page. Its project load reports 'Error: LoadProjects';
        ' waiting for that message and for the control's work keeps the refused load from running
        ' over the list set below.
        CType(Member(Wizard, "WizardControl"), WizardControl).PerformNextClick()
        Dim Migrate As Controls.MigrateProjectsXtraUserControl = Member(Wizard, "MigrateProjectsXtraUserControl1")
        WaitFor(Function() Boxes.Shown("Error: LoadProjects"), Boxes)
        WaitForWork(Migrate, Boxes)
        Dim Fields As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' ListProjects is a private instance field, so it is reached by reflection with NonPublic
        ' and Instance, and the projects are given to it as a List.
        GetType(Controls.MigrateProjectsXtraUserControl).GetField("ListProjects", Fields).SetValue(Migrate, Projects.ToList())
        Dim Loader As CLS_BackgroundCallBack = GetType(Controls.MigrateProjectsXtraUserControl).GetField("CallBackProjects", Fields).GetValue(Migrate)
        ' The events are fired on the control's own callback, so its handlers run as they would
        ' for a real load: LOADDATA after ListProjects is set, then FINISHED.
        Loader.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOADDATA"})
        Loader.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})
        Return Wizard
    End Function

    ''' <summary>In the legacy conflicts window: the second project's copy of the user, Editar, then (once the edit is saved) Guardar.</summary>
    Private Shared Sub EditSecondUser(Window As Forms.xCCP190010)
        ' Row handle 1 is the grid's second row, which the test takes to be the second project's
        ' copy of the user.
        Dim Users As GridView = Member(Window, "UsuariosGridView")
        Users.FocusedRowHandle = 1
        ' Editar opens the user edit window, whose handler in the calling test saves it; Guardar
        ' on the conflicts window comes next.
        CType(Member(Window, "EditBarButtonItem"), DevExpress.XtraBars.BarButtonItem).PerformClick()
        CType(Member(Window, "SaveBarButtonItem"), DevExpress.XtraBars.BarButtonItem).PerformClick()
    End Sub

    ''' <summary>Opens the wizard as Proyectos > Migrar proyectos does once the licence is validated; Siguiente leads to the import page.</summary>
    Private Function OpenWizard(Boxes As MessageBoxes) As Forms.xCCP180011
        ' This licence differs from the legacy wizard's by Id only; the serial is the one the
        ' constructor put in the configuration.
        Dim License As New LicenseInfo With {.Id = 40, .ClientId = 4, .SerialKey = Serial, .MaximumUsers = 50, .MaximumProjects = 5, .ExpirationDate = #2030-01-01#}
        ' With IsFirstImport False, Siguiente leads to the import page. In InstallWizardTests the
        ' same call with True leads to the database page instead.
        Dim Wizard As New Forms.xCCP180011 With {.LicenseInfo = License, .LicenseServiceProxy = New CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy, .IsFirstImport = False}
        Wizard.Show()
        CType(Member(Wizard, "WizardControl"), WizardControl).PerformNextClick()
        ' The wait is on the refusal message for this serial, then on the control's work, so the
        ' refused load is over before HandProjects fires its own.
        WaitFor(Function() Boxes.Shown($"La licnecia {Serial} no tiene proyectos."), Boxes)
        WaitForWork(Member(Wizard, "ImportProjectsXtraUserControl1"), Boxes)
        Return Wizard
    End Function

    ''' <summary>The licence's project list, handed to the control's load callback as the importer does with the server's answer.</summary>
    Private Shared Sub HandProjects(ImportControl As ImportProjectsXtraUserControl, ParamArray Projects As ProjectInfo())
        ' m_CallBack is a private instance field, read by reflection so the test can fire the
        ' control's load callback directly.
        Dim CallBack As CLS_BackgroundCallBack = GetType(ImportProjectsXtraUserControl).GetField("m_CallBack", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ImportControl)
        ' ConvertList turns the CoreFoundation project infos into a list of the importer's own
        ' CLS_ProjectInfo type, passed as the Obj of a LOAD_PROJECTS step.
        CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOAD_PROJECTS", .Obj = CLS_ProjectImporter.CLS_ProjectInfo.ConvertList(Projects.ToList())})
    End Sub

    ''' <summary>In the conflicts window: the user's row, then the Selección cell of the chosen project's row, then Guardar.</summary>
    Private Shared Sub ChooseProject(Window As Forms.xCCP190011, Initials As String, ProjectKey As String)
        Dim Users As GridView = Member(Window, "UsersGridView")
        Dim UsersGrid As GridControl = Member(Window, "UsersGridControl")
        ' The initials are trimmed before comparing, as in Central. First throws if the user is
        ' not listed, which fails the test instead of clicking a wrong row.
        Dim Row As Integer = Enumerable.Range(0, Users.RowCount).First(Function(i) CStr(Users.GetRowCellValue(i, "INICPW")).Trim() = Initials)
        ClickCell(UsersGrid, Row, "INICPW")
        Dim Projects As GridView = Member(Window, "uProjectsConflictGridView")
        Dim ProjectRow As Integer = Enumerable.Range(0, Projects.RowCount).First(Function(i) CStr(Projects.GetRowCellValue(i, "ProjectKey")) = ProjectKey)
        ' The Selección cell is clicked through the grid control rather than set by value, so the
        ' window reacts as it would to a real click.
        ClickCell(Member(Window, "uProjectsConflictGridControl"), ProjectRow, "Select")
        CType(Member(Window, "SaveBarButtonItem"), DevExpress.XtraBars.BarButtonItem).PerformClick()
    End Sub

    ''' <summary>The values of a query on the central database, one per row, comma separated.</summary>
    Private Shared Function Central(Sql As String) As String
        Dim Table As DataTable = DataAccess.SqlHelper.ExecuteDatatable(Sql, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        ' ToString turns a DBNull into an empty string, and with no rows the result is an empty
        ' string too, which the tests use to check that nothing was imported.
        Return String.Join(",", Table.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString().Trim()))
    End Function
End Class
