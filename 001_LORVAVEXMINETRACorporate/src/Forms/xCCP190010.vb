' Shows the user, group and puesto conflicts found during an import, each in its own tab, and lets
' the operator edit or delete conflict rows until each category is resolved. The caller sets the
' six DataTable properties and IsFirstImport before showing the form. Load binds each non-empty
' conflict table to its grid. Double-clicks route through the Edit button, and Edit and Delete
' both dispatch on the selected tab index to the matching per-category method. Those methods
' change the caller's final tables in place and set three resolved flags, which Save and
' FormClosing read to decide whether the form may close.
Imports DevExpress.XtraBars
Imports LORVAVEX.CHK_NET.WinForms.Utility
Imports LORVAVEX.MINETRA.Config.Core

Namespace Forms
Public Class xCCP190010

#Region "Variables"
    ''' <summary>
    ''' Each flag is True once its category has no pending conflict. Load sets it for an empty or
    ''' missing table, an edit sets it from the dialog's ConflictResolved, and a deletion recomputes
    ''' it from the remaining rows. Save and FormClosing both require all three flags.
    ''' </summary>
    Dim UserResolved As Boolean
    Dim GroupResolved As Boolean
    Dim PuestoResolved As Boolean
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Every conflict table must have PROJECT_NAME and IdInterno columns plus its key columns
    ''' (INICPW; GROUP_NAME and GROUP_DESCRIPTION; CVEPUESS), because Edit and Delete read them by
    ''' name.
    ''' </summary>
    Public Property DtConflictosUsuarios As DataTable
    Public Property DtConflictosGrupos As DataTable
    Public Property DtConflictosPuestos As DataTable
    ''' <summary>
    ''' The final tables are not copied. Edit and Delete add, update and remove rows in the same
    ''' table objects the caller passed in.
    ''' </summary>
    Public Property DtUsuariosFinal As DataTable
    Public Property DtGruposFinal As DataTable
    Public Property DtPuestosFinal As DataTable
    ''' <summary>
    ''' Chooses the closing rule. On a first import the form stays open until all conflicts are
    ''' resolved; otherwise the operator is asked whether to ignore them.
    ''' </summary>
    Public Property IsFirstImport As Boolean
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Load must run after the properties are set, since a Nothing table is treated the same as an
    ''' empty one.
    ''' </summary>
    Private Sub xCNC310010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            
            ' A category with no conflicts gets a disabled tab and is marked resolved, so Save and
            ' FormClosing never wait on it.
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
            MessageBox.Show($"xCNC310010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' All three grids reuse the Edit button so a double-click and a button click follow one code
    ''' path. PerformClick raises EditBarButtonItem.ItemClick, which picks the category from the
    ''' selected tab.
    ''' </summary>
    Private Sub UsuariosGridView_DoubleClick(sender As Object, e As EventArgs) Handles UsuariosGridView.DoubleClick
        Try
            EditBarButtonItem.PerformClick()

        Catch ex As Exception
            MessageBox.Show($"UsuariosGridView_DoubleClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub GruposGridView_DoubleClick(sender As Object, e As EventArgs) Handles GruposGridView.DoubleClick
        Try
            EditBarButtonItem.PerformClick()

        Catch ex As Exception
            MessageBox.Show($"GruposGridView_DoubleClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub PuestosGridView_DoubleClick(sender As Object, e As EventArgs) Handles PuestosGridView.DoubleClick
        Try
            EditBarButtonItem.PerformClick()

        Catch ex As Exception
            MessageBox.Show($"PuestosGridView_DoubleClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the outcome. Resolved categories are cleared and locked, and the form closes only
    ''' when all three are resolved.
    ''' </summary>
    Private Sub SaveBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        Try
            ' bEnableEvents works as a re-entry guard shared by the Save, Edit and Delete
            ' handlers. The Finally block restores it even after an exception, so the other
            ' buttons are not left dead.
            If bEnableEvents Then
                bEnableEvents = False

                ' Each unresolved category selects its own tab, and later checks override earlier
                ' ones. For example, with users and puestos unresolved, tab 0 is selected first
                ' and then replaced by tab 2, so the last unresolved category is shown.
                If UserResolved Then
                    If DtConflictosUsuarios IsNot Nothing Then DtConflictosUsuarios.Clear()
                    UsuariosTabNavigationPage.Enabled = False
                Else
                    TabPane1.SelectedPageIndex = 0
                End If

                If GroupResolved Then
                    If DtConflictosGrupos IsNot Nothing Then DtConflictosGrupos.Clear()
                    GruposTabNavigationPage.Enabled = False
                Else
                    TabPane1.SelectedPageIndex = 1
                End If

                If PuestoResolved Then
                    If DtConflictosPuestos IsNot Nothing Then DtConflictosPuestos.Clear()
                    PuestosTabNavigationPage.Enabled = False
                Else
                    TabPane1.SelectedPageIndex = 2
                End If

                ' Me.Close raises FormClosing, which applies its own IsFirstImport rule. Even a
                ' fully resolved Save can therefore still prompt when IsFirstImport is False.
                If UserResolved And PuestoResolved And GroupResolved Then
                    Me.Close()
                Else
                    MessageBox.Show("Quedan conflictos por resolver", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show($"SaveBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub EditBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditBarButtonItem.ItemClick
        Try
            If bEnableEvents Then
                bEnableEvents = False
                ' Tab index 0, 1 and 2 map to the users, groups and puestos grids.
                ' GetDataSourceRowIndex turns the focused visual row handle into an index in the
                ' bound DataTable, so sorting or filtering in the grid does not point at the wrong
                ' row.
                Select Case TabPane1.SelectedPageIndex
                    Case 0
                        EditUser(UsuariosGridView.GetDataSourceRowIndex(UsuariosGridView.FocusedRowHandle))
                    Case 1
                        EditGroup(GruposGridView.GetDataSourceRowIndex(GruposGridView.FocusedRowHandle))
                    Case 2
                        EditPuesto(PuestosGridView.GetDataSourceRowIndex(PuestosGridView.FocusedRowHandle))
                End Select
            End If

        Catch ex As Exception
            MessageBox.Show($"EditBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            If bEnableEvents Then
                bEnableEvents = False
                Select Case TabPane1.SelectedPageIndex
                    Case 0
                        ' The confirmation is asked only when the grid shows rows. AndAlso skips
                        ' the dialog for an empty grid.
                        If UsuariosGridView.RowCount > 0 AndAlso MessageBox.Show("¿Seguro que desea eliminar el Usuario?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            DeleteUser(UsuariosGridView.GetDataSourceRowIndex(UsuariosGridView.FocusedRowHandle))
                            ' Resolution is recomputed from what remains and overrides the True
                            ' that DeleteUser sets. The category counts as resolved when the
                            ' distinct INICPW count equals the row count, that is, when no
                            ' duplicates remain. For example, rows A, A, B give 2 against 3, which
                            ' is False; after one A is deleted they give 2 against 2, which is
                            ' True. DefaultView honours any RowFilter set on the view.
                            UserResolved = DtConflictosUsuarios.DefaultView.ToTable(True, "INICPW").Rows.Count = DtConflictosUsuarios.Rows.Count
                        End If

                    Case 1
                        If GruposGridView.RowCount > 0 AndAlso MessageBox.Show("¿Seguro que desea eliminar el Grupo?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            DeleteGrupo(GruposGridView.GetDataSourceRowIndex(GruposGridView.FocusedRowHandle))
                            ' A group duplicate is a repeated name and description pair, so two
                            ' rows with the same name but different descriptions do not count as a
                            ' conflict.
                            GroupResolved = DtConflictosGrupos.DefaultView.ToTable(True, "GROUP_NAME", "GROUP_DESCRIPTION").Rows.Count = DtConflictosGrupos.Rows.Count
                        End If

                    Case 2
                        If PuestosGridView.RowCount > 0 AndAlso MessageBox.Show("¿Seguro que desea eliminar el Puesto?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            DeletePuesto(PuestosGridView.GetDataSourceRowIndex(PuestosGridView.FocusedRowHandle))
                            ' A puesto duplicate is a repeated CVEPUESS value, compared the same
                            ' way as INICPW for users.
                            PuestoResolved = DtConflictosPuestos.DefaultView.ToTable(True, "CVEPUESS").Rows.Count = DtConflictosPuestos.Rows.Count
                        End If
                End Select
            End If

        Catch ex As Exception

        Finally
            bEnableEvents = True
        End Try
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' RowIndex is an index into DtConflictosUsuarios.Rows, not a grid row handle. The dialog
    ''' receives the conflict row, the final table and the conflict table, and reports back through
    ''' ConflictResolved, Delete and Registro.
    ''' </summary>
    Private Sub EditUser(ByVal RowIndex As Integer)
        Try
            Dim UserConflictForm As New xCCP200010
            ' Rows whose PROJECT_NAME is DBMINETRA already exist in the target database. They are
            ' listed here for reference only and are never handed to the edit dialog.
            If DtConflictosUsuarios.Rows(RowIndex)("PROJECT_NAME") IsNot DBNull.Value AndAlso DtConflictosUsuarios.Rows(RowIndex)("PROJECT_NAME") = "DBMINETRA" Then
                MessageBox.Show("El registro que intenta editar ya se encuentra en DbMinetra y no es editable desde este formulario", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                ' Registro is read back after the dialog closes, so whatever row the dialog leaves
                ' there is what gets written to the final table.
                UserConflictForm.Registro = DtConflictosUsuarios.Rows(RowIndex)
                UserConflictForm.dtUsuariosFinal = DtUsuariosFinal
                UserConflictForm.dtUsuariosConflictos = DtConflictosUsuarios
                UserConflictForm.ShowDialog()

                ' One dialog outcome sets the flag for the whole user category, whatever state the
                ' other user rows are in.
                UserResolved = UserConflictForm.ConflictResolved

                If UserResolved Then
                    ' When the dialog reports Delete, this method does not touch the final table.
                    If Not UserConflictForm.Delete Then
                        ' A non-empty IdInterno means the row already has a counterpart in the
                        ' final table. Only INICPW, NOMBREPW and EMAIL are copied onto the first
                        ' match, and if no match is found nothing is written. Without IdInterno,
                        ' ImportRow adds a copy of the row to the final table as a new entry.
                        If UserConflictForm.Registro("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(UserConflictForm.Registro("IdInterno")) Then
                            Dim EditRow As DataRow() = DtUsuariosFinal.Select(String.Format("IdInterno = '{0}'", UserConflictForm.Registro("IdInterno")))
                            If EditRow.Length > 0 Then
                                EditRow(0).Item("INICPW") = UserConflictForm.Registro("INICPW") '2020-05-15
                                EditRow(0).Item("NOMBREPW") = UserConflictForm.Registro("NOMBREPW")
                                EditRow(0).Item("EMAIL") = UserConflictForm.Registro("EMAIL")
                            End If
                        Else
                            DtUsuariosFinal.ImportRow(UserConflictForm.Registro)
                        End If
                    End If
                Else
                    MessageBox.Show("No se han corregido los conflictos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            ' Dispose is needed because a form shown with ShowDialog is not disposed when it
            ' closes.
            UserConflictForm.Dispose()

        Catch ex As Exception
            MessageBox.Show($"EditUser: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as EditUser, using xCCP220010 and the groups tables. On an existing
    ''' row it updates only GROUP_NAME and GROUP_DESCRIPTION.
    ''' </summary>
    Private Sub EditGroup(ByVal RowIndex As Integer)
        Try
            Dim GroupConflictForm As New xCCP220010
            If Not DtConflictosGrupos.Rows(RowIndex)("PROJECT_NAME") Is DBNull.Value AndAlso DtConflictosGrupos.Rows(RowIndex)("PROJECT_NAME") = "DBMINETRA" Then
                MessageBox.Show("El registro que intenta editar ya se encuentra en DbMinetra y no es editable desde este formulario", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                GroupConflictForm.Registro = DtConflictosGrupos.Rows(RowIndex)
                GroupConflictForm.dtGruposFinal = DtGruposFinal
                GroupConflictForm.dtGruposConflictos = DtConflictosGrupos
                GroupConflictForm.ShowDialog()

                ' As with users, this single dialog result decides GroupResolved for the whole
                ' category.
                GroupResolved = GroupConflictForm.ConflictResolved

                If GroupResolved Then
                    If Not GroupConflictForm.Delete Then
                        If GroupConflictForm.Registro("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(GroupConflictForm.Registro("IdInterno")) Then
                            Dim EditRow As DataRow() = DtGruposFinal.Select(String.Format("IdInterno = {0}", GroupConflictForm.Registro("IdInterno")))
                            If EditRow.Length > 0 Then
                                EditRow(0).Item("GROUP_NAME") = GroupConflictForm.Registro("GROUP_NAME")
                                EditRow(0).Item("GROUP_DESCRIPTION") = GroupConflictForm.Registro("GROUP_DESCRIPTION")
                            End If
                        Else
                            DtGruposFinal.ImportRow(GroupConflictForm.Registro)
                        End If
                    End If
                Else
                    MessageBox.Show("No se han corregido los complictos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            GroupConflictForm.Dispose()

        Catch ex As Exception
            MessageBox.Show($"EditGroup: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as EditUser, using xCCP230010 and the puestos tables. On an existing
    ''' row it updates only CVEPUESS and DESPUESS.
    ''' </summary>
    Private Sub EditPuesto(ByVal RowIndex As Integer)
        Try
            Dim PuestoConflictForm As New xCCP230010
            If Not DtConflictosPuestos.Rows(RowIndex)("PROJECT_NAME") Is DBNull.Value AndAlso DtConflictosPuestos.Rows(RowIndex)("PROJECT_NAME") = "DBMINETRA" Then
                MessageBox.Show("El registro que intenta editar ya se encuentra en DbMinetra y no es editable desde este formulario", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                PuestoConflictForm.Registro = DtConflictosPuestos.Rows(RowIndex)
                PuestoConflictForm.dtPuestosFinal = DtPuestosFinal
                PuestoConflictForm.dtPuestosConflictos = DtConflictosPuestos
                PuestoConflictForm.ShowDialog()

                ' As with users, this single dialog result decides PuestoResolved for the whole
                ' category.
                PuestoResolved = PuestoConflictForm.ConflictResolved

                If PuestoResolved Then
                    If Not PuestoConflictForm.Delete Then
                        If PuestoConflictForm.Registro("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(PuestoConflictForm.Registro("IdInterno")) Then
                            Dim EditRow As DataRow() = DtPuestosFinal.Select(String.Format("IdInterno = '{0}'", PuestoConflictForm.Registro("IdInterno")))
                            If EditRow.Length > 0 Then
                                EditRow(0).Item("CVEPUESS") = PuestoConflictForm.Registro("CVEPUESS")
                                EditRow(0).Item("DESPUESS") = PuestoConflictForm.Registro("DESPUESS")
                            End If
                        Else
                            DtPuestosFinal.ImportRow(PuestoConflictForm.Registro)
                        End If
                    End If
                Else
                    MessageBox.Show("No se han corregido los complictos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            PuestoConflictForm.Dispose()

        Catch ex As Exception
            MessageBox.Show($"EditPuesto: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub DeleteUser(ByVal RowIndex As Integer)
        Try
            ' A record with IdInterno can have a counterpart in the final table. Both rows are
            ' looked up by that key, and the conflict row is removed only when a final row was
            ' found. The first other copy of the same user (same INICPW) then goes into the final
            ' table in its place.
            If DtConflictosUsuarios.Rows(RowIndex)("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(DtConflictosUsuarios.Rows(RowIndex)("IdInterno")) Then
                Dim DeleteRowFinal() As DataRow = DtUsuariosFinal.Select(String.Format("IdInterno = '{0}'", DtConflictosUsuarios.Rows(RowIndex)("IdInterno")))
                Dim DeleteRow() As DataRow = DtConflictosUsuarios.Select(String.Format("IdInterno = '{0}'", DtConflictosUsuarios.Rows(RowIndex)("IdInterno")))
                ' Single quotes in INICPW are doubled, as DataTable filter syntax requires.
                ' ISNULL(IdInterno, '') lets rows with a null IdInterno count as other copies. For
                ' example, deleting the row with INICPW ABC and IdInterno 7 matches every other
                ' ABC row whose IdInterno is not 7, including null ones.
                Dim OtherCopies() As DataRow = DtConflictosUsuarios.Select(String.Format("INICPW = '{0}' AND ISNULL(IdInterno, '') <> '{1}'", DtConflictosUsuarios.Rows(RowIndex)("INICPW").ToString().Replace("'", "''"), DtConflictosUsuarios.Rows(RowIndex)("IdInterno")))

                If DeleteRowFinal.Length > 0 Then
                    DtUsuariosFinal.Rows.Remove(DeleteRowFinal(0))
                    DtConflictosUsuarios.Rows.Remove(DeleteRow(0))
                End If

                ' The copy is imported even when no final row was removed above. ImportRow adds a
                ' copy, so the source row also stays in the conflict table.
                If OtherCopies.Length > 0 Then DtUsuariosFinal.ImportRow(OtherCopies(0))
                ' The caller overwrites this flag right away with a duplicate count taken from the
                ' remaining rows.
                UserResolved = True

                ' RefreshData redraws the grid after its DataTable rows were removed outside the
                ' grid.
                UsuariosGridView.RefreshData()
            Else
                ' A row without IdInterno has no final-table counterpart, so it is only dropped
                ' from the conflict table.
                DtConflictosUsuarios.Rows.Remove(DtConflictosUsuarios.Rows(RowIndex))
            End If

        Catch ex As Exception
            MessageBox.Show($"DeleteUser: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors DeleteUser for groups. Other copies must match both GROUP_NAME and
    ''' GROUP_DESCRIPTION, each with its quotes doubled for the filter.
    ''' </summary>
    Private Sub DeleteGrupo(ByVal RowIndex As Integer)
        Try
            If DtConflictosGrupos.Rows(RowIndex)("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(DtConflictosGrupos.Rows(RowIndex)("IdInterno")) Then
                Dim DeleteRowFinal() As DataRow = DtGruposFinal.Select(String.Format("IdInterno = '{0}'", DtConflictosGrupos.Rows(RowIndex)("IdInterno")))
                Dim DeleteRow() As DataRow = DtConflictosGrupos.Select(String.Format("IdInterno = '{0}'", DtConflictosGrupos.Rows(RowIndex)("IdInterno")))
                Dim OtherCopies() As DataRow = DtConflictosGrupos.Select(String.Format("GROUP_NAME = '{0}' AND GROUP_DESCRIPTION = '{1}' AND ISNULL(IdInterno, '') <> '{2}'", DtConflictosGrupos.Rows(RowIndex)("GROUP_NAME").ToString().Replace("'", "''"), DtConflictosGrupos.Rows(RowIndex)("GROUP_DESCRIPTION").ToString().Replace("'", "''"), DtConflictosGrupos.Rows(RowIndex)("IdInterno")))

                If DeleteRowFinal.Length > 0 Then
                    DtGruposFinal.Rows.Remove(DeleteRowFinal(0))
                    DtConflictosGrupos.Rows.Remove(DeleteRow(0))
                End If

                ' As with users, the first remaining duplicate takes the deleted group's place in
                ' the final table.
                If OtherCopies.Length > 0 Then DtGruposFinal.ImportRow(OtherCopies(0))
                GroupResolved = True

                GruposGridView.RefreshData()
            Else
                DtConflictosGrupos.Rows.Remove(DtConflictosGrupos.Rows(RowIndex))
            End If

        Catch ex As Exception
            MessageBox.Show($"DeleteGrupo: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors DeleteUser for puestos, using CVEPUESS as the key that identifies other copies.
    ''' </summary>
    Private Sub DeletePuesto(ByVal RowIndex As Integer)
        Try
            If DtConflictosPuestos.Rows(RowIndex)("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(DtConflictosPuestos.Rows(RowIndex)("IdInterno")) Then
                Dim DeleteRowFinal() As DataRow = DtPuestosFinal.Select(String.Format("IdInterno = '{0}'", DtConflictosPuestos.Rows(RowIndex)("IdInterno")))
                Dim DeleteRow() As DataRow = DtConflictosPuestos.Select(String.Format("IdInterno = '{0}'", DtConflictosPuestos.Rows(RowIndex)("IdInterno")))
                Dim OtherCopies() As DataRow = DtConflictosPuestos.Select(String.Format("CVEPUESS = '{0}' AND ISNULL(IdInterno, '') <> '{1}'", DtConflictosPuestos.Rows(RowIndex)("CVEPUESS").ToString().Replace("'", "''"), DtConflictosPuestos.Rows(RowIndex)("IdInterno")))

                If DeleteRowFinal.Length > 0 Then
                    DtPuestosFinal.Rows.Remove(DeleteRowFinal(0))
                    DtConflictosPuestos.Rows.Remove(DeleteRow(0))
                End If

                ' As with users, the first remaining duplicate takes the deleted puesto's place in
                ' the final table.
                If OtherCopies.Length > 0 Then DtPuestosFinal.ImportRow(OtherCopies(0))
                PuestoResolved = True

                PuestosGridView.RefreshData()
            Else
                DtConflictosPuestos.Rows.Remove(DtConflictosPuestos.Rows(RowIndex))
            End If

        Catch ex As Exception
            MessageBox.Show($"DeletePuesto: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for every close, whether from Save's Me.Close or the window's close box. Setting
    ''' e.Cancel to True keeps the form open, and the caller's final tables keep every change made
    ''' so far.
    ''' </summary>
    Private Sub xCNC310010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsFirstImport Then
            ' Outside a first import, choosing No cancels the close whatever the resolved flags
            ' say.
            If MessageBox.Show("Se presentaron conflictos con algunos registros" & Environment.NewLine & "¿Desea ignorar los conflictos?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            ' On a first import the flags alone decide, so closing is blocked until every category
            ' is resolved.
            If UserResolved And PuestoResolved And GroupResolved Then
                e.Cancel = False
            Else
                e.Cancel = True
                MessageBox.Show("Quedan conflictos por resolver", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
