Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA

''' <summary>
''' The project hierarchy: Proyectos > Jerarquía de proyectos, the level list xCCP270010, the level window
''' xCCP280010 and the project assignment xCCP290010. They run behind the licence check: the copy is installed
''' (InstalledCopy) with the serial an activated copy has in TorsaVex.sys, and its projects are saved with the
''' program's own CLS_Proyecto_BAL.Save.
''' </summary>
<Collection("Program")>
Public Class LevelTests
    Implements IClassFixture(Of InstalledCopy)

    ''' <summary>
    ''' Every project that AddProject saves carries this serial, and the constructor sets it as the
    ''' licence serial of the current settings, so the saved projects belong to the licence the
    ''' program reads.
    ''' </summary>
    Private Const Serial As String = "J16-SERIE"

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test points the program at
    ''' the shared copy again. Reading the settings afresh drops any CONFIG_CORP that another test
    ''' class left behind.
    ''' </summary>
    Public Sub New(Copy As InstalledCopy)
        Copy.MakeCurrent()
        ' This must come after MakeCurrent, because MakeCurrent replaces CONFIG_CORP with a newly
        ' read object and would lose a serial set before it.
        [GLOBAL].CONFIG_CORP.LicenseSerial = Serial
    End Sub

    <Fact>
    Public Sub LevelTreeMadeFromTheMenu_IsEditedPrunedAndGetsAProject()
        ' Both ids are used later: 7 is assigned first and then replaced by 8, so the final tree
        ' and dbLEVELS_PROJECT should show OBRA SUR.
        AddProject(7, "OBRA NORTE")
        AddProject(8, "OBRA SUR")
        ' The window handlers below take their input from these queues in order. Every click that
        ' opens a level window or an assignment window enqueues its entry first, and the handler
        ' dequeues it when that window appears.
        Dim Entries As New Queue(Of String())
        Dim Projects As New Queue(Of Integer)
        ' The node is captured inside the list handler, before List.Close, and checked after the
        ' Using block.
        Dim JefaturaNode As TreeListNode = Nothing
        Using Boxes As New MessageBoxes,
              LevelWindows As New WhenShown(Of Forms.xCCP280010)(Sub(Level) Fill(Level, Entries.Dequeue())),
              AssignWindows As New WhenShown(Of Forms.xCCP290010)(
                  Sub(Assign)
                      StartTests.Member(Assign, "ProjectsLookUpEdit").EditValue = Projects.Dequeue()
                      StartTests.Member(Assign, "SaveBarButtonItem").PerformClick()
                  End Sub),
              ListWindow As New WhenShown(Of Forms.xCCP270010)(
                  Sub(List)
                      ' The chain DIR under ORGANIZACION, GER under DIRECCION and JEF under
                      ' GERENCIA builds three nested levels. TMP sits beside DIR and is made only
                      ' so that it can be deleted.
                      Entries.Enqueue({"DIR", "DIRECCION"}) : Click(List, "NewLevelBarButtonItem", "ORGANIZACION")
                      Entries.Enqueue({"GER", "GERENCIA"}) : Click(List, "NewLevelBarButtonItem", "DIRECCION")
                      Entries.Enqueue({"JEF", "JEFATURA"}) : Click(List, "NewLevelBarButtonItem", "GERENCIA")
                      Entries.Enqueue({"TMP", "TEMPORAL"}) : Click(List, "NewLevelBarButtonItem", "ORGANIZACION")
                      ' A Nothing clave leaves the clave box as the edit window filled it, so only
                      ' the alias changes. The clicks after this one must find the level by its
                      ' new alias.
                      Entries.Enqueue({Nothing, "JEFATURA DE OBRA"}) : Click(List, "EditLevelBarButtonItem", "JEFATURA")
                      ' Nothing is queued for this click, because deleting opens no level window,
                      ' only a confirmation box that MessageBoxes answers with Yes.
                      Click(List, "DeleteLevelBarButtonItem", "TEMPORAL")
                      ' The assignment first picks 7 (OBRA NORTE), and editing it switches to 8.
                      ' This gives two "Proyecto asignado" boxes and should leave one row for JEF.
                      Projects.Enqueue(7) : Click(List, "AssignProjectBarButtonItem", "JEFATURA DE OBRA")
                      Projects.Enqueue(8) : Click(List, "EditAssignmentBarButtonItem", "JEFATURA DE OBRA")
                      JefaturaNode = NodeOf(StartTests.Member(List, "LevelsTreeList").Nodes, "JEFATURA DE OBRA")
                      List.Close()
                  End Sub),
              Main As New Forms.xCCM100010
            ' The main window is shown before its menu item is clicked. Everything in the list
            ' handler has run by the time the asserts below are reached.
            Main.Show()
            StartTests.Member(Main, "LevelsBarButtonItem").PerformClick()

            ' The nested If picks the first failure that is not Nothing among the three window
            ' handlers, so a failure in any one of them fails the test.
            Assert.Null(If(ListWindow.Failure, If(LevelWindows.Failure, AssignWindows.Failure)))
            ' Five "Guardado" boxes are expected: four new levels plus the rename of JEF.
            Assert.Equal(5, Boxes.Texts.Where(Function(Text) Text = "Guardado").Count)
            ' The texts of all boxes are joined into the failure message, so a failing run shows
            ' every box that appeared.
            Assert.True(Boxes.Shown("¿Seguro que desea eliminar el nivel TEMPORAL ?") AndAlso Boxes.Shown("Nivel eliminado correctamente"), String.Join("|", Boxes.Texts))
            Assert.Equal(2, Boxes.Texts.Where(Function(Text) Text = "Proyecto asignado").Count)
        End Using

        ' The tree nests JEFATURA DE OBRA three levels below the top one and shows its project.
        Assert.Equal(3, JefaturaNode.Level)
        Assert.Equal("OBRA SUR", JefaturaNode.GetValue("ProjectName"))
        ' ToDictionary throws on a repeated CLAVE, so building the dictionary also checks that
        ' claves are unique.
        Dim Rows = LevelRows().ToDictionary(Function(Row) CStr(Row("CLAVE")))
        Assert.False(Rows.ContainsKey("TMP"))
        Assert.Equal("JEFATURA DE OBRA", Rows("JEF")("ALIAS"))
        ' Keys grow by parent key plus a part: if DIR is "A.B", then GER, as its first child, is
        ' "A.B.A" and JEF is "A.B.A.A".
        Assert.Equal("A", Rows("DIR")("LEVEL_PARENT"))
        Assert.StartsWith("A.", CStr(Rows("DIR")("LEVEL")))
        Assert.Equal(Rows("DIR")("LEVEL") & ".A", Rows("GER")("LEVEL"))
        Assert.Equal(Rows("GER")("LEVEL") & ".A", Rows("JEF")("LEVEL"))
        Assert.Equal(Rows("GER")("LEVEL"), Rows("JEF")("LEVEL_PARENT"))
        ' LEVEL_SUM counts the dotted parts of the key: "A.B" gives 2, "A.B.A" gives 3 and
        ' "A.B.A.A" gives 4, the same count AddLevel computes.
        Assert.Equal({2D, 3D, 4D}, {"DIR", "GER", "JEF"}.Select(Function(Clave) CDec(Rows(Clave)("LEVEL_SUM"))).ToArray())
        ' Each row is joined with "|" so that one string compares all four columns at once.
        Dim Assigned = Query("SELECT ALIAS, PROJECTID, PROJECTNAME, CLAVE FROM dbLEVELS_PROJECT WHERE CLAVE = 'JEF'").Rows.Cast(Of DataRow).Select(Function(Row) String.Join("|", Row.ItemArray)).ToArray()
        Assert.Equal({"JEFATURA DE OBRA|8|OBRA SUR|JEF"}, Assigned)
    End Sub

    <Fact>
    Public Sub LevelWindow_RefusesABlankAliasAndARepeatedAliasOrClave()
        ' RA goes directly under the top level, so that the edit window has a level to rename to
        ' an alias already in use.
        AddLevel("RA", "REPETIDO A", "A")
        ' This count is compared at the end: no refused attempt may add a row.
        Dim Before As Integer = LevelRows().Count
        ' The new level's window: a blank alias, the top level's alias, the top level's clave; the edit window of
        ' REPETIDO A: the top level's alias.
        Dim Attempts As New Queue(Of String()())({
            New String()() {New String() {"RB", ""}, New String() {"RB", "ORGANIZACION"}, New String() {"ORG", "NUEVO B"}},
            New String()() {New String() {Nothing, "ORGANIZACION"}}})
        ' Each level window takes the next group of attempts and tries them one by one. All of
        ' them are refused, so the window stays open until Level.Close.
        Using Boxes As New MessageBoxes,
              LevelWindows As New WhenShown(Of Forms.xCCP280010)(
                  Sub(Level)
                      For Each Entry As String() In Attempts.Dequeue()
                          Fill(Level, Entry)
                      Next
                      Level.Close()
                  End Sub),
              Levels As New Forms.xCCP270010
            Levels.Show()
            ' The new-level window gets three attempts (a blank alias, the alias ORGANIZACION, the
            ' clave ORG), and the edit window of REPETIDO A gets one.
            Click(Levels, "NewLevelBarButtonItem", "ORGANIZACION")
            Click(Levels, "EditLevelBarButtonItem", "REPETIDO A")

            Assert.Null(LevelWindows.Failure)
            ' There should be exactly one box per refused attempt, in order, and no "Guardado".
            Assert.Equal({"No ha definido un alias", "El alias ya existe, use uno distinto", "La clave ya existe, use una distinta", "El alias ya existe, use uno distinto"}, Boxes.Texts)
        End Using
        Assert.Equal(Before, LevelRows().Count)
        ' The refused edit must leave RA's alias unchanged.
        Assert.Equal("REPETIDO A", LevelRows().Single(Function(Row) CStr(Row("CLAVE")) = "RA")("ALIAS"))
    End Sub

    <Fact>
    Public Sub LevelList_KeepsTheTopLevelAndALevelWithLevelsInside_AndWantsAProjectPicked()
        ' AddLevel returns the new key, so RH is nested under RP and RP has a level inside it.
        AddLevel("RH", "REF HIJO", AddLevel("RP", "REF PADRE", "A"))
        AddProject(9, "OBRA ESTE")
        Dim Before As Integer = LevelRows().Count
        Using Boxes As New MessageBoxes,
              AssignWindows As New WhenShown(Of Forms.xCCP290010)(
                  Sub(Assign)
                      ' Save is clicked with no project chosen, which should bring the "Seleccione
                      ' un proyecto" box.
                      StartTests.Member(Assign, "SaveBarButtonItem").PerformClick()
                      Assign.Close()
                  End Sub),
              Levels As New Forms.xCCP270010
            Levels.Show()
            ' The top level, a level with a child, and an assignment with no project picked should
            ' each be refused with a box of its own.
            Click(Levels, "DeleteLevelBarButtonItem", "ORGANIZACION")
            Click(Levels, "DeleteLevelBarButtonItem", "REF PADRE")
            Click(Levels, "AssignProjectBarButtonItem", "REF HIJO")

            Assert.Null(AssignWindows.Failure)
            Assert.Equal({"No se puede eliminar este nivel", "No se pueden eliminar niveles si este tiene niveles dentro.", "Seleccione un proyecto"}, Boxes.Texts)
        End Using
        Assert.Equal(Before, LevelRows().Count)
        ' The refused assignment must write no row for REF HIJO.
        Assert.Equal(0, Query("SELECT * FROM dbLEVELS_PROJECT WHERE ALIAS = 'REF HIJO'").Rows.Count)
    End Sub

