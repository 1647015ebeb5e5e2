' Shows the levels as a tree and lets the user add, edit and delete them and assign projects to
' them. The Load handler creates LevelBal and then fills the tree through LoadLevels. Each action
' handler reads the record behind the focused node, opens a modal dialog or calls LevelBal, and
' then reloads the tree so that it shows the saved state. LoadLevels needs LevelBal to exist
' first. The two assignment handlers use bEnableEvents to skip a click that arrives while one of
' them is already running.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports DevExpress.XtraBars

Namespace Forms
Public Class xCCP270010
    ''' <summary>
    ''' Created only in the Load handler; LoadLevels and the delete handler dereference it, so
    ''' calling them earlier raises a NullReferenceException.
    ''' </summary>
    Private LevelBal As CLS_Level_BAL

    Private Sub xCCP270010_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Puts the form's Name into the bar's caption.
            FormNameBarStaticItem.Caption = MyBase.Name

            LevelBal = New CLS_Level_BAL()
            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP270010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub NewLevelBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles NewLevelBarButtonItem.ItemClick
        Try
            ' If no record comes back, an empty CLS_Level_Info is passed as the parent; otherwise
            ' LevelSum is set from the node's depth, so a node at tree level 0 gets "1" and one at
            ' level 2 gets "3".
            Dim level = DirectCast(LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode), CLS_Level_Info)
            If (level Is Nothing) Then
                level = New CLS_Level_Info()
            Else
                level.LevelSum = CStr(LevelsTreeList.FocusedNode.Level + 1)
            End If

            If (level IsNot Nothing) Then
                Using frm As New xCCP280010()
                    frm.LevelParent = level

                    frm.ShowDialog()
                End Using
            End If

            ' Reloads whatever the dialog did, including when it was cancelled.
            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("NewLevelBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub EditLevelBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditLevelBarButtonItem.ItemClick
        Try
            ' Edit is attempted only when the tree has a data source with at least one record.
            If (LevelsTreeList.DataSource IsNot Nothing AndAlso LevelsTreeList.DataSource.count > 0) Then
                Dim level = DirectCast(LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode), CLS_Level_Info)
                ' A top-level node has no parent node, so its parent record can be Nothing; an
                ' empty CLS_Level_Info is then substituted below.
                Dim levelParent = DirectCast(LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode.ParentNode), CLS_Level_Info)

                Using frm As New xCCP280010() With {.LevelInfo = level}
                    frm.LevelParent = If(levelParent, New CLS_Level_Info())
                    ' Sets UpdateLevel on the dialog, which the new-level handler leaves at its
                    ' default.
                    frm.UpdateLevel = True

                    frm.ShowDialog()
                End Using

                LoadLevels()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("EditLevelBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub DeleteLevelBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteLevelBarButtonItem.ItemClick
        Try
            Dim level = DirectCast(LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode), CLS_Level_Info)
            If level Is Nothing OrElse LevelsTreeList.FocusedNode Is Nothing Then Return
            ' LevelSum is converted with CDbl, so a value of "1" blocks deletion, and a
            ' non-numeric value throws into the Catch below.
            If (level IsNot Nothing AndAlso CDbl(level.LevelSum) = 1) Then
                MessageBox.Show("No se puede eliminar este nivel", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' Only leaf nodes can be deleted.
            If (LevelsTreeList.FocusedNode.Nodes.Count > 0) Then
                MessageBox.Show("No se pueden eliminar niveles si este tiene niveles dentro.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' LevelBal.Delete runs only on Yes; the tree is reloaded either way.
            If (MessageBox.Show(String.Format("¿Seguro que desea eliminar el nivel {0} ?", level.LevelAlias), "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                LevelBal.Delete(level)
                MessageBox.Show("Nivel eliminado correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteLevelBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LevelsTreeList_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LevelsTreeList.MouseDoubleClick
        ' Routes the double-click through the edit handler, so the same checks and reload apply.
        EditLevelBarButtonItem.PerformClick()
    End Sub

    Private Sub AssignProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AssignProjectBarButtonItem.ItemClick
        Try
            ' Cleared during the dialog so that a second click is ignored until Finally restores
            ' it.
            If (bEnableEvents) Then
                bEnableEvents = False

                Dim level = DirectCast(LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode), CLS_Level_Info)
                If (level IsNot Nothing) Then
                    Using frm As New xCCP290010()
                        frm.Level = level

                        frm.ShowDialog()
                    End Using
                End If
            End If

            ' Runs even when the guard skipped the dialog.
            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("AssignProjectBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub EditAssignmentBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditAssignmentBarButtonItem.ItemClick
        Try
            If (bEnableEvents) Then
                bEnableEvents = False

                Dim level = DirectCast(LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode), CLS_Level_Info)
                If (level IsNot Nothing) Then
                    Using frm As New xCCP290010()
                        frm.Level = level

                        frm.ShowDialog()
                    End Using
                End If

                ' Unlike the assign handler, this reload runs only when the guard let the dialog
                ' open.
                LoadLevels()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("EditAssignmentBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Public Sub LoadLevels()
        ' The tree builds its hierarchy by matching each record's parent field against the key
        ' field, taking both names from the two columns; ExpandAll then opens every branch.
        LevelsTreeList.DataSource = LevelBal.GetListLevels()
        LevelsTreeList.KeyFieldName = LevelTreeListColumn.FieldName
        LevelsTreeList.ParentFieldName = LevelParentTreeListColumn.FieldName
        LevelsTreeList.ExpandAll()
    End Sub
End Class
End Namespace
