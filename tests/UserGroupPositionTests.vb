Imports System.Reflection
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess

''' <summary>
''' Users, groups and positions: each screen opened from the main window's menu, driven through
''' its own ribbon items, editors and grid focus, and the central database read back.
''' Behind the licence check: the copy is installed (InstalledCopy) and its licence's user quota is in dbLICENSEINFO,
''' stored with CoreFoundation's CLS_LocalLicense as the activation of a licensed copy does; the group "Grupo Default"
''' and the administrator are there as the installation wizard leaves them, beside the creation script's position SIST.
''' </summary>
<Collection("Program")>
Public Class UserGroupPositionTests
    Implements IClassFixture(Of InstalledCopy)

    ''' <summary>
    ''' AddUser gives every user AdminPassword, so the administrator and all test users log in with
    ''' it.
    ''' </summary>
    Private Const AdminLogin As String = "admin4"
    Private Const AdminPassword As String = "Clave4"

    Private ReadOnly Copy As InstalledCopy

    Public Sub New(Copy As InstalledCopy)
        Me.Copy = Copy
        Copy.MakeCurrent()
        [GLOBAL].gUsuario = Nothing

        ' The user quota is reset to 50 before every test. Save_RefusesBlankInitials lowers it to
        ' the current user count, and without this reset later tests could not add users.
        Call New CLS_LocalLicense().SaveDbMinetraLocal(New CLS_LicenseInfo With {.MaximumUsers = 50})
        ' The group "Grupo Default" and the administrator ADM4 are created only when ADM4 is
        ' missing, so a database reused by the fixture is not seeded twice.
        If Count("SELECT COUNT(*) FROM dbTABPASS WHERE INICPW = 'ADM4'") = 0 Then
            AddGroup("Grupo Default")
            AddUser("ADM4", AdminLogin, "Grupo Default", "SIST")
        End If
        ' Every test runs logged in as ADM4 through the command-line login. The assertion stops
        ' the test early if that login failed.
        ProgramStart.RunStartup(AdminLogin, AdminPassword)
        Assert.Equal("ADM4", [GLOBAL].gUsuario.Iniciales)
    End Sub

#Region "Usuarios"
    <Fact>
    Public Sub UsersListShowsUsersWithGroups_AndDeleteRemovesTheUserHereAndInItsProjects()
        AddGroup("J5 Ventas")
        AddUser("J5A", "j5a", "J5 Ventas", "SIST")
        AddUser("J5B", "j5b", "Grupo Default", "SIST")
        ' J5A gets a permit for project J5PRJ and a copy in that project's Pass database, so
        ' deleting J5A has something to remove there too.
        Dim Project As CLS_ProjectInfo = AddProjectWithUser("J5PRJ", "J5A")

        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Forms.xCCP110010 = OpenFromMenu(Of Forms.xCCP110010)(Main, "UsuariosBarButtonItem")
            Dim View As GridView = Member(Screen, "DataGridView")
            ' GroupOf reads the "Grupos" child rows under each user, and each user here has
            ' exactly one group.
            Assert.Equal("J5 Ventas", GroupOf(Screen, "J5A"))
            Assert.Equal("Grupo Default", GroupOf(Screen, "J5B"))

            FocusRow(View, "INICPW", "J5A")
            ClickItem(Screen, "DeleteBarButtonItem")
            ' The delete reloads the list on the background thread, so the grid is read only after
            ' that load ends.
            WaitLoaded(Screen)

            Assert.True(Boxes.Shown("Usuario eliminado correctamente."), String.Join("|", Boxes.Texts))
            ' RowOf returns -1 when no row holds the value.
            Assert.Equal(-1, RowOf(View, "INICPW", "J5A"))
            Assert.True(RowOf(View, "INICPW", "J5B") >= 0)
        End Using
        ' The deletion must reach the central users, group relations and project permits, and also
        ' the user's copy in the project's own Pass database.
        Assert.Equal(0, Count("SELECT COUNT(*) FROM dbTABPASS WHERE INICPW = 'J5A'"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM dbREL_GROUP_USER WHERE INICPW = 'J5A'"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM dbPROJECTPERMIT WHERE INICIALES = 'J5A'"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM dbTABPASS WHERE INICPW = 'J5A'", PassConnection(Project)))
    End Sub

    <Fact>
    Public Sub DeletingTheSystemUser_IsRefused()
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Forms.xCCP110010 = OpenFromMenu(Of Forms.xCCP110010)(Main, "UsuariosBarButtonItem")
            ' The system user LORVAVEX comes with the database and is the one user whose deletion
            ' is refused.
            FocusRow(Member(Screen, "DataGridView"), "INICPW", "LORVAVEX")
            ClickItem(Screen, "DeleteBarButtonItem")
            Assert.True(Boxes.Shown("No tiene permisos para eliminar el usuario LORVAVEX"), String.Join("|", Boxes.Texts))
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM dbTABPASS WHERE INICPW = 'LORVAVEX'"))
    End Sub
#End Region

#Region "Agregar / Editar usuario"
    <Fact>
    Public Sub AddAndEditAUser_FromTheUsersScreen()
        AddUser("J6J", "j6jefe", "Grupo Default", "SIST")
        AddPuesto("J6P", "Contador")
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Forms.xCCP110010 = OpenFromMenu(Of Forms.xCCP110010)(Main, "UsuariosBarButtonItem")

            ' The Dialog driver is created before clicking Add, because Add opens the editor
            ' modally and blocks. The driver's timer keeps ticking inside the modal loop, fills
            ' the editor and saves.
            Using New Dialog(Of ABCP.Forms.UserConfigForm)(
                Sub(Form)
                    Text(Form, "InicialesTextEdit") = "J6N"
                    Text(Form, "txtNombre") = "Usuario Nuevo"
                    Text(Form, "txtLogin") = "j6nuevo"
                    Text(Form, "txtPassword") = "Clave6"
                    Text(Form, "txtMail") = "nuevo@empresa.com"
                    Text(Form, "txtIniJefe") = "J6J"
                    ' The position is chosen by its key through SelectedValue, not by its visible
                    ' text.
                    Member(Form, "cmbPuesto").SelectedValue = "J6P"
                    Member(Form, "chkDia6").Checked = False
                    ClickItem(Form, "SaveBarButtonItem")
                End Sub)
                ' This click blocks until the driver closes the editor. Only then does the Using
                ' end and rethrow any failed assertion from inside the editor.
                ClickItem(Screen, "AddBarButtonItem")
            End Using
            WaitLoaded(Screen)
            Assert.True(Boxes.Shown("La información ha sido actualizada."), String.Join("|", Boxes.Texts))
            Dim View As GridView = Member(Screen, "DataGridView")
            Assert.True(RowOf(View, "INICPW", "J6N") >= 0)

            FocusRow(View, "INICPW", "J6N")
            Using New Dialog(Of ABCP.Forms.UserConfigForm)(
                Sub(Form)
                    ' On edit, the editor opens with the stored name and the unchecked day already
                    ' loaded from the focused user.
                    Assert.Equal("Usuario Nuevo", Text(Form, "txtNombre"))
                    Assert.False(Member(Form, "chkDia6").Checked)
                    Text(Form, "txtNombre") = "Usuario Editado"
                    ClickItem(Form, "SaveBarButtonItem")
                End Sub)
                ClickItem(Screen, "EditBarButtonItem")
            End Using
            WaitLoaded(Screen)
            Assert.Equal("Usuario Editado", View.GetRowCellValue(RowOf(View, "INICPW", "J6N"), "NOMBREPW"))
        End Using
        Dim Row As DataRow = Query("SELECT * FROM dbTABPASS WHERE INICPW = 'J6N'").Rows(0)
        Assert.Equal("Usuario Editado", Row("NOMBREPW"))
        Assert.Equal("J6P", Row("CVEPUESS"))
        Assert.Equal("J6J", Row("INICPW_JEFE"))
        ' DIAS holds one character per day. Trailing blanks are trimmed before comparing.
        Assert.Equal("XXXXXX", CStr(Row("DIAS")).TrimEnd())
        ' The stored password is encoded, and Funciones.Decodifica_ turns it back into the typed
        ' text.
        Assert.Equal("Clave6", Funciones.Decodifica_(CStr(Row("PASET"))))
        ' No group was chosen in the editor, so the user lands in "Grupo Default".
        Assert.Equal("Grupo Default", Query("SELECT GROUP_NAME FROM dbREL_GROUP_USER WHERE INICPW = 'J6N'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub Save_RefusesBlankInitials_ItsOwnLeader_AndUsersBeyondTheLicence()
        Using Boxes As New MessageBoxes, Form As New ABCP.Forms.UserConfigForm
            Form.Show()
            ' With every field empty, the initials are the first thing checked.
            ClickItem(Form, "SaveBarButtonItem")
            Assert.True(Boxes.Shown("Especifique iniciales del usuario"), String.Join("|", Boxes.Texts))

            Text(Form, "InicialesTextEdit") = "J6X"
            Text(Form, "txtNombre") = "Usuario X"
            Text(Form, "txtLogin") = "j6x"
            Text(Form, "txtPassword") = "Clave6"
            Text(Form, "txtMail") = "equis@empresa.com"
            ' The leader's initials equal the user's own, which triggers the second check.
            Text(Form, "txtIniJefe") = "J6X"
            ClickItem(Form, "SaveBarButtonItem")
            Assert.True(Boxes.Shown("Las iniciales del jefe no pueden ser las mismas que las del usuario"), String.Join("|", Boxes.Texts))

            Text(Form, "txtIniJefe") = ""
            ' The quota is set to the current number of users, so saving one more exceeds it. The
            ' constructor puts it back to 50 for the next test.
            Call New CLS_LocalLicense().SaveDbMinetraLocal(New CLS_LicenseInfo With {.MaximumUsers = Count("SELECT COUNT(*) FROM dbTABPASS")})
            ClickItem(Form, "SaveBarButtonItem")
            Assert.True(Boxes.Shown("Por la configuracion de su licencia no es posible generar usuarios adicionales"), String.Join("|", Boxes.Texts))
        End Using
        ' None of the three refused saves created J6X.
        Assert.Equal(0, Count("SELECT COUNT(*) FROM dbTABPASS WHERE INICPW = 'J6X'"))
    End Sub

    <Fact>
    Public Sub AUserInSeveralGroups_GetsARelationForEachGroup_AndTheNextNewUserNeitherItsGroupsNorItsLeader()
        AddGroup("J6 Compras")
        AddUser("J6L", "j6lider", "Grupo Default", "SIST")
        Using Boxes As New MessageBoxes, Form As New ABCP.Forms.UserConfigForm
            Form.Show()
            ' TypeNewUser moves focus off the initials, so the editor looks the user up before the
            ' other fields are typed.
            TypeNewUser(Form, "J6G", "Usuario Grupos", "grupos@empresa.com")
            Text(Form, "txtIniJefe") = "J6L"
            ChooseGroups(Form, "Grupo Default", "J6 Compras")
            ' Choosing more than one group leaves the list showing the special "<Más de un Grupo>"
            ' entry.
            Assert.Equal("<Más de un Grupo>", Member(Form, "cmbGroup").SelectedValue)
            ClickItem(Form, "SaveBarButtonItem")
            Assert.True(Boxes.Shown("La información ha sido actualizada."), String.Join("|", Boxes.Texts))

            ' The next new user in the same editor, with no group chosen, goes to Grupo Default.
            TypeNewUser(Form, "J6I", "Usuario Sin Grupo", "singrupo@empresa.com")
            ClickItem(Form, "SaveBarButtonItem")
            ' The next one: one group chosen, no leader.
            TypeNewUser(Form, "J6H", "Usuario Siguiente", "siguiente@empresa.com")
            ChooseGroups(Form, "J6 Compras")
            ClickItem(Form, "SaveBarButtonItem")
        End Using
        Dim Relations As DataTable = Query("SELECT GROUP_NAME FROM dbREL_GROUP_USER WHERE INICPW = 'J6G' ORDER BY GROUP_NAME")
        ' Each chosen group gets its own relation row. Ordering by GROUP_NAME makes the comparison
        ' independent of insert order.
        Assert.Equal({"Grupo Default", "J6 Compras"}, Relations.Rows.Cast(Of DataRow).Select(Function(Row) CStr(Row(0))).ToArray())
        Assert.Equal("J6L", Query("SELECT INICPW_JEFE FROM dbTABPASS WHERE INICPW = 'J6G'").Rows(0)(0))
        ' INICPW_JEFE may come back as NULL or as blanks, and Convert.ToString with Trim treats
        ' both as empty.
        Assert.Equal("", Convert.ToString(Query("SELECT INICPW_JEFE FROM dbTABPASS WHERE INICPW = 'J6H'").Rows(0)(0)).Trim())
        Assert.Equal({"J6 Compras"}, Query("SELECT GROUP_NAME FROM dbREL_GROUP_USER WHERE INICPW = 'J6H'").Rows.Cast(Of DataRow).Select(Function(Row) CStr(Row(0))).ToArray())
        Assert.Equal({"Grupo Default"}, Query("SELECT GROUP_NAME FROM dbREL_GROUP_USER WHERE INICPW = 'J6I'").Rows.Cast(Of DataRow).Select(Function(Row) CStr(Row(0))).ToArray())
    End Sub

    <Fact>
    Public Sub ClearingTheLeader_SavesTheUserWithoutOne()
        AddUser("J6K", "j6k", "Grupo Default", "SIST")
        Using Boxes As New MessageBoxes, Form As New ABCP.Forms.UserConfigForm
            Form.Show()
            TypeNewUser(Form, "J6M", "Usuario Con Jefe", "conjefe@empresa.com")
            Text(Form, "txtIniJefe") = "J6K"
            ChooseGroups(Form, "Grupo Default")
            ClickItem(Form, "SaveBarButtonItem")

            ' Typing the initials of a saved user and leaving the field reloads that user, leader
            ' included.
            Text(Form, "InicialesTextEdit") = "J6M"
            Member(Form, "txtNombre").Focus()
            Application.DoEvents()
            Assert.Equal("J6K", Text(Form, "txtIniJefe"))
            Text(Form, "txtIniJefe") = ""
            ClickItem(Form, "SaveBarButtonItem")
            Assert.True(Boxes.Shown("La información ha sido actualizada."), String.Join("|", Boxes.Texts))
        End Using
        Assert.Equal("", Convert.ToString(Query("SELECT INICPW_JEFE FROM dbTABPASS WHERE INICPW = 'J6M'").Rows(0)(0)).Trim())
    End Sub

    ''' <summary>A new user's fields, typed in the editor; leaving the initials looks the user up (InicialesTextEdit_LostFocus), as tabbing on does.</summary>
    Private Shared Sub TypeNewUser(Form As Form, Initials As String, Name As String, Mail As String)
        Text(Form, "InicialesTextEdit") = Initials
        ' Moving focus to the name field fires the initials' LostFocus lookup, and DoEvents lets
        ' it finish before the name is typed.
        Member(Form, "txtNombre").Focus()
        Application.DoEvents()
        Text(Form, "txtNombre") = Name
        ' The login is the initials in lower case, and every user gets the password Clave6.
        Text(Form, "txtLogin") = Initials.ToLower()
        Text(Form, "txtPassword") = "Clave6"
        Text(Form, "txtMail") = Mail
    End Sub

    ''' <summary>"&lt;Más de un Grupo&gt;" in the group list, then the groups ticked in xPWC320010 and Aceptar.</summary>
    Private Shared Sub ChooseGroups(Form As Form, ParamArray Names As String())
        Dim Groups As ComboBox = Member(Form, "cmbGroup")
        ' Selecting "<Más de un Grupo>" is what makes the editor open the groups chooser.
        Groups.SelectedValue = "<Más de un Grupo>"
        Using New Dialog(Of ABCP.Forms.xPWC320010)(
            Sub(Choice)
                Dim View As GridView = Member(Choice, "GroupsGridView")
                For Each Name As String In Names
                    ' Each name is ticked by its row handle. A missing name gives -1, which
                    ' SelectRow is given as is.
                    View.SelectRow(RowOf(View, "GROUP_NAME", Name))
                Next
                ClickItem(Choice, "AcceptBarButtonItem")
            End Sub)
            ' Setting SelectedValue from code does not raise SelectionChangeCommitted, so its
            ' handler is invoked by reflection. That handler opens the chooser modally, which is
            ' why it runs inside the Dialog driver.
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Groups, {EventArgs.Empty})
        End Using
    End Sub
#End Region

#Region "Grupos"
    <Fact>
    Public Sub APositionKeyWithAnApostrophe_ListsItsUserAndTheGroups()
        ' The position key contains an apostrophe. Both the users screen and the groups screen
        ' must still load their rows without a message box.
        AddPuesto("J8'Q", "Comillas")
        AddUser("J8Q", "j8q", "Grupo Default", "J8'Q")
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Users As Forms.xCCP110010 = OpenFromMenu(Of Forms.xCCP110010)(Main, "UsuariosBarButtonItem")
            Assert.True(RowOf(Member(Users, "DataGridView"), "INICPW", "J8Q") >= 0)
            ' Two screens are open on the same main window, and OpenFromMenu picks each one by its
            ' type.
            Dim Groups As Forms.xCCP120010 = OpenFromMenu(Of Forms.xCCP120010)(Main, "GruposBarButtonItem")
            Assert.True(RowOf(Member(Groups, "DataGridView"), "GROUP_NAME", "Grupo Default") >= 0)
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub Groups_AddEditAndDelete()
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Forms.xCCP120010 = OpenFromMenu(Of Forms.xCCP120010)(Main, "GruposBarButtonItem")
            Dim View As GridView = Member(Screen, "DataGridView")
            Assert.True(RowOf(View, "GROUP_NAME", "Grupo Default") >= 0)

            Using New Dialog(Of ABCP.Forms.xPWC170011)(
                Sub(Form)
                    Text(Form, "ClaveTextEdit") = "J8 Compras"
                    Text(Form, "DescripcionTextEdit") = "Compras"
                    ClickItem(Form, "SaveBarButtonItem")
                End Sub)
                ClickItem(Screen, "AddBarButtonItem")
            End Using
            WaitLoaded(Screen)
            ' The Add dialog saved the group, and the reloaded list shows it.
            Assert.True(RowOf(View, "GROUP_NAME", "J8 Compras") >= 0)

            FocusRow(View, "GROUP_NAME", "J8 Compras")
            Using New Dialog(Of ABCP.Forms.xPWC170011)(
                Sub(Form)
                    Text(Form, "DescripcionTextEdit") = "Compras nacionales"
                    ClickItem(Form, "SaveBarButtonItem")
                End Sub)
                ClickItem(Screen, "EditBarButtonItem")
            End Using
            WaitLoaded(Screen)
            ' The new description must show both in the reloaded grid and in dbGROUPS.
            Assert.Equal("Compras nacionales", View.GetRowCellValue(RowOf(View, "GROUP_NAME", "J8 Compras"), "GROUP_DESCRIPTION"))
            Assert.Equal("Compras nacionales", Query("SELECT GROUP_DESCRIPTION FROM dbGROUPS WHERE GROUP_NAME = 'J8 Compras'").Rows(0)(0))

            FocusRow(View, "GROUP_NAME", "J8 Compras")
            ClickItem(Screen, "DeleteBarButtonItem")
            WaitLoaded(Screen)
            Assert.True(Boxes.Shown("Grupo eliminado correctamente."), String.Join("|", Boxes.Texts))
            Assert.Equal(-1, RowOf(View, "GROUP_NAME", "J8 Compras"))
        End Using
        Assert.Equal(0, Count("SELECT COUNT(*) FROM dbGROUPS WHERE GROUP_NAME = 'J8 Compras'"))
    End Sub

    <Fact>
    Public Sub Delete_IsRefusedForAGroupWithUsers_AndForGrupoDefault()
        AddGroup("J8 Con usuarios")
        AddUser("J8U", "j8u", "J8 Con usuarios", "SIST")
        ' "Grupo Default" is protected even once it has no users left.
        SqlHelper.ExecuteNonQuery("UPDATE dbREL_GROUP_USER SET GROUP_NAME = 'J8 Con usuarios' WHERE GROUP_NAME = 'Grupo Default'", [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Forms.xCCP120010 = OpenFromMenu(Of Forms.xCCP120010)(Main, "GruposBarButtonItem")
            Dim View As GridView = Member(Screen, "DataGridView")
            FocusRow(View, "GROUP_NAME", "J8 Con usuarios")
            ClickItem(Screen, "DeleteBarButtonItem")
            Assert.True(Boxes.Shown("No es posible eliminar el grupo [J8 Con usuarios], ya que tiene usuarios asignados."), String.Join("|", Boxes.Texts))

            FocusRow(View, "GROUP_NAME", "Grupo Default")
            ClickItem(Screen, "DeleteBarButtonItem")
            Assert.True(Boxes.Shown("No tiene permisos para eliminar GRUPO DEFAULT"), String.Join("|", Boxes.Texts))
        End Using
        ' Both groups survive their refused deletes.
        Assert.Equal(2, Count("SELECT COUNT(*) FROM dbGROUPS WHERE GROUP_NAME IN ('J8 Con usuarios', 'Grupo Default')"))
    End Sub
#End Region

#Region "Puestos"
    <Fact>
    Public Sub Positions_AddEditAndDelete()
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Forms.xCCP130010 = OpenFromMenu(Of Forms.xCCP130010)(Main, "PuestosBarButtonItem")
            Dim View As GridView = Member(Screen, "DataGridView")
            Assert.Empty(Boxes.Texts)
            ' SIST comes from the creation script. Its "Usuarios" child rows must include at least
            ' the system user and the administrator.
            Dim Sist As DataRow = CType(Member(Screen, "DataGridControl").DataSource, DataTable).Select("CVEPUESS = 'SIST'").Single()
            Assert.Subset(Sist.GetChildRows("Usuarios").Select(Function(Row) CStr(Row("INICPW"))).ToHashSet(), {"LORVAVEX", "ADM4"}.ToHashSet())

            Using New Dialog(Of ABCP.Forms.xPWC120011)(
                Sub(Form)
                    Text(Form, "ClaveTextEdit") = "J10A"
                    Text(Form, "DescripcionTextEdit") = "Almacenista"
                    ClickItem(Form, "SaveBarButtonItem")
                End Sub)
                ClickItem(Screen, "AddBarButtonItem")
            End Using
            WaitLoaded(Screen)
            Assert.True(RowOf(View, "CVEPUESS", "J10A") >= 0)

            FocusRow(View, "CVEPUESS", "J10A")
            Using New Dialog(Of ABCP.Forms.xPWC120011)(
                Sub(Form)
                    Text(Form, "DescripcionTextEdit") = "Jefe de almacén"
                    ClickItem(Form, "SaveBarButtonItem")
                End Sub)
                ClickItem(Screen, "EditBarButtonItem")
            End Using
            WaitLoaded(Screen)
            Assert.Equal("Jefe de almacén", View.GetRowCellValue(RowOf(View, "CVEPUESS", "J10A"), "DESPUESS"))

            FocusRow(View, "CVEPUESS", "J10A")
            ClickItem(Screen, "DeleteBarButtonItem")
            WaitLoaded(Screen)
            Assert.True(Boxes.Shown("Puesto eliminado correctamente."), String.Join("|", Boxes.Texts))
            Assert.Equal(-1, RowOf(View, "CVEPUESS", "J10A"))
        End Using
        Assert.Equal(0, Count("SELECT COUNT(*) FROM dbTABPUESS WHERE CVEPUESS = 'J10A'"))
    End Sub

    <Fact>
    Public Sub Delete_IsRefusedWhileUsersHoldThePosition()
        AddPuesto("J10U", "Vendedor")
        ' J10V holds position J10U, so deleting J10U is refused.
        AddUser("J10V", "j10v", "Grupo Default", "J10U")
        Using Main As New Forms.xCCM100010, Boxes As New MessageBoxes
            Dim Screen As Forms.xCCP130010 = OpenFromMenu(Of Forms.xCCP130010)(Main, "PuestosBarButtonItem")
            FocusRow(Member(Screen, "DataGridView"), "CVEPUESS", "J10U")
            ClickItem(Screen, "DeleteBarButtonItem")
            Assert.True(Boxes.Shown("No es posible eliminar el puesto [J10U], ya que tiene usuarios asignados."), String.Join("|", Boxes.Texts))
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM dbTABPUESS WHERE CVEPUESS = 'J10U'"))
    End Sub
#End Region

#Region "Helpers"
    ''' <summary>Opens a screen as the main window's menu item does and waits for its rows.</summary>
    Private Shared Function OpenFromMenu(Of T As Form)(Main As Forms.xCCM100010, ItemName As String) As T
        Main.Show()
        Application.DoEvents()
        ClickItem(Main, ItemName)
        ' Other MDI children may be open; only the one of type T is taken, and there must be
        ' exactly one.
        Dim Screen As T = Main.MdiChildren.OfType(Of T).Single()
        WaitLoaded(Screen)
        Return Screen
    End Function

    ''' <summary>Waits until the screen's background load (its CLS_BackgroundCallBack thread) has ended.</summary>
    Private Shared Sub WaitLoaded(Screen As Form)
        Dim Callback As BackgroundTask.CLS_BackgroundCallBack = Member(Screen, "Callback")
        Dim Limit As Date = Now.AddSeconds(20)
        ' ThreadToRun is checked for Nothing first, for a screen with no load in progress. The
        ' wait is capped at 20 seconds and pumps messages throughout.
        While (Callback.ThreadToRun IsNot Nothing AndAlso Callback.ThreadToRun.IsAlive) AndAlso Now < Limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Application.DoEvents()
    End Sub

    Private Shared Sub ClickItem(Target As Object, Name As String)
        ' Any ribbon or bar item is clicked as a user would click it, through PerformClick on the
        ' BarItem.
        CType(Member(Target, Name), BarItem).PerformClick()
    End Sub

    ''' <summary>
    ''' Reads or writes the Text of a control found by property name, as typing into the field
    ''' would.
    ''' </summary>
    Private Shared Property Text(Target As Object, Name As String) As String
        Get
            Return CType(Member(Target, Name), Control).Text
        End Get
        Set(Value As String)
            CType(Member(Target, Name), Control).Text = Value
        End Set
    End Property

    Private Shared Function Member(Target As Object, Name As String) As Object
        Return StartTests.Member(Target, Name)
    End Function

    ''' <summary>
    ''' Scans row handles 0 to RowCount - 1 and compares the cell text exactly, case included.
    ''' Returns the first match, or -1.
    ''' </summary>
    Private Shared Function RowOf(View As GridView, Field As String, Value As String) As Integer
        For Handle As Integer = 0 To View.RowCount - 1
            If String.Equals(CStr(View.GetRowCellValue(Handle, Field)), Value) Then Return Handle
        Next
        Return -1
    End Function

    Private Shared Sub FocusRow(View As GridView, Field As String, Value As String)
        Dim Handle As Integer = RowOf(View, Field, Value)
        ' A missing row fails with the value in the message, instead of focusing handle -1.
        Assert.True(Handle >= 0, $"{Value} is not in the list")
        View.FocusedRowHandle = Handle
    End Sub

    ''' <summary>The group that the users screen shows under the user (its "Grupos" detail rows).</summary>
    Private Shared Function GroupOf(Screen As Forms.xCCP110010, Initials As String) As String
        Dim Users As DataTable = CType(Member(Screen, "DataGridControl"), DevExpress.XtraGrid.GridControl).DataSource
        ' Finds the user by initials in the grid's DataTable, then joins the names of its "Grupos"
        ' child rows with commas.
        Dim User As DataRow = Users.Select($"INICPW = '{Initials}'").Single()
        Return String.Join(",", User.GetChildRows("Grupos").Select(Function(Row) CStr(Row("GROUP_NAME"))))
    End Function

    Private Shared Function Query(Sql As String, Optional ConnectionString As String = Nothing) As DataTable
        ' Queries the central database unless another connection string is given.
        Return SqlHelper.ExecuteDatatable(Sql, If(ConnectionString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString))
    End Function

    Private Shared Function Count(Sql As String, Optional ConnectionString As String = Nothing) As Integer
        ' Takes the first cell of the first row, as returned by a COUNT query.
        Return CInt(Query(Sql, ConnectionString).Rows(0)(0))
    End Function

    Private Shared Sub AddPuesto(Clave As String, Descripcion As String)
        ' Level 99 and a schedule covering every day, from day 1 to 31 and until 23:59.
        Dim Puesto As New CLS_PUESTO With {.Clave = Clave, .Descripcion = Descripcion, .Nivel = 99, .DiaInicio = 1, .DiaFin = 31,
                                           .HoraFinal = 23, .MinutoFinal = 59, .Dias = "XXXXXXX"}
        Assert.True(CLS_Puesto_BAL.Insert(Puesto) > 0)
    End Sub

    Private Shared Sub AddGroup(Name As String)
        Dim Group As New CLS_GROUP With {.Clave = Name, .Descripcion = Name, .Nivel = 99, .DiaInicio = 1, .DiaFin = 31,
                                         .HoraFinal = 23, .MinutoFinal = 59, .Dias = "XXXXXXX"}
        Assert.True(CLS_Grupo_BAL.Insert(Group) > 0)
    End Sub

    ''' <summary>Adds a user as the administrator does (CLS_Usuario_BAL.Insert); the password is the fixed one.</summary>
    Private Shared Sub AddUser(Initials As String, Login As String, Group As String, Puesto As String)
        ' Keeps whoever is logged in. An administrator is set only if nobody is, and the previous
        ' user is restored after the insert.
        Dim LoggedIn As CLS_USUARIO = [GLOBAL].gUsuario
        If LoggedIn Is Nothing Then [GLOBAL].gUsuario = New CLS_USUARIO With {.ID = 1, .Iniciales = "ADM4"}
        ' Every test user gets AdminPassword, the same level 99 and a schedule covering every day.
        Dim User As New CLS_USUARIO With {.Iniciales = Initials, .Nombre = "Usuario " & Initials, .Login = Login, .Password = AdminPassword,
                                         .Correo = "", .Dias = "XXXXXXX", .DiaInicio = 1, .DiaFin = 31, .HoraFinal = 23, .MinutoFinal = 59,
                                         .ClavePuesto = Puesto, .Codigo = "", .InicialesJefe = "", .Telefono = "", .Nivel = 99}
        User.GroupsNames.Add(Group)
        Assert.True(CLS_Usuario_BAL.Insert(User) > 0)
        [GLOBAL].gUsuario = LoggedIn
    End Sub

    ''' <summary>
    ''' A project of the licence, saved with the program's CLS_Proyecto_BAL.Save, with its password database made by
    ''' CoreFoundation's CreatePassDatabase, and the user given a permit and replicated into it.
    ''' </summary>
    Private Function AddProjectWithUser(Key As String, Initials As String) As CLS_ProjectInfo
        ' An empty serial is used, and only the Pass database is created, because only that
        ' database is checked.
        Dim Project As New CLS_ProjectInfo With {.ProjectKey = Key, .ProjectName = Key, .ConfigurationName = Key, .LicenseSerial = "",
            .PasswordServer = Copy.Server, .PasswordUser = InstalledCopy.Login, .PasswordPassword = InstalledCopy.Password, .PasswordDatabase = Key & "_PASS",
            .EstuderServer = Copy.Server, .EstuderUser = InstalledCopy.Login, .EstuderPassword = InstalledCopy.Password, .EstuderDatabase = Key & "_EST",
            .EbookServer = Copy.Server, .EbookUser = InstalledCopy.Login, .EbookPassword = InstalledCopy.Password, .EbookDatabase = Key & "_EBOOK"}
        Assert.True(New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project().CreatePassDatabase(Project))
        Assert.True(New CLS_Proyecto_BAL().Save(Project, "") > 0)
        Dim Permits As New List(Of CLS_ProjectPermission_Info) From {New CLS_ProjectPermission_Info With {.Iniciales = Initials, .ProjectKey = Key, .Permit = True}}
        Call New CLS_ProjectPermit_BAL().SaveProjectPermissions(Initials, Permits)
        Assert.True(CLS_ProjectPermit_BAL.ReplicateUser(Initials, Key))
        Assert.Equal(1, Count($"SELECT COUNT(*) FROM dbTABPASS WHERE INICPW = '{Initials}'", PassConnection(Project)))
        Return Project
    End Function

    Private Shared Function PassConnection(Project As CLS_ProjectInfo) As String
        ' Builds the connection string from the project's own Pass server, credentials and
        ' database.
        Return SqlHelper.BuildSQLConnectionString(Project.PasswordServer, Project.PasswordUser, Project.PasswordPassword, Project.PasswordDatabase)
    End Function

    ''' <summary>
    ''' Drives the modal form of type T that the code under test opens: a timer on the test's thread finds it in
    ''' Application.OpenForms, runs the action on it and closes it if the action left it open; what the action throws
    ''' is thrown again when the driver is disposed.
    ''' </summary>
    Private Class Dialog(Of T As Form)
        Implements IDisposable

        Private ReadOnly Action As Action(Of T)
        ''' <summary>
        ''' A Windows Forms timer ticks on the test's UI thread, including inside the message loop
        ''' of the modal dialog the code under test is showing.
        ''' </summary>
        Private WithEvents Ticker As New Timer With {.Interval = 50}
        ''' <summary>
        ''' Set once a visible form of type T is found, so Dispose can fail a test whose dialog
        ''' never appeared.
        ''' </summary>
        Private Opened As Boolean
        ''' <summary>
        ''' Holds what the action threw. Throwing inside the Tick handler would escape into the
        ''' message loop rather than reach the test.
        ''' </summary>
        Private Failure As Exception

        Public Sub New(Action As Action(Of T))
            Me.Action = Action
            Ticker.Start()
        End Sub

        Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
            ' Only a visible form counts, so a hidden or already-closed instance is ignored until
            ' the dialog shows.
            Dim Form As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
            If Form Is Nothing Then Exit Sub
            ' Stopping first means the action runs once, and a second modal opened by the action
            ' does not re-enter this handler.
            Ticker.Stop()
            Opened = True
            Try
                Action(Form)
            Catch ex As Exception
                Failure = ex
            Finally
                ' Closes the dialog if the action did not, so the blocked call that opened it
                ' returns and the test can go on.
                If Form.Visible Then Form.Close()
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
            ' The stored failure is rethrown before checking Opened, so an assertion inside the
            ' dialog is reported rather than hidden.
            If Failure IsNot Nothing Then Throw Failure
            Assert.True(Opened, $"{GetType(T).Name} did not open")
        End Sub
    End Class
#End Region

End Class