#Region "Helpers"
    ''' <summary>Focuses the level with that alias in the list's tree and clicks one of the list's ribbon items.</summary>
    Private Shared Sub Click(Levels As Forms.xCCP270010, Item As String, LevelAlias As String)
        Dim Tree As TreeList = StartTests.Member(Levels, "LevelsTreeList")
        ' The ribbon item acts on the focused node. NodeOf returns Nothing for an unknown alias,
        ' and the NotNull check then fails here rather than clicking with another level focused.
        Tree.FocusedNode = NodeOf(Tree.Nodes, LevelAlias)
        Assert.NotNull(Tree.FocusedNode)
        StartTests.Member(Levels, Item).PerformClick()
    End Sub

    ''' <summary>Types a clave (unless Nothing) and an alias in the level window and clicks Guardar.</summary>
    Private Shared Sub Fill(Level As Forms.xCCP280010, Entry As String())
        If Entry(0) IsNot Nothing Then StartTests.Member(Level, "ClaveTextEdit").Text = Entry(0)
        StartTests.Member(Level, "AliasTextEdit").Text = Entry(1)
        StartTests.Member(Level, "SaveLevelBarButtonItem").PerformClick()
    End Sub

    ''' <summary>
    ''' This is a depth-first search over each node's data record, read as CLS_Level_Info. It
    ''' returns the first node whose alias matches, in tree order, or Nothing if none matches.
    ''' </summary>
    Private Shared Function NodeOf(Nodes As TreeListNodes, LevelAlias As String) As TreeListNode
        For Each Node As TreeListNode In Nodes
            If DirectCast(Node.TreeList.GetDataRecordByNode(Node), CLS_Level_Info).LevelAlias = LevelAlias Then Return Node
            Dim Found As TreeListNode = NodeOf(Node.Nodes, LevelAlias)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>A level saved with the program's own CLS_Level_BAL under the parent key given; returns its key.</summary>
    Private Shared Function AddLevel(Clave As String, LevelAlias As String, ParentKey As String) As String
        Dim Bal As New CLS_Level_BAL
        ' LevelSum is the parent's part count plus one: parent "A" gives "2", and parent "A.B"
        ' gives "3". The key itself comes from NewKey for that parent.
        Dim Level As New CLS_Level_Info With {.Level = Bal.NewKey(ParentKey), .LevelParent = ParentKey,
                                              .LevelSum = CStr(ParentKey.Split("."c).Length + 1), .Clave = Clave, .LevelAlias = LevelAlias}
        Bal.Save(Level)
        Return Level.Level
    End Function

    ''' <summary>A project of this licence saved as the project administration saves it (CLS_Proyecto_BAL.Save).</summary>
    Private Shared Sub AddProject(Id As Integer, Name As String)
        ' The tests read back only the id, name and serial of these projects. The connection
        ' fields are filled with short values.
        Dim Project As New CLS_ProjectInfo With {
            .Id = Id, .ProjectKey = $"P{Id}", .ConfigurationName = Name, .ProjectName = Name, .CreationDate = Date.Now,
            .EbookServer = "s", .EbookUser = "u", .EbookPassword = "p", .EbookDatabase = $"eBook{Id}",
            .EstuderServer = "s", .EstuderUser = "u", .EstuderPassword = "p", .EstuderDatabase = $"Estuder{Id}",
            .PasswordServer = "s", .PasswordUser = "u", .PasswordPassword = "p", .PasswordDatabase = $"Password{Id}",
            .MinetraServer = "s", .MinetraUser = "u", .MinetraPassword = "p", .MinetraDatabase = "dbMINETRA",
            .LicenseObjectId = "", .LicenseSerial = Serial, .Exe_Version = "1.0"}
        ' Save must return more than zero, or the test stops here.
        Assert.True(New CLS_Proyecto_BAL().Save(Project, Serial) > 0)
    End Sub

    Private Shared Function LevelRows() As List(Of DataRow)
        Return Query("SELECT * FROM dbLEVELS").Rows.Cast(Of DataRow).ToList()
    End Function

    Private Shared Function Query(Sql As String) As DataTable
        ' Each query goes to the central database named by the current settings, so it relies on
        ' the constructor having run MakeCurrent.
        Return DataAccess.SqlHelper.ExecuteDatatable(Sql, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
    End Function

#End Region
End Class
