' Shows the rows of an import DataSet that are not ReadyToImport, in three tabs: users keyed by
' INICPW, groups by GROUP_NAME and puestos by CVEPUESS. The user picks one project for each
' conflicting value before the import goes on. On load, each Load method copies the conflicting
' rows from the tables listed in ImportInfo into two tables per tab: a projects table with a
' Select column, and a master table with one row per value and a Resolved column. Both tables are
' then bound to grids. Clicking a master row filters the projects grid to that value; clicking a
' project's Select cell toggles the choice in both the filtered copy and the full table,
' recomputes Resolved and refreshes the tab count. Saving checks that every flagged category has a
' chosen project per value, marks the chosen rows ReadyToImport in ImportInfo.dsDATA and closes
' with OK; closing any other way asks whether to cancel the import.
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.Utils.VisualEffects
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Controls

Namespace Forms
''' <summary>
''' ImportInfo must be assigned before the form loads, because every Load method reads it;
''' bEnableEvents comes from the base form and keeps Load and Save from running their bodies while
''' already busy.
''' </summary>
Public Class xCCP190011
    Inherits WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' Holds every conflicting group row from every group table, plus a Select column marking the
    ''' project chosen for that group; the grid only ever shows a filtered copy of it, while save
    ''' reads this full table.
    ''' </summary>
    Private dtProjectsInGroupsConflict As DataTable
    ''' <summary>
    ''' Same role as the groups projects table, for puestos rows keyed by CVEPUESS.
    ''' </summary>
    Private dtProjectsInPuestosConflict As DataTable
    ''' <summary>
    ''' Same role as the groups projects table, for user rows keyed by INICPW.
    ''' </summary>
    Private dtProjectsInUserConflict As DataTable
    ''' <summary>
    ''' Holds one row per distinct GROUP_NAME among the conflicting rows, with a Resolved column
    ''' that feeds the tab caption count.
    ''' </summary>
    Private dtGroupsInConflict As DataTable
    Private dtPuestosInConflict As DataTable
    Private dtUsersInConflict As DataTable

#Region "Properties"

    ''' <summary>
    ''' Its dsDATA tables are read on load and edited in place on save, so the caller sees the
    ''' ReadyToImport changes through the same object.
    ''' </summary>
    Property ImportInfo As CLS_ProjectImporter.CLS_Import_Info
    ''' <summary>
    ''' Becomes True only after a save that passes validation; while it is False, any attempt to
    ''' close the form asks for confirmation.
    ''' </summary>
    Property ConflictsResolved As Boolean

#End Region


