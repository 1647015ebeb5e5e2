' Shows three conflict tables (users, groups and puestos) in three tabbed grids and lets the user
' edit or delete conflicting rows until each tab is marked resolved. A double-click on any grid
' clicks the Edit button, and both the Edit and Delete buttons dispatch on the selected tab index.
' Edits go through a modal dialog whose result is written into the matching final table, while
' deletes remove rows from both tables and copy another copy of the same record into the final
' table. The three resolved flags are shared by Load, the edit and delete paths, Save and
' FormClosing, and decide whether the form may close. All six tables must be assigned before the
' form loads, because Load reads them.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports MinetraLogic
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList
Namespace Forms
Public Class ConflictResolutionForm

#Region "Properties"
    ''' <summary>
    ''' Conflict tables: rows that share a key column (INICPW, GROUP_NAME plus GROUP_DESCRIPTION, or
    ''' CVEPUESS) are the conflicts. They are bound straight to the grids and changed in place.
    ''' </summary>
    Public Property DtConflictosUsuarios As DataTable
    Public Property DtConflictosGrupos As DataTable
    Public Property DtConflictosPuestos As DataTable
    ''' <summary>
    ''' Final tables receive the edited values and lose deleted rows. They are the caller's own
    ''' objects, so the caller sees every change after the form closes.
    ''' </summary>
    Public Property DtUsuariosFinal As DataTable
    Public Property DtGruposFinal As DataTable
    Public Property DtPuestosFinal As DataTable
    ''' <summary>
    ''' Chooses the closing rule in FormClosing: when False the user is only asked whether to ignore
    ''' conflicts, and when True all three flags must be set.
    ''' </summary>
    Public Property IsFirstImport As Boolean
#End Region
    ''' <summary>
    ''' One flag per tab. Load sets a flag to True when its table is Nothing or empty, so an empty
    ''' tab never blocks closing. Edit overwrites the flag with the result of the last edit on
    ''' that tab; delete sets it True once no key is left twice in the tab's table.
    ''' </summary>
    Private UserResolved As Boolean
    Private GroupResolved As Boolean
    Private PuestoResolved As Boolean

    ''' <summary>
    ''' Binds each table that has rows to its grid. A table that is Nothing or has no rows disables
    ''' its tab, so the Edit and Delete dispatch can never reach that table.
    ''' </summary>
    Private Sub xCNC310010_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            If DtConflictosUsuarios IsNot Nothing AndAlso DtConflictosUsuarios.Rows.Count > 0 Then
                UsuariosGridControl.DataSource = DtConflictosUsuarios
            Else
                UsuariosTabNavigationPage.Enabled = False
                UserResolved = True
            End If
            If DtConflictosGrupos IsNot Nothing AndAlso DtConflictosGrupos.Rows.Count > 0 Then
                GruposGridControl.DataSource = DtConflictosGrupos
            Else
                GruposTabNavigationPage.Enabled = False
                GroupResolved = True
            End If
            If DtConflictosPuestos IsNot Nothing AndAlso DtConflictosPuestos.Rows.Count > 0 Then
                PuestosGridControl.DataSource = DtConflictosPuestos
            Else
                PuestosTabNavigationPage.Enabled = False
                PuestoResolved = True
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC310010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' All three double-click handlers go through the Edit button, so they share its bEnableEvents
    ''' guard and its dispatch on the selected tab.
    ''' </summary>
    Private Sub UsuariosGridView_DoubleClick(sender As Object, e As EventArgs) Handles UsuariosGridView.DoubleClick
        Try
            EditBarButtonItem.PerformClick()
        Catch ex As Exception
            MessageBox.Show(String.Format("UsuariosGridView_DoubleClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub GruposGridView_DoubleClick(sender As Object, e As EventArgs) Handles GruposGridView.DoubleClick
        Try
            EditBarButtonItem.PerformClick()
        Catch ex As Exception
            MessageBox.Show(String.Format("GruposGridView_DoubleClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub PuestosGridView_DoubleClick(sender As Object, e As EventArgs) Handles PuestosGridView.DoubleClick
        Try
            EditBarButtonItem.PerformClick()
        Catch ex As Exception
            MessageBox.Show(String.Format("PuestosGridView_DoubleClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Clears and disables every resolved tab and selects an unresolved one, then tries to close.
    ''' </summary>
    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        Try
            Try
                ' bEnableEvents keeps a handler from running inside another one; the Finally block
                ' sets it back to True whether or not the body ran.
                If bEnableEvents Then
                    bEnableEvents = False

                    'Usuarios
                    If UserResolved Then
                        ' Clearing the bound conflict table empties its grid, so a resolved tab
                        ' shows nothing once it has been saved.
                        If DtConflictosUsuarios IsNot Nothing Then DtConflictosUsuarios.Clear()
                        UsuariosTabNavigationPage.Enabled = False
                    Else
                        ' The tabs are checked in order 0, 1, 2, so the last unresolved tab ends
                        ' up selected. For example, with users and puestos unresolved the pane
                        ' shows index 2.
                        TabPane1.SelectedPageIndex = 0
                    End If

                    'Grupos
                    If GroupResolved Then
                        If DtConflictosGrupos IsNot Nothing Then DtConflictosGrupos.Clear()
                        GruposTabNavigationPage.Enabled = False
                    Else
                        TabPane1.SelectedPageIndex = 1
                    End If

                    'Puestos
                    If PuestoResolved Then
                        If DtConflictosPuestos IsNot Nothing Then DtConflictosPuestos.Clear()
                        PuestosTabNavigationPage.Enabled = False
                    Else
                        TabPane1.SelectedPageIndex = 2
                    End If

                    ' Close raises FormClosing, which applies the closing rule again. When
                    ' IsFirstImport is False, the ignore question is asked here even when all
                    ' flags are set.
                    If UserResolved And PuestoResolved And GroupResolved Then
                        Me.Close()
                    Else
                        MessageBox.Show("Quedan conflictos por resolver", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Finally
            bEnableEvents = True
        End Try

    End Sub


    ''' <summary>
    ''' Dispatches on the tab index, which must match the order Load and Save use: 0 users, 1
    ''' groups, 2 puestos.
    ''' </summary>
    Private Sub EditBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EditBarButtonItem.ItemClick
        Try
            Try
                If bEnableEvents Then
                    bEnableEvents = False
                    Select Case TabPane1.SelectedPageIndex
                        Case 0
                            ' The focused handle is converted to a table index, so the right row
                            ' is used even when the grid is sorted or filtered. When no
                            ' row is focused the index is negative, and the row lookup throws
                            ' inside the edit method's own handler.
                            EditUser(UsuariosGridView.GetDataSourceRowIndex(UsuariosGridView.FocusedRowHandle))
                        Case 1
                            EditGroup(GruposGridView.GetDataSourceRowIndex(GruposGridView.FocusedRowHandle))
                        Case 2
                            EditPuesto(PuestosGridView.GetDataSourceRowIndex(PuestosGridView.FocusedRowHandle))
                    End Select
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("EditBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Finally
            bEnableEvents = True
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the focused row of the selected tab after a Yes/No confirmation, then recomputes
    ''' that tab's flag from the rows that remain.
    ''' </summary>
    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            Try
                If bEnableEvents Then
                    bEnableEvents = False
                    Select Case TabPane1.SelectedPageIndex
                        Case 0
                            ' An empty grid skips both the confirmation and the delete.
                            If UsuariosGridView.RowCount > 0 Then
                                If MessageBox.Show("¿Seguro que desea eliminar el Usuario?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    DeleteUser(UsuariosGridView.GetDataSourceRowIndex(UsuariosGridView.FocusedRowHandle))
                                    ' The flag is True only when every INICPW value occurs once.
                                    ' For example, values A, A, B give 2 distinct against 3 rows,
                                    ' so False; deleting one A gives 2 against 2, so True. This
                                    ' overwrites the True that DeleteUser sets.
                                    UserResolved = DtConflictosUsuarios.DefaultView.ToTable(True, "INICPW").Rows.Count = DtConflictosUsuarios.Rows.Count
                                End If
                            End If
                        Case 1
                            If GruposGridView.RowCount > 0 Then
                                If MessageBox.Show("¿Seguro que desea eliminar el Grupo?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    DeleteGrupo(GruposGridView.GetDataSourceRowIndex(GruposGridView.FocusedRowHandle))
                                    ' Groups count as duplicates only when both name and
                                    ' description match, so rows with the same name and different
                                    ' descriptions are not a conflict.
                                    GroupResolved = DtConflictosGrupos.DefaultView.ToTable(True, "GROUP_NAME", "GROUP_DESCRIPTION").Rows.Count = DtConflictosGrupos.Rows.Count
                                End If
                            End If
                        Case 2
                            If PuestosGridView.RowCount > 0 Then
                                If MessageBox.Show("¿Seguro que desea eliminar el Puesto?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    DeletePuesto(PuestosGridView.GetDataSourceRowIndex(PuestosGridView.FocusedRowHandle))
                                    PuestoResolved = DtConflictosPuestos.DefaultView.ToTable(True, "CVEPUESS").Rows.Count = DtConflictosPuestos.Rows.Count
                                End If
                            End If
                    End Select
                End If
            Catch ex As Exception
            End Try
        Finally
            bEnableEvents = True
        End Try
    End Sub
#Region "Editar"
    ''' <summary>
    ''' Opens the edit dialog for one conflict user and copies its result into the final table.
    ''' </summary>
    Private Sub EditUser(RowIndex As Integer)
        Try
            ' The dialog is created before the DBMINETRA check, and Using disposes it on either
            ' branch.
            Using editForm As New UserEditForm
            ' Rows from DBMINETRA already exist in DbMinetra. They can be deleted here but not
            ' edited.
            If DtConflictosUsuarios.Rows(RowIndex)("PROJECT_NAME") IsNot DBNull.Value AndAlso DtConflictosUsuarios.Rows(RowIndex)("PROJECT_NAME") = "DBMINETRA" Then
                MessageBox.Show("El registro que intenta editar ya se encuentra en DbMinetra y no es editable desde este formulario", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else


                ' The dialog gets the conflict row itself plus both tables, so it can check the
                ' edited values against the final and conflict rows.
                editForm.Registro = DtConflictosUsuarios.Rows(RowIndex)
                editForm.dtUsuariosFinal = DtUsuariosFinal
                editForm.dtUsuariosConflictos = DtConflictosUsuarios

                Dim editFormResult As DialogResult = editForm.ShowDialog
                ' The flag takes the result of this single edit, so a failed edit on another row
                ' can turn a resolved tab back to unresolved.
                UserResolved = editForm.ConflictResolved

                If UserResolved Then
                    ' When the dialog reports Delete, nothing is written to the final table here.
                    If Not editForm.Delete Then
                        ' A row with an IdInterno already has a counterpart in the final table, so
                        ' only that counterpart's INICPW, NOMBREPW and EMAIL are overwritten.
                        If editForm.Registro("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(editForm.Registro("IdInterno")) Then
                            Dim UserRow() As DataRow = DtUsuariosFinal.Select(String.Format("IdInterno = '{0}'", editForm.Registro("IdInterno")))
                            ' If no final row has that IdInterno, the edit is not written to the
                            ' final table.
                            If UserRow.Length > 0 Then
                                UserRow(0)("INICPW") = editForm.Registro("INICPW")
                                UserRow(0)("NOMBREPW") = editForm.Registro("NOMBREPW")
                                UserRow(0)("EMAIL") = editForm.Registro("EMAIL")
                            End If
                        Else
                            ' A row without an IdInterno has no final counterpart yet, so a copy
                            ' of the edited row is added as a new final row.
                            DtUsuariosFinal.ImportRow(editForm.Registro)
                        End If
                    End If
                Else
                    MessageBox.Show("No se han corregido los conflictos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            End Using
        Catch ex As Exception
            MessageBox.Show(String.Format("EditUser: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as EditUser for groups. It reads the dialog's ConflictResolved and Delete after
    ''' ShowDialog returns and updates or imports into the group final table.
    ''' </summary>
    Private Sub EditGroup(RowIndex As Integer)
        Try
            Using editForm As New GroupEditForm
            If DtConflictosGrupos.Rows(RowIndex)("PROJECT_NAME") IsNot DBNull.Value AndAlso DtConflictosGrupos.Rows(RowIndex)("PROJECT_NAME") = "DBMINETRA" Then
                MessageBox.Show("El registro que intenta editar ya se encuentra en DbMinetra y no es editable desde este formulario", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else

                editForm.Registro = DtConflictosGrupos.Rows(RowIndex)
                editForm.dtGruposFinal = DtGruposFinal
                editForm.dtGruposConflictos = DtConflictosGrupos

                editForm.ShowDialog()
                GroupResolved = editForm.ConflictResolved
                If GroupResolved Then
                    If Not editForm.Delete Then
                        If editForm.Registro("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(editForm.Registro("IdInterno")) Then
                            Dim GroupRow() As DataRow = DtGruposFinal.Select(String.Format("IdInterno = {0}", editForm.Registro("IdInterno")))
                            If GroupRow.Length > 0 Then
                                ' Copies back the two columns that together form the group key
                                ' used by the delete recount.
                                GroupRow(0)("GROUP_NAME") = editForm.Registro("GROUP_NAME")
                                GroupRow(0)("GROUP_DESCRIPTION") = editForm.Registro("GROUP_DESCRIPTION")
                            End If
                        Else
                            DtGruposFinal.ImportRow(editForm.Registro)
                        End If
                    End If
                Else
                    MessageBox.Show("No se han corregido los complictos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            End Using
        Catch ex As Exception
            MessageBox.Show(String.Format("EditGroup: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as EditUser for puestos. The final counterpart is found by IdInterno and receives
    ''' CVEPUESS and DESPUESS.
    ''' </summary>
    Private Sub EditPuesto(RowIndex As Integer)
        Try
            Using editForm As New PostEditForm
            If DtConflictosPuestos.Rows(RowIndex)("PROJECT_NAME") IsNot DBNull.Value AndAlso DtConflictosPuestos.Rows(RowIndex)("PROJECT_NAME") = "DBMINETRA" Then
                MessageBox.Show("El registro que intenta editar ya se encuentra en DbMinetra y no es editable desde este formulario", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else

                editForm.Registro = DtConflictosPuestos.Rows(RowIndex)
                editForm.dtPuestosFinal = DtPuestosFinal
                editForm.dtPuestosConflictos = DtConflictosPuestos


                editForm.ShowDialog()

                PuestoResolved = editForm.ConflictResolved

                If PuestoResolved Then
                    If Not editForm.Delete Then
                        If editForm.Registro("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(editForm.Registro("IdInterno")) Then
                            Dim PuestoRow() As DataRow = DtPuestosFinal.Select(String.Format("IdInterno = '{0}'", editForm.Registro("IdInterno")))
                            If PuestoRow.Length > 0 Then
                                ' CVEPUESS is the key the delete recount checks for duplicates, so
                                ' editing it is what clears a puesto conflict.
                                PuestoRow(0)("CVEPUESS") = editForm.Registro("CVEPUESS")
                                PuestoRow(0)("DESPUESS") = editForm.Registro("DESPUESS")
                            End If
                        Else
                            DtPuestosFinal.ImportRow(editForm.Registro)
                        End If
                    End If

                Else
                    MessageBox.Show("No se han corregido los complictos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            End Using
        Catch ex As Exception
            MessageBox.Show(String.Format("EditPuesto: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#Region "Borrar"

    ''' <summary>
    ''' A row with an IdInterno removes its matches from both tables, and then the first other copy
    ''' of the same record (same key, another IdInterno) is copied into the final table in its
    ''' place. A row without an IdInterno only leaves the conflict table, and the flag is not
    ''' touched here.
    ''' </summary>
    Private Sub DeleteUser(RowIndex As Integer)
        Try
            ' All three Select calls run before any row is removed, because removing a row shifts
            ' Rows(RowIndex) to a different row.
            If DtConflictosUsuarios.Rows(RowIndex)("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(DtConflictosUsuarios.Rows(RowIndex)("IdInterno")) Then
                Dim UserRow() As DataRow = DtUsuariosFinal.Select(String.Format("IdInterno = '{0}'", DtConflictosUsuarios.Rows(RowIndex)("IdInterno")))
                Dim UserrowConflicto() As DataRow = DtConflictosUsuarios.Select(String.Format("IdInterno = '{0}'", DtConflictosUsuarios.Rows(RowIndex)("IdInterno")))
                ' Apostrophes in the key are doubled so that the value stays one string literal in
                ' the Select filter. ISNULL turns a missing IdInterno into an empty string, so
                ' copies without an IdInterno count as other copies.
                Dim OtherCopies() As DataRow = DtConflictosUsuarios.Select(String.Format("INICPW = '{0}' AND ISNULL(IdInterno, '') <> '{1}'", DtConflictosUsuarios.Rows(RowIndex)("INICPW").ToString().Replace("'", "''"), DtConflictosUsuarios.Rows(RowIndex)("IdInterno")))
                ' The conflict row is removed only when a final row matched; UserrowConflicto
                ' always has at least one entry because the focused row matches itself.
                If UserRow.Length > 0 Then
                    DtUsuariosFinal.Rows.Remove(UserRow(0))
                    DtConflictosUsuarios.Rows.Remove(UserrowConflicto(0))
                End If
                ' Example: conflict rows A with IdInterno 5, A with none, and B with 7. Deleting
                ' row 5 removes final row 5, then imports the A without IdInterno into the final
                ' table, while that row also stays in the conflict table.
                If OtherCopies.Length > 0 Then DtUsuariosFinal.ImportRow(OtherCopies(0))
                UserResolved = True
                UsuariosGridView.RefreshData()
            Else
                ' A row that was never in the final table only needs removing from the conflict
                ' grid.
                DtConflictosUsuarios.Rows.Remove(DtConflictosUsuarios.Rows(RowIndex))
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteUser: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as DeleteUser, but the other copies are matched on both GROUP_NAME and
    ''' GROUP_DESCRIPTION, the same pair the delete handler's recount uses.
    ''' </summary>
    Private Sub DeleteGrupo(RowIndex As Integer)
        Try
            If DtConflictosGrupos.Rows(RowIndex)("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(DtConflictosGrupos.Rows(RowIndex)("IdInterno")) Then
                Dim GrupoRow() As DataRow = DtGruposFinal.Select(String.Format("IdInterno = '{0}'", DtConflictosGrupos.Rows(RowIndex)("IdInterno")))
                Dim GrupoRowConflicto() As DataRow = DtConflictosGrupos.Select(String.Format("IdInterno = '{0}'", DtConflictosGrupos.Rows(RowIndex)("IdInterno")))
                ' Both name and description are escaped separately because each one becomes its
                ' own literal in the filter.
                Dim OtherCopies() As DataRow = DtConflictosGrupos.Select(String.Format("GROUP_NAME = '{0}' AND GROUP_DESCRIPTION = '{1}' AND ISNULL(IdInterno, '') <> '{2}'", DtConflictosGrupos.Rows(RowIndex)("GROUP_NAME").ToString().Replace("'", "''"), DtConflictosGrupos.Rows(RowIndex)("GROUP_DESCRIPTION").ToString().Replace("'", "''"), DtConflictosGrupos.Rows(RowIndex)("IdInterno")))
                If GrupoRow.Length > 0 Then
                    DtGruposFinal.Rows.Remove(GrupoRow(0))
                    DtConflictosGrupos.Rows.Remove(GrupoRowConflicto(0))
                End If
                If OtherCopies.Length > 0 Then DtGruposFinal.ImportRow(OtherCopies(0))
                GroupResolved = True
                GruposGridView.RefreshData()
            Else
                DtConflictosGrupos.Rows.Remove(DtConflictosGrupos.Rows(RowIndex))
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteGrupo: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as DeleteUser, with other copies matched on CVEPUESS alone.
    ''' </summary>
    Private Sub DeletePuesto(RowIndex As Integer)
        Try
            If DtConflictosPuestos.Rows(RowIndex)("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(DtConflictosPuestos.Rows(RowIndex)("IdInterno")) Then
                Dim PuestoRow() As DataRow = DtPuestosFinal.Select(String.Format("IdInterno = '{0}'", DtConflictosPuestos.Rows(RowIndex)("IdInterno")))
                Dim PuestoRowConflicto() As DataRow = DtConflictosPuestos.Select(String.Format("IdInterno = '{0}'", DtConflictosPuestos.Rows(RowIndex)("IdInterno")))
                Dim OtherCopies() As DataRow = DtConflictosPuestos.Select(String.Format("CVEPUESS = '{0}' AND ISNULL(IdInterno, '') <> '{1}'", DtConflictosPuestos.Rows(RowIndex)("CVEPUESS").ToString().Replace("'", "''"), DtConflictosPuestos.Rows(RowIndex)("IdInterno")))
                If PuestoRow.Length > 0 Then
                    DtPuestosFinal.Rows.Remove(PuestoRow(0))
                    DtConflictosPuestos.Rows.Remove(PuestoRowConflicto(0))
                End If
                If OtherCopies.Length > 0 Then DtPuestosFinal.ImportRow(OtherCopies(0))
                PuestoResolved = True
                PuestosGridView.RefreshData()
            Else
                DtConflictosPuestos.Rows.Remove(DtConflictosPuestos.Rows(RowIndex))
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeletePuesto: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Runs for every close, whether it comes from Save or from the window's own close button.
    ''' </summary>
    Private Sub xCNC310010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When IsFirstImport is False, the flags are not checked: Yes lets the form close with
        ' conflicts left, and No keeps it open.
        If Not IsFirstImport Then
            Dim DialogResult As DialogResult = MessageBox.Show(String.Format("Se presentaron conflictos con algunos registros{0}¿Desea ignorar los conflictos?", Environment.NewLine), "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If DialogResult = DialogResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            ' When IsFirstImport is True, the form closes only after all three tabs are resolved,
            ' through Load, an edit or a delete.
            If UserResolved And PuestoResolved And GroupResolved Then
                e.Cancel = False
            Else
                e.Cancel = True
                MessageBox.Show("Quedan conflictos por resolver", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
End Class

End Namespace
