' Lets the user settle import conflicts in three categories by choosing one project row for each
' conflicting value: users keyed by INICPW, groups by GROUP_NAME and puestos by CVEPUESS. On load,
' each category's listed tables in ImportInfo.dsDATA are scanned for rows with ReadyToImport = 0.
' These build a master table holding one row per distinct key plus a Resolved flag, and a project
' table holding every such row plus a Select flag. Clicking a master row shows a filtered copy of
' the matching project rows. Clicking a Select cell there toggles one choice in both the copy and
' the full table, then refreshes Resolved and the tab caption count. Saving requires a selection
' for every flagged category's conflicts, sets ReadyToImport on the chosen source rows and closes
' with OK; closing any other way asks whether to cancel the import.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Namespace Forms
Public Class xCCP190011
    ''' <summary>
    ''' The six tables form three pairs, one pair per category: a project table with every
    ''' conflicting row plus a Boolean Select column, and a master table (the "InConflict" ones)
    ''' with one row per distinct key plus a Boolean Resolved column.
    ''' </summary>
    Private dtProjectsInGroupsConflict As DataTable
    Private dtProjectsInPuestosConflict As DataTable
    Private dtProjectsInUserConflict As DataTable
    Private dtGroupsInConflict As DataTable
    Private dtPuestosInConflict As DataTable
    Private dtUsersInConflict As DataTable
    ''' <summary>
    ''' Must be assigned before the form loads, because the load routines dereference it and its
    ''' dsDATA tables without a null check.
    ''' </summary>
    Public Property ImportInfo As CLS_ProjectImporter.CLS_Import_Info
    ''' <summary>
    ''' Set only by the save handler, just before the dialog result is set; FormClosing reads it to
    ''' skip the cancel prompt.
    ''' </summary>
    Public Property ConflictsResolved As Boolean
    ''' <summary>
    ''' Builds the three tabs' data; while it runs, bEnableEvents is false, and it is restored in
    ''' Finally even when a load step throws.
    ''' </summary>
    Private Sub xCCP190011_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Me.bEnableEvents Then
            Me.bEnableEvents = False
            Try
                FormNameBarStaticItem.Caption = Me.Name
                ' Each project table starts as an empty, non-null table so it stays usable when
                ' the matching load routine finds no table names and leaves it unassigned.
                dtProjectsInGroupsConflict = New DataTable
                LoadGroups()
                dtProjectsInUserConflict = New DataTable
                LoadUsers()
                dtProjectsInPuestosConflict = New DataTable
                LoadPuestos()
            Catch ex As Exception

            Finally
                ' Restoring the flag here ensures it is reset even if a load step throws an
                ' exception.
                Me.bEnableEvents = True
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Filters the user project grid to the rows whose initials equal the clicked master row's
    ''' value; the same grid column supplies both the value and the filter field name.
    ''' </summary>
    Private Sub UsersGridView_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles UsersGridView.RowClick
        Try
            Dim SearchValue As String = UsersGridView.GetFocusedRowCellValue(uInitialsGridColumn)
            Dim FieldName As String = uInitialsGridColumn.FieldName
            ShowProjectsInConflict(FieldName, SearchValue, dtProjectsInUserConflict, uProjectsConflictGridControl)
        Catch ex As Exception
            MessageBox.Show($"GroupsGridView_RowClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Handles a click in the user project detail grid: it works out which row was hit, toggles
    ''' that row's Select choice, then recalculates the master row's Resolved flag and the tab
    ''' count.
    ''' </summary>
    Private Sub uProjectsConflictGridView_Click(sender As Object, e As EventArgs) Handles uProjectsConflictGridView.Click
        Try
            ' Cursor.Position is in screen coordinates, so it is converted to the grid control's
            ' client space before hit testing.
            Dim clickPoint As Point = uProjectsConflictGridControl.PointToClient(Cursor.Position)
            ' A point of exactly (0,0), the control's top-left corner, is treated as no click and
            ' ignored.
            If Not clickPoint.IsEmpty Then
                Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = uProjectsConflictGridView.CalcHitInfo(clickPoint)
                ' Clicks on headers, empty space or other non-row areas fail InRow and change
                ' nothing.
                If hitInfo IsNot Nothing AndAlso hitInfo.InRow Then
                    Dim ProjectKey As String = uProjectsConflictGridView.GetFocusedRowCellValue("ProjectKey")
                    Dim SearchValue As String = UsersGridView.GetFocusedRowCellValue("INICPW")
                    Dim FieldName As String = uInitialsGridColumn.FieldName
                    ' The grid's DataSource is the filtered copy built by ShowProjectsInConflict,
                    ' so both the copy and the full project table are passed in to keep them in
                    ' step.
                    SelectRowResolveConflict(FieldName, SearchValue, ProjectKey, uProjectsConflictGridControl.DataSource, dtProjectsInUserConflict, uProjectsConflictGridView)
                    ' Must run after the selection toggle, because it reads the updated Select
                    ' values from the filtered copy.
                    MarkResolvedRow(FieldName, SearchValue, dtUsersInConflict, uProjectsConflictGridControl.DataSource)
                    ' Refreshes the tab caption, for example to "Usuarios (2)" when two users
                    ' still have no selected project.
                    ShowConunterConflitcts("Usuarios", UsersXtraTabPage, dtUsersInConflict)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"uProjectsConflictGridView_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the users tab: the value is read from the CveGroupGridColumn cell, and the
    ''' project rows are filtered on gGroupNameGridColumn's field name.
    ''' </summary>
    Private Sub GroupsGridView_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles GroupsGridView.RowClick
        Try
            Dim SearchValue As String = GroupsGridView.GetFocusedRowCellValue(CveGroupGridColumn)
            Dim FieldName As String = gGroupNameGridColumn.FieldName
            ShowProjectsInConflict(FieldName, SearchValue, dtProjectsInGroupsConflict, gProjectsConflictGridControl)
        Catch ex As Exception
            MessageBox.Show($"GroupsGridView_RowClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub gProjectsConflictGridView_Click(sender As Object, e As EventArgs) Handles gProjectsConflictGridView.Click
        Try
            Dim clickPoint As Point = gProjectsConflictGridControl.PointToClient(Cursor.Position)
            If Not clickPoint.IsEmpty Then
                Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = gProjectsConflictGridView.CalcHitInfo(clickPoint)
                If hitInfo IsNot Nothing AndAlso hitInfo.InRow Then
                    Dim ProjectKey As String = gProjectsConflictGridView.GetFocusedRowCellValue("ProjectKey")
                    ' The group value is read from the GROUP_NAME field of the focused master row,
                    ' so the master grid's focus decides which conflict is edited.
                    Dim SearchValue As String = GroupsGridView.GetFocusedRowCellValue("GROUP_NAME")
                    Dim FieldName As String = gGroupNameGridColumn.FieldName
                    SelectRowResolveConflict(FieldName, SearchValue, ProjectKey, gProjectsConflictGridControl.DataSource, dtProjectsInGroupsConflict, gProjectsConflictGridView)
                    MarkResolvedRow(FieldName, SearchValue, dtGroupsInConflict, gProjectsConflictGridControl.DataSource)
                    ShowConunterConflitcts("Grupos", GroupsXtraTabPage, dtGroupsInConflict)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"gProjectsConflictGridView_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for puestos: the value comes from the CvePuessGridColumn cell and the filter
    ''' uses pPuestoNameGridColumn's field name.
    ''' </summary>
    Private Sub PuestosGridView_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles PuestosGridView.RowClick
        Try
            Dim SearchValue As String = PuestosGridView.GetFocusedRowCellValue(CvePuessGridColumn)
            Dim FieldName As String = pPuestoNameGridColumn.FieldName
            ShowProjectsInConflict(FieldName, SearchValue, dtProjectsInPuestosConflict, pProjectsConflictGridControl)
        Catch ex As Exception
            MessageBox.Show($"GroupsGridView_RowClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub pProjectsConflictGridView_Click(sender As Object, e As EventArgs) Handles pProjectsConflictGridView.Click
        Try
            RibbonControl.Focus()
            Dim clickPoint As Point = pProjectsConflictGridControl.PointToClient(Cursor.Position)
            If Not clickPoint.IsEmpty Then
                Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = pProjectsConflictGridView.CalcHitInfo(clickPoint)
                ' Unlike the other two tabs, this one tests InDataRow, so clicks on group rows of
                ' a grouped view are ignored as well.
                If hitInfo IsNot Nothing AndAlso hitInfo.InDataRow Then
                    Dim ProjectKey As String = pProjectsConflictGridView.GetFocusedRowCellValue("ProjectKey")
                    Dim SearchValue As String = PuestosGridView.GetFocusedRowCellValue("CVEPUESS")
                    Dim FieldName As String = pPuestoNameGridColumn.FieldName
                    SelectRowResolveConflict(FieldName, SearchValue, ProjectKey, pProjectsConflictGridControl.DataSource, dtProjectsInPuestosConflict, pProjectsConflictGridView)
                    MarkResolvedRow(FieldName, SearchValue, dtPuestosInConflict, pProjectsConflictGridControl.DataSource)
                    ShowConunterConflitcts("Puestos", PuestosXtraTabPage, dtPuestosInConflict)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"gProjectsConflictGridView_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Saves resolutions only when every flagged category has a selection; the bEnableEvents guard
    ''' blocks a second click from running this while it is busy.
    ''' </summary>
    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        If Me.bEnableEvents Then
            Me.bEnableEvents = False
            Try
                RibbonControl.Focus()

                ' When validation fails, FormIsValid has already shown the message and switched
                ' tabs, so nothing else happens here.
                If Me.FormIsValid Then

                    ' Writes ReadyToImport back into ImportInfo.dsDATA for each category in turn;
                    ' each table handed over here has already been built by its load routine.
                    UpdateDataSet("INICPW", dtUsersInConflict, dtProjectsInUserConflict, ImportInfo.dsDATA)
                    UpdateDataSet("GROUP_NAME", dtGroupsInConflict, dtProjectsInGroupsConflict, ImportInfo.dsDATA)
                    UpdateDataSet("CVEPUESS", dtPuestosInConflict, dtProjectsInPuestosConflict, ImportInfo.dsDATA)
                    ' This must be set before DialogResult, because setting DialogResult closes
                    ' the form and FormClosing checks this flag to decide whether to prompt.
                    Me.ConflictsResolved = True
                    Me.DialogResult = DialogResult.OK
                End If

            Catch ex As Exception
                MessageBox.Show($"SaveBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                Me.bEnableEvents = True
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Any close that did not come from a successful save asks the user to confirm cancelling the
    ''' import.
    ''' </summary>
    Private Sub xCCP190011_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            ' After a successful save the close goes ahead without a prompt.
            If Me.ConflictsResolved Then Exit Sub
            Dim UserResponse As DialogResult = MessageBox.Show("¿Desea cancelar el proceso de importación?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Answering No sets e.Cancel and keeps the form open; Yes lets it close with
            ' ConflictsResolved still False.
            e.Cancel = UserResponse = System.Windows.Forms.DialogResult.No
        Catch ex As Exception
            MessageBox.Show($"xCCP190011_FormClosing: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the groups tab from the tables named in GroupsTableNameList; the tab is enabled or
    ''' disabled from HasConflictsInGroups whether or not any list exists.
    ''' </summary>
    Private Sub LoadGroups()
        Try
            Me.GroupsXtraTabPage.PageEnabled = ImportInfo.HasConflictsInGroups
            If Me.ImportInfo.GroupsTableNameList IsNot Nothing AndAlso Me.ImportInfo.GroupsTableNameList.Count > 0 Then
                dtGroupsInConflict = New DataTable
                ' The project table takes its schema from the first listed table, so rows from
                ' later tables are imported into that column layout.
                dtProjectsInGroupsConflict = Me.ImportInfo.dsDATA.Tables(Me.ImportInfo.GroupsTableNameList.First).Clone
                ' Select defaults to False, so every project row starts unchosen.
                dtProjectsInGroupsConflict.Columns.Add(New DataColumn With {.ColumnName = "Select", .DataType = GetType(Boolean), .DefaultValue = False})
                dtProjectsInGroupsConflict.TableName = "dtProjectsInGroupsConflict"
                For Each T In Me.ImportInfo.GroupsTableNameList
                    If Me.ImportInfo.dsDATA IsNot Nothing AndAlso Me.ImportInfo.dsDATA.Tables.Count > 0 AndAlso Me.ImportInfo.dsDATA.Tables.Contains(T) Then
                        Dim dt As DataTable = Me.ImportInfo.dsDATA.Tables(T)
                        ' The master table is created only from the first listed table found in
                        ' dsDATA; its empty column set marks that it has not been created yet.
                        If dtGroupsInConflict.Columns.Count <= 0 Then
                            dtGroupsInConflict = dt.Clone
                            dtGroupsInConflict.Columns.Add(New DataColumn With {.ColumnName = "Resolved", .DataType = GetType(Boolean), .DefaultValue = False})
                            dtGroupsInConflict.TableName = ""
                        End If
                        ' Only rows not yet ready (ReadyToImport = 0) count as conflicts; rows
                        ' already flagged ready are never shown.
                        For Each dr As DataRow In dt.Select("ReadyToImport = 0")
                            dtProjectsInGroupsConflict.ImportRow(dr)
                            ' Dedupes by key, so the master holds one row per GROUP_NAME. For
                            ' example, "Ventas" appearing in three tables gives three project rows
                            ' but one master row.
                            Dim rows() As DataRow = dtGroupsInConflict.Select($"GROUP_NAME = '{EscapeFilterValue(dr("GROUP_NAME").ToString)}'")
                            If rows IsNot Nothing AndAlso rows.Length <= 0 Then
                                dtGroupsInConflict.ImportRow(dr)
                            End If
                        Next
                    End If

                Next
                ' When nothing is in conflict, the grids keep their previous data source and the
                ' tab caption is left unchanged.
                If dtGroupsInConflict IsNot Nothing AndAlso dtGroupsInConflict.Rows.Count > 0 Then
                    GroupsGridControl.DataSource = dtGroupsInConflict
                    ' This binding of the full table is replaced straight away by the filtered
                    ' copy from ShowProjectsInConflict.
                    gProjectsConflictGridControl.DataSource = dtProjectsInGroupsConflict
                    Dim FieldName As String = gGroupNameGridColumn.FieldName
                    ' Pre-selects the first master row's key so the detail grid opens with that
                    ' group's projects.
                    Dim SearchValue As String = dtGroupsInConflict.Rows(0)("GROUP_NAME")
                    ShowProjectsInConflict(FieldName, SearchValue, dtProjectsInGroupsConflict, gProjectsConflictGridControl)
                    ShowConunterConflitcts("Grupos", GroupsXtraTabPage, dtGroupsInConflict)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"LoadGroups: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors LoadGroups for puestos keyed by CVEPUESS, using PuestosTableNameList and
    ''' HasConflictsInPuestos.
    ''' </summary>
    Private Sub LoadPuestos()
        Try
            Me.PuestosXtraTabPage.PageEnabled = ImportInfo.HasConflictsInPuestos
            If Me.ImportInfo.PuestosTableNameList IsNot Nothing AndAlso Me.ImportInfo.PuestosTableNameList.Count > 0 Then
                dtPuestosInConflict = New DataTable
                dtProjectsInPuestosConflict = Me.ImportInfo.dsDATA.Tables(Me.ImportInfo.PuestosTableNameList.First).Clone
                dtProjectsInPuestosConflict.TableName = "dtProjectsInPuestosConflict"


                dtProjectsInPuestosConflict.Columns.Add(New DataColumn With {.ColumnName = "Select", .DataType = GetType(Boolean), .DefaultValue = False})
                For Each T In Me.ImportInfo.PuestosTableNameList
                    If Me.ImportInfo.dsDATA IsNot Nothing AndAlso Me.ImportInfo.dsDATA.Tables.Count > 0 AndAlso Me.ImportInfo.dsDATA.Tables.Contains(T) Then
                        Dim dt As DataTable = Me.ImportInfo.dsDATA.Tables(T)
                        If dtPuestosInConflict.Columns.Count <= 0 Then
                            dtPuestosInConflict = dt.Clone
                            dtPuestosInConflict.Columns.Add(New DataColumn With {.ColumnName = "Resolved", .DataType = GetType(Boolean), .DefaultValue = False})
                            dtPuestosInConflict.TableName = ""
                        End If
                        For Each dr As DataRow In dt.Select("ReadyToImport = 0")
                            dtProjectsInPuestosConflict.ImportRow(dr)
                            Dim rows() As DataRow = dtPuestosInConflict.Select($"CVEPUESS = '{EscapeFilterValue(dr("CVEPUESS").ToString)}'")
                            If rows IsNot Nothing AndAlso rows.Length <= 0 Then
                                dtPuestosInConflict.ImportRow(dr)
                            End If
                        Next
                    End If

                Next

                If dtPuestosInConflict IsNot Nothing AndAlso dtPuestosInConflict.Rows.Count > 0 Then
                    PuestosGridControl.DataSource = dtPuestosInConflict
                    pProjectsConflictGridControl.DataSource = dtProjectsInPuestosConflict
                    Dim FieldName As String = pPuestoNameGridColumn.FieldName
                    Dim SearchValue As String = dtPuestosInConflict.Rows(0)("CVEPUESS")
                    ShowProjectsInConflict(FieldName, SearchValue, dtProjectsInPuestosConflict, pProjectsConflictGridControl)
                    ShowConunterConflitcts("Puestos", PuestosXtraTabPage, dtPuestosInConflict)

                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"LoadPuestos: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors LoadGroups for users keyed by INICPW, using UsersTableNameList and
    ''' HasConflictsInUsers.
    ''' </summary>
    Private Sub LoadUsers()
        Try
            Me.UsersXtraTabPage.PageEnabled = ImportInfo.HasConflictsInUsers
            If Me.ImportInfo.UsersTableNameList IsNot Nothing AndAlso Me.ImportInfo.UsersTableNameList.Count > 0 Then
                dtUsersInConflict = New DataTable
                dtProjectsInUserConflict = Me.ImportInfo.dsDATA.Tables(Me.ImportInfo.UsersTableNameList.First).Clone
                dtProjectsInUserConflict.TableName = "dtProjectsInUserConflict"

                dtProjectsInUserConflict.Columns.Add(New DataColumn With {.ColumnName = "Select", .DataType = GetType(Boolean), .DefaultValue = False})
                For Each T In Me.ImportInfo.UsersTableNameList
                    If Me.ImportInfo.dsDATA IsNot Nothing AndAlso Me.ImportInfo.dsDATA.Tables.Count > 0 AndAlso Me.ImportInfo.dsDATA.Tables.Contains(T) Then
                        Dim dt As DataTable = Me.ImportInfo.dsDATA.Tables(T)
                        If dtUsersInConflict.Columns.Count <= 0 Then
                            dtUsersInConflict = dt.Clone
                            dtUsersInConflict.Columns.Add(New DataColumn With {.ColumnName = "Resolved", .DataType = GetType(Boolean), .DefaultValue = False})
                            dtUsersInConflict.TableName = ""
                        End If
                        For Each dr As DataRow In dt.Select("ReadyToImport = 0")
                            dtProjectsInUserConflict.ImportRow(dr)
                            Dim rows() As DataRow = dtUsersInConflict.Select($"INICPW = '{EscapeFilterValue(dr("INICPW").ToString)}'")
                            If rows IsNot Nothing AndAlso rows.Length <= 0 Then
                                dtUsersInConflict.ImportRow(dr)
                            End If
                        Next
                    End If

                Next

                If dtUsersInConflict IsNot Nothing AndAlso dtUsersInConflict.Rows.Count > 0 Then
                    UsersGridControl.DataSource = dtUsersInConflict
                    uProjectsConflictGridControl.DataSource = dtProjectsInUserConflict
                    Dim FieldName As String = uInitialsGridColumn.FieldName
                    Dim SearchValue As String = dtUsersInConflict.Rows(0)("INICPW")
                    ShowProjectsInConflict(FieldName, SearchValue, dtProjectsInUserConflict, uProjectsConflictGridControl)
                    ShowConunterConflitcts("Usuarios", UsersXtraTabPage, dtUsersInConflict)

                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"LoadUsers: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Makes the selection behave like radio buttons within one key value: at most one project row
    ''' per value ends up with Select = True. The same rule is applied to the filtered grid copy and
    ''' to the full project table, because the two hold separate row objects.
    ''' </summary>
    Private Sub SelectRowResolveConflict(FieldName As String, SearchValue As String, ProjectKey As String, dtProjectsConflict As DataTable, dtSourceConflicts As DataTable, GridViewConflict As DevExpress.XtraGrid.Views.Grid.GridView)
        If Not String.IsNullOrWhiteSpace(SearchValue) AndAlso Not String.IsNullOrWhiteSpace(FieldName) AndAlso dtProjectsConflict IsNot Nothing AndAlso dtProjectsConflict.Rows.Count > 0 AndAlso GridViewConflict IsNot Nothing AndAlso dtSourceConflicts IsNot Nothing AndAlso dtSourceConflicts.Rows.Count > 0 Then
            ' Only clicks on the Select column change anything; clicking another cell of the row
            ' is ignored.
            If GridViewConflict.FocusedColumn.FieldName = "Select" Then
                For Each dr As DataRow In dtProjectsConflict.Select($"{FieldName} = '{EscapeFilterValue(SearchValue)}'")
                    dr.BeginEdit()
                    ' Trace with rows A, B and C sharing a key, where A is selected and B is
                    ' clicked: A becomes False, B True and C False. Clicking B again makes all
                    ' three False, so no row is selected.
                    If dr("ProjectKey") = ProjectKey And dr("Select") = True Then
                        dr("Select") = False
                    Else
                        dr("Select") = CBool(dr("ProjectKey") = ProjectKey)
                    End If
                    dr.EndEdit()
                Next
                ' AcceptChanges commits the edits so the rows return to the Unchanged state rather
                ' than staying marked Modified.
                dtProjectsConflict.AcceptChanges()
                ' The full table receives the identical toggle, so ValidateConflicts and
                ' UpdateDataSet, which read it, see the same choice as the grid.
                For Each dr As DataRow In dtSourceConflicts.Select($"{FieldName} = '{EscapeFilterValue(SearchValue)}'")
                    dr.BeginEdit()
                    If dr("ProjectKey") = ProjectKey And dr("Select") = True Then
                        dr("Select") = False
                    Else
                        dr("Select") = CBool(dr("ProjectKey") = ProjectKey)
                    End If
                    dr.EndEdit()
                Next
                dtSourceConflicts.AcceptChanges()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets Resolved on the master row for a value from the filtered copy. A value counts as
    ''' resolved only when exactly one of its project rows is selected, and it goes back to
    ''' unresolved when the selection is cleared.
    ''' </summary>
    Private Sub MarkResolvedRow(FieldName As String, SearchValue As String, dtSource As DataTable, dtConflicts As DataTable)
        If Not String.IsNullOrWhiteSpace(FieldName) AndAlso Not String.IsNullOrWhiteSpace(SearchValue) AndAlso dtSource IsNot Nothing AndAlso dtConflicts IsNot Nothing Then
            ' Select is not bracketed in this filter; "Select = 1" matches the Boolean column when
            ' it is True.
            Dim selectedRow() As DataRow = dtConflicts.Select($"{FieldName} = '{EscapeFilterValue(SearchValue)}' AND Select = 1")
            Dim Rows() As DataRow = dtSource.Select($"{FieldName} = '{EscapeFilterValue(SearchValue)}'")
            If Rows IsNot Nothing AndAlso Rows.Length > 0 Then
                ' The load-time dedupe leaves one master row per value, so only Rows(0) is
                ' updated.
                If selectedRow IsNot Nothing AndAlso selectedRow.Length = 1 Then
                    Rows(0)("Resolved") = True
                Else
                    Rows(0)("Resolved") = False
                End If
            End If
            ' This commit also runs when no master row matched, which then changes nothing.
            dtSource.AcceptChanges()
        End If
    End Sub
    ''' <summary>
    ''' Binds the grid to a new table holding copies of the matching rows, not to a view of
    ''' dtConflicts. That is why edits to the grid rows must be copied back by
    ''' SelectRowResolveConflict.
    ''' </summary>
    Private Sub ShowProjectsInConflict(FieldName As String, SearchValue As String, dtConflicts As DataTable, gControl As DevExpress.XtraGrid.GridControl)
        Dim dtNewProjectsConflit As DataTable = dtConflicts.Clone
        ' The field name is bracketed here, so names with spaces or reserved words still parse in
        ' the filter expression.
        Dim dtResults() As DataRow = dtConflicts.Select($"[{FieldName}] = '{EscapeFilterValue(SearchValue)}'")
        If dtResults IsNot Nothing AndAlso dtResults.Length > 0 Then
            For Each dr In dtResults
                dtNewProjectsConflit.ImportRow(dr)
            Next
        End If
        gControl.DataSource = dtNewProjectsConflit
    End Sub
    ''' <summary>
    ''' Returns False at the first master value that has no selected project row in the full project
    ''' table. An empty master table returns True.
    ''' </summary>
    Private Function ValidateConflicts(FieldName As String, dtConflicts As DataTable, dtProjectsConflicts As DataTable) As Boolean
        For Each dr As DataRow In dtConflicts.Rows
            Dim projectsSelected() As DataRow = dtProjectsConflicts.Select($"{FieldName} = '{EscapeFilterValue(dr(FieldName).ToString)}' AND Select = 1")
            If projectsSelected Is Nothing OrElse projectsSelected.Length <= 0 Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' For each master value, finds the selected project rows and uses each one's TableName column
    ''' to locate its source table in dsDATA. It then sets ReadyToImport = True on the first row
    ''' there with the same key value.
    ''' </summary>
    Private Overloads Shared Sub UpdateDataSet(FieldName As String, dtConflicts As DataTable, dtProjectsConflict As DataTable, ByRef dsDATA As DataSet)
        If dtConflicts IsNot Nothing AndAlso dtConflicts.Rows.Count > 0 Then
            For Each dr As DataRow In dtConflicts.Rows
                Dim SelectedSearch As String = $"{FieldName} = '{EscapeFilterValue(dr(FieldName).ToString)}' AND Select = 1"
                Dim dtProjectsToUpdate() As DataRow = dtProjectsConflict.Select(SelectedSearch)
                If dtProjectsToUpdate IsNot Nothing AndAlso dtProjectsToUpdate.Length > 0 Then
                    For Each drProject In dtProjectsToUpdate
                        ' TableName comes from the project row's own data, so the source tables
                        ' must carry that column and name a table present in dsDATA.
                        Dim TableName As String = drProject("TableName").ToString
                        Dim CurrentDataTable As DataTable = dsDATA.Tables(TableName)
                        ' Matches on the key value alone, so when the source table holds several
                        ' rows with that value, only the first returned is flagged.
                        Dim rows() As DataRow = CurrentDataTable.Select($"{FieldName} = '{EscapeFilterValue(dr($"{FieldName}").ToString)}'")
                        If rows IsNot Nothing AndAlso rows.Length > 0 Then
                            rows(0).BeginEdit()
                            ' Rows flagged here no longer match "ReadyToImport = 0", so a later
                            ' load would not list them as conflicts.
                            rows(0)("ReadyToImport") = True
                            rows(0).EndEdit()
                        End If
                        ' The commit leaves the modified source rows in the Unchanged state.
                        CurrentDataTable.AcceptChanges()
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Checks users, then groups, then puestos. The first category with an unselected conflict gets
    ''' a message and its tab is brought to the front. Categories not flagged in ImportInfo are
    ''' skipped.
    ''' </summary>
    Private Function FormIsValid() As Boolean
        Try
            If ImportInfo.HasConflictsInUsers AndAlso Not ValidateConflicts("INICPW", dtUsersInConflict, dtProjectsInUserConflict) Then
                MessageBox.Show("Aún quedan conflictos en los usuarios", "Información", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ContainerXtraTabControl.SelectedTabPage = UsersXtraTabPage
                Return False
            End If
            If ImportInfo.HasConflictsInGroups AndAlso Not ValidateConflicts("GROUP_NAME", dtGroupsInConflict, dtProjectsInGroupsConflict) Then
                MessageBox.Show("Aún quedan conflictos en los grupos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ContainerXtraTabControl.SelectedTabPage = GroupsXtraTabPage
                Return False
            End If
            If ImportInfo.HasConflictsInPuestos AndAlso Not ValidateConflicts("CVEPUESS", dtPuestosInConflict, dtProjectsInPuestosConflict) Then
                MessageBox.Show("Aún quedan conflictos en los puestos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ContainerXtraTabControl.SelectedTabPage = PuestosXtraTabPage
                Return False
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show($"FormIsValid: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Any exception during validation blocks the save, just as an unresolved conflict
            ' does.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Shows the number of unresolved master rows on a badge with a salmon background, or "OK" on
    ''' lime green when none remain. A Nothing or empty table leaves the badge as it was.
    ''' </summary>
    Private Sub ConflictCounter(BadgeIndicator As DevExpress.Utils.VisualEffects.Badge, dtConflictos As DataTable)
        If dtConflictos IsNot Nothing AndAlso dtConflictos.Rows.Count > 0 Then
            Dim UnresolvedRows As Integer = dtConflictos.Select($"Resolved = 0").Length
            If UnresolvedRows > 0 Then
                BadgeIndicator.Properties.Text = UnresolvedRows
                BadgeIndicator.Appearance.BackColor = Drawing.Color.Salmon
            Else
                BadgeIndicator.Properties.Text = "OK"
                BadgeIndicator.Appearance.BackColor = Drawing.Color.LimeGreen
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the tab caption as the name plus the unresolved count, for example "Grupos (0)"
    ''' once every group is resolved. A Nothing or empty table leaves the caption unchanged.
    ''' </summary>
    Private Sub ShowConunterConflitcts(TabName As String, XtraTab As DevExpress.XtraTab.XtraTabPage, dtConflictos As DataTable)
        If dtConflictos IsNot Nothing AndAlso dtConflictos.Rows.Count > 0 Then
            Dim UnresolvedRows As Integer = dtConflictos.Select($"Resolved = 0").Length
            XtraTab.Text = $"{TabName} ({UnresolvedRows})"
        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted DataTable.Select literal: O'Neil
    ''' becomes O''Neil. Nothing is turned into an empty string.
    ''' </summary>
    Private Shared Function EscapeFilterValue(value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function
End Class
End Namespace
