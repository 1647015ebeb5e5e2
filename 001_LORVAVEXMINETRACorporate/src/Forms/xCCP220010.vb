' Lets the user edit or delete one group row involved in a conflict, working directly on the
' DataRow and DataTables the caller assigns through the properties. On load the row's project,
' name and description fill the text boxes. Saving writes the edited text back into the row,
' rejects it if the final table already holds the same name and description, and otherwise marks
' the conflict resolved and closes. Deleting removes the row from the final and conflict tables.
' The shared bEnableEvents flag stops handlers from re-entering one another while one of them is
' running.
Imports DevExpress.XtraBars
Namespace Forms
Public Class xCCP220010
    ''' <summary>
    ''' Must be assigned before the form loads, since LoadData reads its PROJECT_NAME, GROUP_NAME
    ''' and GROUP_DESCRIPTION columns, and DeleteGroup also reads IdInterno and ID.
    ''' </summary>
    Property Registro As DataRow
    ''' <summary>
    ''' Set to True only by ValidateGroup, once the duplicate check passes and just before the form
    ''' closes.
    ''' </summary>
    Property ConflictResolved As Boolean
    Property dtGruposFinal As DataTable
    Property dtGruposConflictos As DataTable
    Property Delete As Boolean

    Private Sub xCNC340010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The handler body runs only while the flag is True and clears it during the work, so
            ' events raised meanwhile, such as FormClosing from Me.Close, skip their bodies;
            ' Finally restores it even after an exception.
            If bEnableEvents Then
                bEnableEvents = False
                FormNameBarStaticItem.Caption = Me.Name
                LoadData()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC340010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        Try
            If bEnableEvents Then
                bEnableEvents = False
                ' The edited values go into the row before validation, because ValidateGroup reads
                ' them from Registro, not from the text boxes.
                Registro("GROUP_NAME") = NombreTextEdit.Text
                Registro("GROUP_DESCRIPTION") = DescripcionTextEdit.Text
                ValidateGroup()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            If bEnableEvents Then
                bEnableEvents = False
                If MessageBox.Show("¿Seguro que desea eliminar el Grupo?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    DeleteGroup()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub


    Private Sub xCNC340010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If bEnableEvents Then
                bEnableEvents = False
                ' The prompt appears only for a close started by the user; when ValidateGroup
                ' closes the form during a save, the flag is False, so no prompt is shown.
                If MessageBox.Show("El conflicto no sera resuelto" + Environment.NewLine + "¿Seguro que desea salir?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    e.Cancel = False
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC340010_FormClosing: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub LoadData()
        ProjectTextEdit.Text = CType(Registro("PROJECT_NAME"), String)
        NombreTextEdit.Text = CType(Registro("GROUP_NAME"), String)
        DescripcionTextEdit.Text = CType(Registro("GROUP_DESCRIPTION"), String)
    End Sub

    Private Sub ValidateGroup()
        Try

            ' Only a row in the Modified state is checked; in any other state the save does
            ' nothing and the form stays open.
            If Registro.RowState = DataRowState.Modified Then
                ' Matches on both columns exactly, with single quotes doubled for the filter
                ' syntax, so O'Brien becomes 'O''Brien'.
                Dim rows As DataRow() = dtGruposFinal.Select(String.Format("GROUP_NAME = '{0}' AND GROUP_DESCRIPTION = '{1}'", CType(Registro("GROUP_NAME"), String).Replace("'", "''"), CType(Registro("GROUP_DESCRIPTION"), String).Replace("'", "''")))
                If rows IsNot Nothing AndAlso rows.Length > 0 Then
                    MessageBox.Show("Ya existe un grupo con los mismos datos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    NombreTextEdit.Focus()
                Else
                    ConflictResolved = True
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("ValidateGroup: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting neither closes the form nor sets ConflictResolved.
    ''' </summary>
    Private Sub DeleteGroup()
        Try

            ' A row with a non-empty internal id is located in both tables by IdInterno, and the
            ' first match in each table is removed.
            If Registro("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(CType(Registro("IdInterno"), String)) Then
                Dim Row As DataRow() = dtGruposFinal.Select(String.Format("IdInterno = '{0}'", Registro("IdInterno")))
                Dim RowConflic As DataRow() = dtGruposConflictos.Select(String.Format("IdInterno = '{0}'", Registro("IdInterno")))
                ' Whether the group still exists is judged only by the final table.
                If Row.Length > 0 Then
                    dtGruposFinal.Rows.Remove(Row(0))
                    dtGruposConflictos.Rows.Remove(RowConflic(0))
                Else
                    MessageBox.Show("El puesto esta eliminado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            ElseIf dtGruposConflictos.Select(String.Format("ID = '{0}'", Registro("ID"))).Length > 0 Then
                dtGruposConflictos.Rows.Remove(Registro)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteGroup: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
End Namespace