#Region "Form Events"

    Private Sub xCCP190011_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' bEnableEvents is cleared during loading so that handlers which test it do nothing; the
        ' Finally restores it even when a load step fails.
        If bEnableEvents Then

            Me.bEnableEvents = False

            Try

                ' Any exception from the three loads is swallowed by the empty Catch below, but
                ' each Load method already shows its own message first.
                FormNameBarStaticItem.Caption = Me.Name

                ' Each projects table gets an empty instance before its Load call, so it is not
                ' Nothing when the matching name list in ImportInfo is missing or empty; the Load
                ' method replaces it when there is data.
                dtProjectsInGroupsConflict = New DataTable

                'Cargar grupos
                LoadGroups()

                dtProjectsInUserConflict = New DataTable

                'Cargar usuarios
                LoadUsers()

                dtProjectsInPuestosConflict = New DataTable

                'Cargar puestos
                LoadPuestos()

            Catch ex As Exception

                'No mostrar nada

            Finally

                Me.bEnableEvents = True

            End Try

        End If

    End Sub


    ''' <summary>
    ''' Narrows the user projects grid to the focused user, filtering on the field of
    ''' uInitialsGridColumn, the same field the click handler and MarkResolvedRow use.
    ''' </summary>
    Private Sub UsersGridView_RowClick(sender As Object, e As RowClickEventArgs) Handles UsersGridView.RowClick

        Try

            Dim ConflictValue As String = UsersGridView.GetFocusedRowCellValue(Me.uInitialsGridColumn)
            Dim ConflictFieldName As String = Me.uInitialsGridColumn.FieldName

            ShowProjectsInConflict(ConflictFieldName, ConflictValue, dtProjectsInUserConflict, uProjectsConflictGridControl)

        Catch oEx As Exception

                MessageBox.Show(String.Format("GroupsGridView_RowClick: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' A click on a row of the user projects grid picks or un-picks that project for the user
    ''' currently focused in UsersGridView.
    ''' </summary>
    Private Sub uProjectsConflictGridView_Click(sender As Object, e As EventArgs) Handles uProjectsConflictGridView.Click

        Try

            ' The screen cursor position is converted to grid coordinates so that CalcHitInfo can
            ' tell whether the click landed on a row rather than on a header or an empty area.
            Dim ClickPoint As Point = uProjectsConflictGridControl.PointToClient(Cursor.Position)

            If Not ClickPoint.IsEmpty Then

                Dim hi As GridHitInfo = uProjectsConflictGridView.CalcHitInfo(ClickPoint)

                If hi IsNot Nothing AndAlso hi.InRow Then

                    ' ProjectKey comes from the focused row of the filtered projects grid and the
                    ' conflict value from the focused row of the users grid, so both values follow
                    ' the focus of the two grids.
                    Dim ProjectKey As String = uProjectsConflictGridView.GetFocusedRowCellValue("ProjectKey")
                    Dim ConflictValue As String = UsersGridView.GetFocusedRowCellValue("INICPW")
                    Dim ConflictFieldName As String = Me.uInitialsGridColumn.FieldName

                    ' The grid's DataSource is the filtered copy built by ShowProjectsInConflict,
                    ' so the selection is written both there, for display, and into
                    ' dtProjectsInUserConflict, which validation and save read.
                    SelectRowResolveConflict(ConflictFieldName, ConflictValue, ProjectKey, uProjectsConflictGridControl.DataSource, dtProjectsInUserConflict, uProjectsConflictGridView)

                    ' Order matters: Resolved is recomputed from the Select values that were just
                    ' changed, and the tab count then reads Resolved.
                    MarkResolvedRow(ConflictFieldName, ConflictValue, dtUsersInConflict, uProjectsConflictGridControl.DataSource)

                    ShowConflictCount("Usuarios", UsersXtraTabPage, dtUsersInConflict)

                End If

            End If

        Catch oEx As Exception

                MessageBox.Show(String.Format("uProjectsConflictGridView_Click: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    ''' <summary>
    ''' Does for groups what the users row click does for users; the filter runs on
    ''' gGroupNameGridColumn's field against the focused row's value in CveGroupGridColumn.
    ''' </summary>
    Private Sub GroupsGridView_RowClick(sender As Object, e As RowClickEventArgs) Handles GroupsGridView.RowClick

        Try

            Dim ConflictValue As String = GroupsGridView.GetFocusedRowCellValue(Me.CveGroupGridColumn)
            Dim ConflictFieldName As String = Me.gGroupNameGridColumn.FieldName

            ShowProjectsInConflict(ConflictFieldName, ConflictValue, dtProjectsInGroupsConflict, gProjectsConflictGridControl)

        Catch oEx As Exception

            MessageBox.Show(String.Format("GroupsGridView_RowClick: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the user projects click, for groups, with the conflict value read from the
    ''' GROUP_NAME cell of the focused group row.
    ''' </summary>
    Private Sub gProjectsConflictGridView_Click(sender As Object, e As EventArgs) Handles gProjectsConflictGridView.Click

        Try

            Dim ClickPoint As Point = gProjectsConflictGridControl.PointToClient(Cursor.Position)

            If Not ClickPoint.IsEmpty Then

                Dim hi As GridHitInfo = gProjectsConflictGridView.CalcHitInfo(ClickPoint)

                If hi IsNot Nothing AndAlso hi.InRow Then

                    Dim ProjectKey As String = gProjectsConflictGridView.GetFocusedRowCellValue("ProjectKey")

                    Dim ConflictValue As String = GroupsGridView.GetFocusedRowCellValue("GROUP_NAME")
                    Dim ConflictFieldName As String = gGroupNameGridColumn.FieldName

                    SelectRowResolveConflict(ConflictFieldName, ConflictValue, ProjectKey, gProjectsConflictGridControl.DataSource, dtProjectsInGroupsConflict, gProjectsConflictGridView)

                    MarkResolvedRow(ConflictFieldName, ConflictValue, dtGroupsInConflict, gProjectsConflictGridControl.DataSource)

                    ShowConflictCount("Grupos", GroupsXtraTabPage, dtGroupsInConflict)

                End If

            End If

        Catch oEx As Exception

                MessageBox.Show(String.Format("gProjectsConflictGridView_Click: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Narrows the puestos projects grid to the focused puesto, filtering on
    ''' pPuestoNameGridColumn's field.
    ''' </summary>
    Private Sub PuestosGridView_RowClick(sender As Object, e As RowClickEventArgs) Handles PuestosGridView.RowClick

        Try

            Dim ConflictValue As String = PuestosGridView.GetFocusedRowCellValue(Me.CvePuessGridColumn)
            Dim ConflictFieldName As String = Me.pPuestoNameGridColumn.FieldName

            ShowProjectsInConflict(ConflictFieldName, ConflictValue, dtProjectsInPuestosConflict, pProjectsConflictGridControl)

        Catch oEx As Exception

            MessageBox.Show(String.Format("GroupsGridView_RowClick: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the other two project-grid clicks, for puestos keyed by CVEPUESS.
    ''' </summary>
    Private Sub pProjectsConflictGridView_Click(sender As Object, e As EventArgs) Handles pProjectsConflictGridView.Click

        Try

            RibbonControl.Focus()

            Dim ClickPoint As Point = pProjectsConflictGridControl.PointToClient(Cursor.Position)

            If Not ClickPoint.IsEmpty Then

                Dim hi As GridHitInfo = pProjectsConflictGridView.CalcHitInfo(ClickPoint)

                ' This handler tests InDataRow rather than InRow, so only a hit on a data row
                ' counts here.
                If hi IsNot Nothing AndAlso hi.InDataRow Then

                    Dim ProjectKey As String = pProjectsConflictGridView.GetFocusedRowCellValue("ProjectKey")

                    Dim ConflictValue As String = PuestosGridView.GetFocusedRowCellValue("CVEPUESS")
                    Dim ConflictFieldName As String = pPuestoNameGridColumn.FieldName

                    SelectRowResolveConflict(ConflictFieldName, ConflictValue, ProjectKey, pProjectsConflictGridControl.DataSource, dtProjectsInPuestosConflict, pProjectsConflictGridView)

                    MarkResolvedRow(ConflictFieldName, ConflictValue, dtPuestosInConflict, pProjectsConflictGridControl.DataSource)

                    ShowConflictCount("Puestos", PuestosXtraTabPage, dtPuestosInConflict)

                End If

            End If

        Catch oEx As Exception

                MessageBox.Show(String.Format("gProjectsConflictGridView_Click: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Nothing in the DataSet changes unless FormIsValid passes; after that, every category's
    ''' chosen rows are flagged ReadyToImport and the dialog closes.
    ''' </summary>
    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick

        If bEnableEvents Then

            Me.bEnableEvents = False

            Try

                RibbonControl.Focus()

                If FormIsValid() Then

                    'Actualizar dataset
                    UpdateDataSet("INICPW", dtUsersInConflict, dtProjectsInUserConflict, ImportInfo.dsDATA)
                    ' A category whose master table is an empty DataTable or Nothing is skipped by
                    ' the row-count check in UpdateDataSet.
                    UpdateDataSet("GROUP_NAME", dtGroupsInConflict, dtProjectsInGroupsConflict, ImportInfo.dsDATA)
                    UpdateDataSet("CVEPUESS", dtPuestosInConflict, dtProjectsInPuestosConflict, ImportInfo.dsDATA)

                    ' ConflictsResolved is set before DialogResult because setting DialogResult
                    ' closes a modal form, and FormClosing would otherwise ask about cancelling
                    ' the import.
                    ConflictsResolved = True

                    DialogResult = DialogResult.OK

                End If

            Catch oEx As Exception

                MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Finally

                Me.bEnableEvents = True

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Answering Yes lets the form close with ConflictsResolved still False; answering No cancels
    ''' the close and keeps the dialog open.
    ''' </summary>
    Private Sub xCCP190011_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try

            If Not ConflictsResolved Then

                'Preguntar si realmente quiere ignorar los conflictos
                e.Cancel = MessageBox.Show("¿Desea cancelar el proceso de importación?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No

            End If

        Catch oEx As Exception

                MessageBox.Show(String.Format("xCCP190011_FormClosing: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

#End Region


#Region "Private Methods"

    ''' <summary>
    ''' Builds the groups tables from ImportInfo. The tab is enabled according to
    ''' HasConflictsInGroups, and nothing is bound when GroupsTableNameList is empty or no listed
    ''' table yields a conflicting row.
    ''' </summary>
    Private Sub LoadGroups()

        Try

            GroupsXtraTabPage.PageEnabled = ImportInfo.HasConflictsInGroups

            If ImportInfo.GroupsTableNameList IsNot Nothing AndAlso ImportInfo.GroupsTableNameList.Count > 0 Then

                'Inicializar tabla de grupos en conflicto.
                dtGroupsInConflict = New DataTable

                'Copiar columnas
                dtProjectsInGroupsConflict = ImportInfo.dsDATA.Tables(ImportInfo.GroupsTableNameList.First).Clone


                ' The projects schema is cloned from the first listed table before any existence
                ' check, so that table must be in dsDATA; otherwise the clone raises and the Catch
                ' reports it. The Select column added here gives each imported row False.
                Dim SelectCol As New DataColumn

                With SelectCol

                    .ColumnName = "Select"
                    .DataType = GetType(Boolean)
                    .DefaultValue = False

                End With

                dtProjectsInGroupsConflict.Columns.Add(SelectCol)

                dtProjectsInGroupsConflict.TableName = "dtProjectsInGroupsConflict"

                'Iterar por las tablas de grupos
                For Each table As String In ImportInfo.GroupsTableNameList

                    'Validar que la tabla exista en el dataset
                    If ImportInfo.dsDATA Is Nothing OrElse ImportInfo.dsDATA.Tables.Count = 0 OrElse Not ImportInfo.dsDATA.Tables.Contains(table) Then

                        ' Table names that are not present in dsDATA are skipped without any
                        ' message.
                        Continue For

                    End If

                    Dim dtTemp As DataTable = ImportInfo.dsDATA.Tables(table)

                    'Iterar por las filas de cada tabla 
                    '   Agregarlas a la tabla de conflicto

                    If dtGroupsInConflict.Columns.Count = 0 Then

                        ' The master table starts with no columns, so the first listed table that
                        ' exists defines its schema, and the rows of later tables are imported
                        ' into that schema.
                        dtGroupsInConflict = dtTemp.Clone

                        Dim ResolvedCol As New DataColumn

                        With ResolvedCol

                            .ColumnName = "Resolved"
                            .DataType = GetType(Boolean)
                            .DefaultValue = False

                        End With

                        dtGroupsInConflict.Columns.Add(ResolvedCol)

                        dtGroupsInConflict.TableName = ""

                    End If

                    'Filtrar solo los renglones que tienen conflictos
                    Dim ConflictRows = dtTemp.Select("ReadyToImport = 0")

                    ' Every conflicting row goes to the projects table, but only the first row for
                    ' each GROUP_NAME reaches the master table: rows A/P1, A/P2 and B/P1 give
                    ' three project rows and two master rows, A and B.
                    For Each ConflictRow In ConflictRows

                        dtProjectsInGroupsConflict.ImportRow(ConflictRow)

                        ' Single quotes are doubled for the Select filter expression, so a value
                        ' ab'c is matched as 'ab''c'.
                        Dim sGroupName As String = ConflictRow("GROUP_NAME").ToString.Replace("'", "''")

                        Dim ExistingRow() As DataRow = dtGroupsInConflict.Select(String.Format("GROUP_NAME = '{0}'", sGroupName))

                        ' DataTable.Select returns an empty array, not Nothing, when no row
                        ' matches, so the import happens exactly when the value is not yet in the
                        ' master table.
                        If ExistingRow IsNot Nothing AndAlso Not ExistingRow.Length > 0 Then

                            dtGroupsInConflict.ImportRow(ConflictRow)

                        End If

                    Next

                Next

                If dtGroupsInConflict IsNot Nothing AndAlso dtGroupsInConflict.Rows.Count > 0 Then

                    GroupsGridControl.DataSource = dtGroupsInConflict
                    gProjectsConflictGridControl.DataSource = dtProjectsInGroupsConflict

                    ' The projects grid is bound to the full table just above and is then replaced
                    ' by a copy filtered to the first master row, so the tab does not open showing
                    ' every group's projects.
                    Dim FirstGroupName As String = dtGroupsInConflict.Rows(0)("GROUP_NAME")
                    Dim FieldName As String = Me.gGroupNameGridColumn.FieldName

                    ShowProjectsInConflict(FieldName, FirstGroupName, dtProjectsInGroupsConflict, gProjectsConflictGridControl)

                    ShowConflictCount("Grupos", GroupsXtraTabPage, dtGroupsInConflict)

                End If

            End If

        Catch oEx As Exception

            MessageBox.Show(String.Format("LoadGroups: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    ''' <summary>
    ''' Same construction as LoadGroups, for puestos: gated by HasConflictsInPuestos, deduplicated
    ''' on CVEPUESS, and with the schema of the first listed table required to exist.
    ''' </summary>
    Private Sub LoadPuestos()

        Try

            PuestosXtraTabPage.PageEnabled = ImportInfo.HasConflictsInPuestos

            If ImportInfo.PuestosTableNameList IsNot Nothing AndAlso ImportInfo.PuestosTableNameList.Count > 0 Then

                'Inicializar tabla de puestos en conflicto.
                dtPuestosInConflict = New DataTable

                'Copiar columnas
                dtProjectsInPuestosConflict = ImportInfo.dsDATA.Tables(ImportInfo.PuestosTableNameList.First).Clone

                dtProjectsInPuestosConflict.TableName = "dtProjectsInPuestosConflict"

                Dim SelectCol As New DataColumn

                With SelectCol

                    .ColumnName = "Select"
                    .DataType = GetType(Boolean)
                    .DefaultValue = False

                End With

                dtProjectsInPuestosConflict.Columns.Add(SelectCol)

                'Iterar por las tablas de puestos de cada proyecto
                For Each table As String In ImportInfo.PuestosTableNameList

                    'Validar que la tabla exista en el dataset
                    If ImportInfo.dsDATA Is Nothing OrElse ImportInfo.dsDATA.Tables.Count = 0 OrElse Not ImportInfo.dsDATA.Tables.Contains(table) Then

                        Continue For

                    End If

                    Dim dtTemp As DataTable = ImportInfo.dsDATA.Tables(table)

                    'Iterar por las filas de cada tabla 
                    '   Agregarlas a la tabla de conflicto

                    If dtPuestosInConflict.Columns.Count = 0 Then

                        dtPuestosInConflict = dtTemp.Clone

                        Dim ResolvedCol As New DataColumn

                        With ResolvedCol

                            .ColumnName = "Resolved"
                            .DataType = GetType(Boolean)
                            .DefaultValue = False

                        End With

                        dtPuestosInConflict.Columns.Add(ResolvedCol)

                        dtPuestosInConflict.TableName = ""

                    End If

                    'Filtrar solo los renglones que tienen conflictos
                    Dim ConflictRows = dtTemp.Select("ReadyToImport = 0")

                    For Each ConflictRow In ConflictRows

                        ' Each conflicting row is kept in the projects table even when its
                        ' CVEPUESS is already in the master table, so every project competing for
                        ' one puesto can be offered.
                        dtProjectsInPuestosConflict.ImportRow(ConflictRow)

                        Dim sCvePuest As String = ConflictRow("CVEPUESS").ToString.Replace("'", "''")

                        Dim ExistingRow() As DataRow = dtPuestosInConflict.Select(String.Format("CVEPUESS = '{0}'", sCvePuest))

                        If ExistingRow IsNot Nothing AndAlso Not ExistingRow.Length > 0 Then

                            dtPuestosInConflict.ImportRow(ConflictRow)

                        End If

                    Next

                Next

                'Revisar si hay conflictos
                If dtPuestosInConflict IsNot Nothing AndAlso dtPuestosInConflict.Rows.Count > 0 Then

                    PuestosGridControl.DataSource = dtPuestosInConflict
                    pProjectsConflictGridControl.DataSource = dtProjectsInPuestosConflict

                    ' The first master row's CVEPUESS seeds the initial filter of the projects
                    ' grid.
                    Dim FirstCvepuess As String = dtPuestosInConflict.Rows(0)("CVEPUESS")
                    Dim FieldName As String = Me.pPuestoNameGridColumn.FieldName

                    ShowProjectsInConflict(FieldName, FirstCvepuess, dtProjectsInPuestosConflict, pProjectsConflictGridControl)

                    ShowConflictCount("Puestos", PuestosXtraTabPage, dtPuestosInConflict)

                End If

            End If

        Catch oEx As Exception

            MessageBox.Show(String.Format("LoadPuestos: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    ''' <summary>
    ''' Same construction as LoadGroups, for users: gated by HasConflictsInUsers and deduplicated on
    ''' INICPW.
    ''' </summary>
    Private Sub LoadUsers()

        Try

            UsersXtraTabPage.PageEnabled = ImportInfo.HasConflictsInUsers

            If ImportInfo.UsersTableNameList IsNot Nothing AndAlso ImportInfo.UsersTableNameList.Count > 0 Then


                'Inicializar tabla de usurios en conflicto
                dtUsersInConflict = New DataTable

                'Copiar columnas
                dtProjectsInUserConflict = ImportInfo.dsDATA.Tables(ImportInfo.UsersTableNameList.First).Clone

                dtProjectsInUserConflict.TableName = "dtProjectsInUserConflict"

                Dim SelectCol As New DataColumn

                With SelectCol

                    .ColumnName = "Select"
                    .DataType = GetType(Boolean)
                    .DefaultValue = False

                End With

                dtProjectsInUserConflict.Columns.Add(SelectCol)

                'Iterar por las tablas de usuarios de cada proyecto
                For Each table As String In ImportInfo.UsersTableNameList

                    'Validar que la tabla exista en el dataset
                    If ImportInfo.dsDATA Is Nothing OrElse ImportInfo.dsDATA.Tables.Count = 0 OrElse Not ImportInfo.dsDATA.Tables.Contains(table) Then

                        Continue For

                    End If

                    Dim dtTemp As DataTable = ImportInfo.dsDATA.Tables(table)

                    'Iterar por las filas de cada tabla 
                    '   Agregarlas a la tabla de conflicto

                    If dtUsersInConflict.Columns.Count = 0 Then

                        dtUsersInConflict = dtTemp.Clone

                        Dim ResolvedCol As New DataColumn

                        With ResolvedCol

                            .ColumnName = "Resolved"
                            .DataType = GetType(Boolean)
                            .DefaultValue = False

                        End With

                        dtUsersInConflict.Columns.Add(ResolvedCol)

                        dtUsersInConflict.TableName = ""

                    End If

                    'Filtrar solo los renglones que tienen conflictos
                    Dim ConflictRows = dtTemp.Select("ReadyToImport = 0")

                    For Each ConflictRow In ConflictRows

                        ' The projects table keeps one row for each conflicting row, which the
                        ' user then chooses among.
                        dtProjectsInUserConflict.ImportRow(ConflictRow)

                        Dim sIniciales As String = ConflictRow("INICPW").ToString.Replace("'", "''")

                        Dim ExistingRow() As DataRow = dtUsersInConflict.Select(String.Format("INICPW = '{0}'", sIniciales))

                        If ExistingRow IsNot Nothing AndAlso Not ExistingRow.Length > 0 Then

                            dtUsersInConflict.ImportRow(ConflictRow)

                        End If

                    Next

                Next

                'Revisar si hay conflictos
                If dtUsersInConflict IsNot Nothing AndAlso dtUsersInConflict.Rows.Count > 0 Then

                    UsersGridControl.DataSource = dtUsersInConflict
                    uProjectsConflictGridControl.DataSource = dtProjectsInUserConflict

                    ' The first master row's INICPW seeds the initial filter of the user projects
                    ' grid.
                    Dim FirstInitial As String = dtUsersInConflict.Rows(0)("INICPW")
                    Dim FieldName As String = Me.uInitialsGridColumn.FieldName

                    ShowProjectsInConflict(FieldName, FirstInitial, dtProjectsInUserConflict, uProjectsConflictGridControl)

                    ShowConflictCount("Usuarios", UsersXtraTabPage, dtUsersInConflict)

                End If

            End If

        Catch oEx As Exception

            MessageBox.Show(String.Format("LoadUsers: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    ''' <summary>
    ''' Makes ProjectKey the single chosen project for SearchValue, or clears it when it was already
    ''' chosen, in both tables. Example: rows for value A with P1 (Select True), P2 and P3; clicking
    ''' P3 sets P3 True and P1 False, and clicking P3 again leaves all three False.
    ''' </summary>
    Private Sub SelectRowResolveConflict(FieldName As String, SearchValue As String, ProjectKey As String, dtProjectsConflict As DataTable, dtSourceConflicts As DataTable, GridViewConflict As GridView)

        'Validar informacíon
        If Not String.IsNullOrWhiteSpace(SearchValue) AndAlso Not String.IsNullOrWhiteSpace(FieldName) Then

            'Validar que tenga proyectos en conflicto, columnas y que esté ligada a un grid.
            If dtProjectsConflict IsNot Nothing AndAlso dtProjectsConflict.Rows.Count > 0 AndAlso GridViewConflict IsNot Nothing Then

                If dtSourceConflicts IsNot Nothing AndAlso dtSourceConflicts.Rows.Count > 0 Then

                    ' Only a click whose focused column is Select changes anything; clicks on
                    ' other cells just move the focus.
                    If GridViewConflict.FocusedColumn.FieldName = "Select" Then

                        Dim SelectedRow() As DataRow = dtProjectsConflict.Select(String.Format("{0} = '{1}'", FieldName, SearchValue.Replace("'", "''")))

                        For Each Row As DataRow In SelectedRow

                            Row.BeginEdit()

                            ' Rows for other projects always end up False, so at most one row per
                            ' value stays selected.
                            If Row("ProjectKey") = ProjectKey And Row("Select") = True Then

                                Row("Select") = False

                            Else

                                Row("Select") = (Row("ProjectKey") = ProjectKey)

                            End If

                            Row.EndEdit()

                        Next

                        dtProjectsConflict.AcceptChanges()


                        ' The same toggle is repeated on the full projects table, because the
                        ' displayed copy is rebuilt from that table whenever the master row
                        ' changes, and validation and save read the full table.
                        Dim SelectedRows() As DataRow = dtSourceConflicts.Select(String.Format("{0} = '{1}'", FieldName, SearchValue.Replace("'", "''")))

                        For Each Row As DataRow In SelectedRows

                            Row.BeginEdit()

                            If Row("ProjectKey") = ProjectKey And Row("Select") = True Then

                                Row("Select") = False

                            Else

                                Row("Select") = (Row("ProjectKey") = ProjectKey)

                            End If

                            Row.EndEdit()

                        Next

                        dtSourceConflicts.AcceptChanges()

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets Resolved on the master row for SearchValue from the displayed projects: True when
    ''' exactly one project is selected, otherwise False. Because SelectRowResolveConflict leaves at
    ''' most one selected, un-picking the chosen project turns the value back to unresolved.
    ''' </summary>
    Private Sub MarkResolvedRow(FieldName As String, SearchValue As String, dtSource As DataTable, dtConflicts As DataTable)

        If Not String.IsNullOrWhiteSpace(FieldName) AndAlso Not String.IsNullOrWhiteSpace(SearchValue) AndAlso dtSource IsNot Nothing AndAlso dtConflicts IsNot Nothing Then

            Dim ConflictSelectedRow() As DataRow = dtConflicts.Select(String.Format("{0} = '{1}' AND Select = 1", FieldName, SearchValue.Replace("'", "''")))
            Dim GroupRow() As DataRow = dtSource.Select(String.Format("{0} = '{1}'", FieldName, SearchValue.Replace("'", "''")))

            If GroupRow IsNot Nothing AndAlso GroupRow.Length > 0 Then

                If ConflictSelectedRow IsNot Nothing AndAlso ConflictSelectedRow.Length = 1 Then

                    ' Only the first matching master row is touched; the Load methods keep one
                    ' master row per value.
                    GroupRow(0)("Resolved") = True

                Else
                    'Cambiar a fallo...
                    GroupRow(0)("Resolved") = False

                End If

            End If

            dtSource.AcceptChanges()

        End If

    End Sub

    ''' <summary>
    ''' Binds the grid to a fresh copy of the matching rows rather than a filtered view, so edits in
    ''' the grid land in the copy. The brackets allow field names with spaces, a Nothing SearchValue
    ''' is treated as empty, and a value with no match shows an empty grid with the same columns.
    ''' </summary>
    Private Sub ShowProjectsInConflict(FieldName As String, SearchValue As String, dtConflicts As DataTable, gControl As GridControl)

        Dim dtFiltered As DataTable = dtConflicts.Clone

        Dim SearchedRows() As DataRow = dtConflicts.Select(String.Format("[{0}] = '{1}'", FieldName, If(SearchValue, "").Replace("'", "''")))

        If SearchedRows IsNot Nothing AndAlso SearchedRows.Length > 0 Then

            For Each Row As DataRow In SearchedRows

                dtFiltered.ImportRow(Row)

            Next

        End If

        gControl.DataSource = dtFiltered

    End Sub

    ''' <summary>
    ''' Returns True when each master row has at least one selected project row with the same value,
    ''' and also when the master table has no rows. A Nothing table raises here, and FormIsValid
    ''' catches that and reports the form as invalid.
    ''' </summary>
    Private Function ValidateConflicts(FieldName As String, dtConflicts As DataTable, dtProjectsConflicts As DataTable) As Boolean

        For Each GroupRow As DataRow In dtConflicts.Rows

            Dim ConflictRow() As DataRow = dtProjectsConflicts.Select(String.Format("{0} = '{1}' AND Select = 1", FieldName, GroupRow(FieldName).ToString.Replace("'", "''")))

            If ConflictRow Is Nothing OrElse Not ConflictRow.Length > 0 Then

                Return False

            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' For each value, finds the chosen project rows, uses their TableName column to find the
    ''' source table in dsDATA, and sets ReadyToImport on the first row there with that value.
    ''' Example: if value A is chosen on a row whose TableName is T2, only A's row in T2 is flagged
    ''' and A's rows in other tables stay unflagged.
    ''' </summary>
    Private Shared Sub UpdateDataSet(FieldName As String, dtConflicts As DataTable, dtProjectsConflict As DataTable, ByRef dsDATA As DataSet)

        If dtConflicts IsNot Nothing AndAlso dtConflicts.Rows.Count > 0 Then

            For Each GroupRow As DataRow In dtConflicts.Rows

                Dim FilterStr As String = String.Format("{0} = '{1}' AND Select = 1", FieldName, GroupRow(FieldName).ToString.Replace("'", "''"))

                Dim ConflictRow() As DataRow = dtProjectsConflict.Select(FilterStr)

                If ConflictRow IsNot Nothing AndAlso ConflictRow.Length > 0 Then

                    For Each pRow As DataRow In ConflictRow

                        Dim TableName As String = pRow("TableName").ToString

                        Dim dtTable As DataTable = dsDATA.Tables(TableName)

                        Dim FoundRows() As DataRow = dtTable.Select(String.Format("{0} = '{1}'", FieldName, GroupRow(FieldName).ToString.Replace("'", "''")))

                        If FoundRows IsNot Nothing AndAlso FoundRows.Length > 0 Then

                            FoundRows(0).BeginEdit()

                            FoundRows(0)("ReadyToImport") = True

                            FoundRows(0).EndEdit()

                        End If

                        ' AcceptChanges runs after each chosen project row, so each source table
                        ' holds the flag as a committed value.
                        dtTable.AcceptChanges()

                    Next

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Checks users, then groups, then puestos, and only the categories that ImportInfo flags; the
    ''' first failing category is reported and its tab brought to the front, so the user deals with
    ''' one category at a time.
    ''' </summary>
    Private Function FormIsValid() As Boolean

        Try

            'Validar que no hayan quedado conflictos.

            If ImportInfo.HasConflictsInUsers Then

                If Not ValidateConflicts("INICPW", dtUsersInConflict, dtProjectsInUserConflict) Then

                    MessageBox.Show("Aún quedan conflictos en los usuarios", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ContainerXtraTabControl.SelectedTabPage = UsersXtraTabPage

                    Return False

                End If

            End If

            If ImportInfo.HasConflictsInGroups Then

                If Not ValidateConflicts("GROUP_NAME", dtGroupsInConflict, dtProjectsInGroupsConflict) Then

                    MessageBox.Show("Aún quedan conflictos en los grupos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ContainerXtraTabControl.SelectedTabPage = GroupsXtraTabPage

                    Return False

                End If

            End If

            If ImportInfo.HasConflictsInPuestos Then

                If Not ValidateConflicts("CVEPUESS", dtPuestosInConflict, dtProjectsInPuestosConflict) Then

                    MessageBox.Show("Aún quedan conflictos en los puestos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ContainerXtraTabControl.SelectedTabPage = PuestosXtraTabPage

                    Return False

                End If

            End If

            ' Reached only when every flagged category has a chosen project for each of its
            ' values.
            Return True

        Catch oEx As Exception

            MessageBox.Show(String.Format("FormIsValid: {0}", oEx.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False

        End Try


    End Function

    ''' <summary>
    ''' Counts master rows with Resolved = 0 and shows that count on a salmon badge, or OK on a
    ''' green badge once all are resolved; for example, three rows with one resolved show 2. An
    ''' empty or Nothing table leaves the badge unchanged.
    ''' </summary>
    Private Sub ConflictCounter(BadgeIndicator As Badge, dtConflictos As DataTable)

        If dtConflictos IsNot Nothing AndAlso dtConflictos.Rows.Count > 0 Then

            Dim ConflictosSinResolver As Integer = dtConflictos.Select("Resolved = 0").Length

            If ConflictosSinResolver > 0 Then

                BadgeIndicator.Properties.Text = ConflictosSinResolver

                BadgeIndicator.Appearance.BackColor = Color.Salmon

            Else

                BadgeIndicator.Properties.Text = "OK"

                BadgeIndicator.Appearance.BackColor = Color.LimeGreen

            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the unresolved count into the tab caption, for example Grupos (2) for two unresolved
    ''' groups and Grupos (0) once all are resolved; an empty or Nothing table leaves the caption as
    ''' it was.
    ''' </summary>
    Private Sub ShowConflictCount(TabName As String, XtraTab As DevExpress.XtraTab.XtraTabPage, dtConflictos As DataTable)

        If dtConflictos IsNot Nothing AndAlso dtConflictos.Rows.Count > 0 Then

            Dim ConflictosSinResolver As Integer = dtConflictos.Select("Resolved = 0").Length

            XtraTab.Text = String.Format("{0} ({1})", TabName, ConflictosSinResolver)

        End If

    End Sub


#End Region


End Class
End Namespace
