Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.Controls
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes

''' <summary>
''' Project administration. The licence server's stand-in refuses every request (no licence, no project
''' list, no quota, no registration), so these tests begin BEHIND the licence check: they hand the screens the
''' CLS_LicenseInfo that a licensed copy gets from that server, and put in the screen's list a project as that server
''' lists it (made through the creation dialog, with the id the server gives, saved with CLS_Proyecto_BAL.Save).
''' </summary>
<Collection("Program")>
Public Class ProjectAdminTests
    Implements IClassFixture(Of InstalledCopy)

    ''' <summary>
    ''' The fixture shared by every test of this class; its Server, Login, Password and Folder feed
    ''' every connection string, database check and backup path below.
    ''' </summary>
    Private ReadOnly Copy As InstalledCopy
    ''' <summary>
    ''' Shared by all tests and handed to every screen and dialog; its SerialKey is the serial
    ''' MakeProject saves projects under and the value the selection test expects to find in the
    ''' project's DBLICENSE table.
    ''' </summary>
    Private Shared ReadOnly License As New CLS_LicenseInfo With {.Id = 7, .ClientId = 3, .SerialKey = "PRUEBA-0001", .LicenseKey = "LK-7", .MaximumProjects = 5, .MaximumUsers = 10}

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this runs before every test and resets the
    ''' global flag and logged-in user that the program's screens read.
    ''' </summary>
    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Copy.MakeCurrent()
        [GLOBAL].LoadFromDbMinetra = True
        ' Logged in as the default super administrator that the central database's creation script makes.
        [GLOBAL].gUsuario = CLS_USUARIO.GetUsuaurioByLogin_("LORVAVEX")
    End Sub

    <Fact>
    Public Sub CreateProject_MakesTheThreeDatabases_UntilTheLicenceServerRefusesTheRegistration()
        ' Starts as Nothing so the NotNull check below shows that CreateProject still returned the
        ' control's project although registration was refused.
        Dim Project As CLS_ProjectInfo = Nothing
        Using Boxes As New MessageBoxes
            ' The expected text carries the click handler and method names as prefixes, so the
            ' refusal is the one raised while creating the project, and the success box must be
            ' absent.
            Project = CreateProject("J19", "dbP19", "dbS19", "dbE19")
            ' Joining every shown text into the failure message reports what appeared instead when
            ' the expected box is missing.
            Assert.True(Boxes.Shown("CreateProjectSimpleButton_Click: CLS_Project.CreateProject: CreateProject: El servicio de licencias rechazó la solicitud."), String.Join("|", Boxes.Texts))
            Assert.False(Boxes.Shown("Bases de datos creadas correctamente."))
        End Using
        ' The project and its three databases exist even though the last step was refused, so
        ' creation runs before registration.
        Assert.NotNull(Project)
        For Each Database As String In {"dbP19", "dbS19", "dbE19"}
            Assert.True(DataAccess.SqlHelper.VerifyDatabaseConnection(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, Database), Database)
        Next
        ' A non-empty DBINTERNALBOOKS shows the eBook database was filled with its starting data,
        ' not just made empty.
        Dim Books As DataTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM DBINTERNALBOOKS", DataAccess.SqlHelper.BuildSQLConnectionString(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, "dbE19"))
        Assert.NotEqual(0, Books.Rows.Count)
        ' The saved names map across fields rather than by name: DbSystem holds the eBook database
        ' (dbE19), DbPass the Password one (dbP19) and DbEstuder the Estuder one (dbS19).
        Dim Saved As New PROCNASA.BusinessLayer.CLS_Config99("LORVAVEX")
        Saved.Read()
        Assert.Equal("dbE19", Saved.DbSystem)
        Assert.Equal("dbP19", Saved.DbPass)
        Assert.Equal("dbS19", Saved.DbEstuder)
    End Sub

    <Fact>
    Public Sub CopyProject_CopiesTheThreeDatabases_UntilTheLicenceServerRefusesTheRegistration()
        ' MakeProject(231) builds dbP231, dbS231 and dbE231 as the source; the copy's names carry
        ' a trailing "c" so they cannot clash with it.
        Dim Source As CLS_ProjectInfo = MakeProject(231)
        Using Boxes As New MessageBoxes
            ' Passing Source makes CreateProject open xCNC210010 with SourceProjectInfo set
            ' instead of a plain xCNC230010.
            CreateProject("Copia 23", "dbP23c", "dbS23c", "dbE23c", Source)
            Assert.True(Boxes.Shown("El servicio de licencias rechazó la solicitud."), String.Join("|", Boxes.Texts))
        End Using
        ' Only the eBook copy is checked for rows; the other two copies are checked just for being
        ' reachable.
        Dim Books As DataTable = DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM DBINTERNALBOOKS", DataAccess.SqlHelper.BuildSQLConnectionString(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, "dbE23c"))
        Assert.NotEqual(0, Books.Rows.Count)
        For Each Database As String In {"dbP23c", "dbS23c"}
            Assert.True(DataAccess.SqlHelper.VerifyDatabaseConnection(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, Database), Database)
        Next
    End Sub

    <Fact>
    Public Sub EmptyProjectName_IsRefusedBeforeAnyDatabaseIsMade()
        Using Boxes As New MessageBoxes
            ' Every other editor is filled, including the database names, so the refusal can only
            ' come from the empty name.
            CreateProject("", "dbP19b", "dbS19b", "dbE19b")
            Assert.True(Boxes.Shown("CreateProjectSimpleButton_Click: No especificó el nombre del proyecto."), String.Join("|", Boxes.Texts))
        End Using
        ' dbP19b is not reachable afterwards, showing the name check stops the click before any
        ' database is made.
        Assert.False(DataAccess.SqlHelper.VerifyDatabaseConnection(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, "dbP19b"))
    End Sub

    <Fact>
    Public Sub OpensFromTheMenuAndFromTheCommandLine_AndWithoutALicenceSaysSo()
        ' Disposing Dialogs at the end of the block stops its timer, so no work survives into
        ' later tests.
        Using Boxes As New MessageBoxes, Driver As New Dialogs
            ' The work is registered before the click because PerformClick does not return while
            ' the modal xCNM100011 is open; the Dialogs timer ticks inside that modal loop, runs
            ' the check and closes it.
            Driver.OnOpen(Of Forms.xCNM100011)(Sub(Screen) Assert.True(Screen.Visible))
            Using Main As New Forms.xCCM100010
                Main.Show()
                CType(Member(Main, "ProjectAdminBarButtonItem"), BarButtonItem).PerformClick()
            End Using
            ' No licence has been handed to the menu's path, so its screen reports that projects
            ' cannot be listed without one.
            Assert.True(Boxes.Shown("No ha especificado la licencia para obtener los proyectos."), String.Join("|", Boxes.Texts))

            ' Clearing the captured texts makes the next Shown check prove the message came again
            ' from the startup path, not from the menu click.
            Boxes.Texts.Clear()
            Driver.OnOpen(Of Forms.xCNM100011)(Sub(Screen) Assert.True(Screen.Visible))
            ' Cleared before the startup runs, so that run begins with no logged-in user.
            [GLOBAL].gUsuario = Nothing
            ProgramStart.RunStartup("LORVAVEX", "", "CHK_NET")
            Assert.True(Boxes.Shown("No ha especificado la licencia para obtener los proyectos."), String.Join("|", Boxes.Texts))
            ' Zero pending works means xCNM100011 opened modally on both paths, since Dialogs
            ' removes each work only when it runs.
            Assert.Equal(0, Driver.Pending)
        End Using
    End Sub

    <Fact>
    Public Sub SelectProject_VerifiesItsDatabases_CopiesTheLicence_AndWritesLorvavexSys()
        Dim Project As CLS_ProjectInfo = MakeProject(18)
        ' Deleted first so the configuration read after the selection can only come from what the
        ' selection writes.
        File.Delete("LORVAVEX.sys")
        ' An empty file named after UserLogin, so the later check can show that selecting the
        ' project removes it.
        File.WriteAllText("usuario18.sys", "")
        ' Answers No to any question starting with the verification text and Yes to every other
        ' one; e.g. a confirmation to proceed gets Yes, and the assertion below then checks the
        ' verification question never appeared.
        Using Boxes As New MessageBoxes With {.Answer = Function(Text) If(Text.StartsWith("El proceso de verificación no se completó"), DialogResult.No, DialogResult.Yes)},
              Screen As Forms.xCNC180010 = OpenScreen(Project)
            Screen.UserLogin = "usuario18"
            Click(Screen, "SelectProjectBarButtonItem")
            Assert.True(Boxes.Shown("Configuracion del proyecto seleccionado correctamente."), String.Join("|", Boxes.Texts))
            Assert.False(Boxes.Shown("El proceso de verificación no se completó"), String.Join("|", Boxes.Texts))
        End Using
        Dim Saved As New PROCNASA.BusinessLayer.CLS_Config99("LORVAVEX")
        Saved.Read()
        Assert.Equal(Project.EbookDatabase, Saved.DbSystem)
        ' The ProjectCode saved is the Id that MakeProject assigned (18), written as text.
        Assert.Equal("18", Saved.ProjectCode)
        Assert.False(File.Exists("usuario18.sys"))
        ' The licence serial is copied into DBLICENSE of the project's own eBook database, read
        ' through that project's eBook connection.
        Assert.Equal(License.SerialKey, LicenseRows(Project).Rows(0)("LICENSESERIAL"))
        ' The last step records the program's version of the project in the central database.
        Assert.Equal("5.1.0.19", DataAccess.SqlHelper.ExecuteScalar($"SELECT EXE_VERSION FROM dbPROJECTS WHERE PROJECTID = {Project.Id}", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString))
    End Sub

    <Fact>
    Public Sub ConsultProject_ValidatesTheConnectionsOfItsDatabases()
        Dim Project As CLS_ProjectInfo = MakeProject(20)
        Using Boxes As New MessageBoxes, Driver As New Dialogs, Screen As Forms.xCNC180010 = OpenScreen(Project)
            ' Clicks Validate on the modal xCNC190010 as soon as it opens; the dialog reports
            ' through a message box.
            Driver.OnOpen(Of Forms.xCNC190010)(Sub(Dialog) CType(Member(Dialog, "ValidateSimpleButton"), SimpleButton).PerformClick())
            Click(Screen, "ConsultProjectBarButtonItem")
            Assert.True(Boxes.Shown("Conexión OK"), String.Join("|", Boxes.Texts))

            ' Dropping the Estuder database makes the next validation fail; the work is registered
            ' again because Dialogs removes each work once it has run.
            DataAccess.SqlHelper.DropDatabase(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, Project.EstuderDatabase)
            Driver.OnOpen(Of Forms.xCNC190010)(Sub(Dialog) CType(Member(Dialog, "ValidateSimpleButton"), SimpleButton).PerformClick())
            Click(Screen, "ConsultProjectBarButtonItem")
            Assert.True(Boxes.Shown("Existe un problema por lo cual no es posible realizar la conexión"), String.Join("|", Boxes.Texts))
        End Using
    End Sub

    <Fact>
    Public Sub BackupProject_ThenRestoreIt_BringsBackItsDatabases()
        Dim Project As CLS_ProjectInfo = MakeProject(22)
        Using Boxes As New MessageBoxes, Driver As New Dialogs, Screen As Forms.xCNC180010 = OpenScreen(Project)
            Click(Screen, "BackupProjectBarButtonItem")
            Assert.True(Boxes.Shown("Proyecto respaldado correctamente."), String.Join("|", Boxes.Texts))
            ' Searched through every subfolder of Respaldos; "*22.bak" matches dbP22.bak,
            ' dbS22.bak and dbE22.bak, hence three files.
            Dim Backups As String() = Directory.GetFiles(Path.Combine(Copy.Folder, "Respaldos"), "*22.bak", SearchOption.AllDirectories)
            Assert.Equal(3, Backups.Length)

            ' A row added after the backup is gone once the project is restored.
            Call New CLS_Project().SaveLicenseToLocalServer(Project, License)
            ' One row now exists, so the zero count after the restore shows the databases came
            ' back from the backup taken before it.
            Assert.Equal(1, LicenseRows(Project).Rows.Count)
            Driver.OnOpen(Of Forms.xCNC260010)(
                Sub(Dialog)
                    ' The licence server would list the licence's projects here.
                    Dim Projects As LookUpEdit = Member(Dialog, "ProjectsLookUpEdit")
                    ' The single project becomes the lookup's list, and setting EditValue to its
                    ' Id selects it.
                    Projects.Properties.DataSource = New List(Of CLS_ProjectInfo) From {Project}
                    Projects.EditValue = Project.Id
                    ' Each pair names an editor and a database; Single picks the backup whose name
                    ' without extension equals it, e.g. dbS22 selects the dbS22.bak file, and
                    ' throws if none or more than one matches.
                    For Each Edit In {("PasswordBackupButtonEdit", Project.PasswordDatabase), ("EstuderBackupButtonEdit", Project.EstuderDatabase), ("EbookBackupButtonEdit", Project.EbookDatabase)}
                        CType(Member(Dialog, Edit.Item1), ButtonEdit).Text = Backups.Single(Function(f) Path.GetFileNameWithoutExtension(f) = Edit.Item2)
                    Next
                    CType(Member(Dialog, "RestoreSimpleButton"), SimpleButton).PerformClick()
                End Sub)
            ' This click opens xCNC260010 modally, which is when the work registered above fills
            ' it and clicks Restore.
            Click(Screen, "RestoreDatabaseBarButtonItem")
            Assert.True(Boxes.Shown("Proyecto restaurado correctamente."), String.Join("|", Boxes.Texts))
        End Using
        ' Counted after the screen is disposed; zero rows means the licence row added after the
        ' backup was removed by the restore.
        Assert.Equal(0, LicenseRows(Project).Rows.Count)
    End Sub

    <Fact>
    Public Sub PrefabricatedPrograms_InstallOnTheProjectDatabases()
        Dim Project As CLS_ProjectInfo = MakeProject(25)
        Using Boxes As New MessageBoxes, Driver As New Dialogs, Screen As Forms.xCNC180010 = OpenScreen(Project)
            ' Clicks Install on the modal xCNC100014 once it shows.
            Driver.OnOpen(Of Forms.xCNC100014)(Sub(Dialog) CType(Member(Dialog, "InstallSimpleButton"), SimpleButton).PerformClick())
            Click(Screen, "PluginsBarButtonItem")
            Assert.True(Boxes.Shown("Programas prefabricados instalados correctamente."), String.Join("|", Boxes.Texts))
            ' Zero pending proves xCNC100014 actually opened; a work that never ran would still be
            ' counted.
            Assert.Equal(0, Driver.Pending)
        End Using
    End Sub

    <Fact>
    Public Sub TheLicenceServerRefusesCreateCopyAndDelete_AndAnOldProjectMustBeUpdatedFirst()
        Dim Project As CLS_ProjectInfo = MakeProject(23)
        Using Boxes As New MessageBoxes, Screen As Forms.xCNC180010 = OpenScreen(Project)
            Click(Screen, "CreateProjectBarButtonItem")
            Click(Screen, "CopyProjectBarButtonItem")
            ' Counting instead of Shown proves each of the two clicks, create and copy, raised the
            ' refusal on its own.
            Assert.Equal(2, Boxes.Texts.Where(Function(Text) Text = "Debido a su configuracion, ya no es posible crear mas proyectos en esta licencia.").Count())

            Click(Screen, "DeleteProjectBarButtonItem")
            ' No success box and a still reachable Password database show the deletion did not go
            ' through.
            Assert.False(Boxes.Shown("Proyecto eliminado correctamente."))
            Assert.True(DataAccess.SqlHelper.VerifyDatabaseConnection(Copy.Server, InstalledCopy.Login, InstalledCopy.Password, Project.PasswordDatabase))

            ' Changed on the same object the grid lists, so the next action sees this older
            ' version.
            Project.Exe_Version = "5.1.0.19"
            Click(Screen, "PluginsBarButtonItem")
            Assert.True(Boxes.Shown("primero debe actualizar la version del proyecto a [5.2.3.0]"), String.Join("|", Boxes.Texts))
        End Using
    End Sub

    ''' <summary>
    ''' A project of the licence with its three databases made through the creation dialog, as the licence server would
    ''' list it once registered (with the id it gives), and saved in the central database.
    ''' </summary>
    Private Function MakeProject(Number As Integer) As CLS_ProjectInfo
        ' Captures every box raised while creating, including the refusal, without checking any of
        ' them.
        Using Boxes As New MessageBoxes
            Dim Project As CLS_ProjectInfo = CreateProject($"Proyecto {Number}", $"dbP{Number}", $"dbS{Number}", $"dbE{Number}")
            ' The same number names the databases and becomes the Id, e.g. 18 gives dbP18, dbS18,
            ' dbE18 and Id 18.
            Project.Id = Number
            ' Saved under the shared licence's serial, the one the selection test later expects in
            ' DBLICENSE.
            Call New CLS_Proyecto_BAL().Save(Project, License.SerialKey)
            Return Project
        End Using
    End Function

    ''' <summary>
    ''' The administration screen as xCNM100011 opens it for a super user, with the licence handed over and the project in
    ''' its list (all projects shown).
    ''' </summary>
    Private Function OpenScreen(Project As CLS_ProjectInfo) As Forms.xCNC180010
        ' Licence, proxy and AdminMode are set before Show, so the screen's load already sees
        ' them.
        Dim Screen As New Forms.xCNC180010 With {.LicenseInfo = License, .LicenseServiceProxy = New CLS_LicenseServiceProxy, .AdminMode = True}
        Using Boxes As New MessageBoxes
            Screen.Show()
            ' Lets the load's queued work run; boxes it raises are captured and not checked.
            Application.DoEvents()
        End Using
        ' The switch is turned on before the grid's DataSource is replaced, so the list the tests
        ' use ends up holding only this project.
        CType(Member(Screen, "ProjectsToggleSwitch"), ToggleSwitch).IsOn = True
        CType(Member(Screen, "ProjetsGridControl"), DevExpress.XtraGrid.GridControl).DataSource = New List(Of CLS_ProjectInfo) From {Project}
        Return Screen
    End Function

    Private Shared Sub Click(Screen As Form, Item As String)
        ' Only BarButtonItem members can be clicked here; any other kind fails the cast.
        CType(Member(Screen, Item), BarButtonItem).PerformClick()
    End Sub

    Private Shared Function LicenseRows(Project As CLS_ProjectInfo) As DataTable
        ' Uses the project's own eBook server, user, password and database, not the fixture's.
        Return DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM DBLICENSE",
            DataAccess.SqlHelper.BuildSQLConnectionString(Project.EbookServer, Project.EbookUser, Project.EbookPassword, Project.EbookDatabase))
    End Function

    ''' <summary>
    ''' Opens the creation dialog as the screen's Crear Proyecto does once the licence server allows it (licence and
    ''' proxy handed over), fills the control's editors as a user does and clicks Crear; returns the project that the
    ''' control made, or Nothing.
    ''' </summary>
    Private Function CreateProject(Name As String, PassDb As String, EstuderDb As String, EbookDb As String, Optional Source As CLS_ProjectInfo = Nothing) As CLS_ProjectInfo
        ' Both forms are handled through the xCNC230010 variable, so xCNC210010 must be assignable
        ' to it; the Using disposes whichever was made.
        Using Dialog As Forms.xCNC230010 = If(Source Is Nothing, New Forms.xCNC230010, New Forms.xCNC210010 With {.SourceProjectInfo = Source})
            Dialog.LicenseInfo = License
            Dialog.LicenseServiceProxy = New CLS_LicenseServiceProxy
            Dialog.Show()
            ' Lets the dialog finish loading its control before its editors are filled.
            Application.DoEvents()
            Dim Control As CreateProjectXtraUserControl = Member(Dialog, "CreateProjectXtraUserControl1")
            ' The code is derived from the Password database name, e.g. dbP19 gives CdbP19; all
            ' three connections use the fixture's server and login.
            For Each Value In {("ProjectNameTextEdit", Name), ("ProjectCodeTextEdit", "C" & PassDb), ("ServerPTextEdit", Copy.Server),
                               ("UserNamePTextEdit", InstalledCopy.Login), ("PasswordPTextEdit", InstalledCopy.Password),
                               ("PassDatabaseTextEdit", PassDb), ("EstuderDatabaseTextEdit", EstuderDb), ("eBookDatabaseTextEdit", EbookDb)}
                CType(Member(Control, Value.Item1), TextEdit).Text = Value.Item2
            Next
            ' The click runs synchronously, so the control's ProjectInfo can be read right after
            ' it and before the dialog is disposed.
            CType(Member(Dialog, "CreateProjectSimpleButton"), SimpleButton).PerformClick()
            ' Nothing when the control made no project, as with an empty name.
            Return Control.ProjectInfo
        End Using
    End Function

    Private Shared Function Member(Target As Object, Name As String) As Object
        Return StartTests.Member(Target, Name)
    End Function

    ''' <summary>Does the given work on a modal dialog once it opens (on this thread, by timer), then closes it.</summary>
    Private Class Dialogs
        Implements IDisposable

        ''' <summary>
        ''' Keyed by form type, so there is at most one pending work per type and registering a type
        ''' again replaces its work.
        ''' </summary>
        Private ReadOnly Works As New Dictionary(Of Type, Action(Of Form))
        ''' <summary>
        ''' A Windows Forms timer, so its ticks run on the UI thread, including inside a modal
        ''' dialog's message loop.
        ''' </summary>
        Private WithEvents Ticker As New Timer With {.Interval = 100}

        Public Sub New()
            ' Started at construction so a dialog opened by the first click is already watched.
            Ticker.Start()
        End Sub

        Public ReadOnly Property Pending As Integer
            Get
                Return Works.Count
            End Get
        End Property

        Public Sub OnOpen(Of T As Form)(Work As Action(Of T))
            ' Wraps the typed work in one that casts the form, so works of every type fit the same
            ' dictionary.
            Works(GetType(T)) = Sub(Dialog) Work(CType(Dialog, T))
        End Sub

        Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
            ' ToList takes a snapshot because Close removes forms from OpenForms while the loop
            ' runs.
            For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                Dim Work As Action(Of Form) = Nothing
                ' Only visible modal forms qualify, so a non-modal form of a registered type is
                ' left alone.
                If Dialog.Visible AndAlso Dialog.Modal AndAlso Works.TryGetValue(Dialog.GetType(), Work) Then
                    ' Removed before running, so a tick during a nested modal loop inside Work
                    ' cannot run it a second time, and Pending counts only works not yet run.
                    Works.Remove(Dialog.GetType())
                    Work(Dialog)
                    ' Closing ends the modal loop, so the PerformClick that opened the dialog can
                    ' return.
                    Dialog.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Works not yet run are discarded along with the timer.
            Ticker.Stop()
            Ticker.Dispose()
        End Sub
    End Class

End Class
