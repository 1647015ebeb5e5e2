' Keeps a tree of levels. The flat level list comes from the business layer, and the tree list
' nests it by its key and parent fields. Dialogs create, edit, delete or assign projects to the
' focused level, and the tree is reloaded after each action. LevelBal is created in Load and used
' by LoadLevels and Delete, so Load must run before any other handler. The two assignment handlers
' block re-entry with bEnableEvents, and each handler catches its own errors and shows them
' prefixed with its name.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraBars
Namespace Forms
Public Class xCCP270010
    ''' <summary>
    ''' Business-layer object that reads and deletes levels. It stays Nothing until the form's Load
    ''' handler runs.
    ''' </summary>
    Dim LevelBal As CLS_Level_BAL
    Private Sub xCCP270010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            LevelBal = New CLS_Level_BAL()
            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP270010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub NewLevelBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles NewLevelBarButtonItem.ItemClick
        Try
            ' The focused record becomes the parent of the new level. If there is no record, a
            ' blank level is passed instead, so the new level has no parent.
            Dim Level As CLS_Level_Info = LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode)
            If Level Is Nothing Then
                Level = New CLS_Level_Info
            Else
                ' Overwrites the parent's LevelSum with the node's zero-based depth plus one. For
                ' example, a focused root node at depth 0 gets LevelSum 1.
                Level.LevelSum = LevelsTreeList.FocusedNode.Level + 1
            End If
            If Level IsNot Nothing Then
                Using xCCP280010 As New xCCP280010
                    xCCP280010.LevelParent = Level
                    xCCP280010.ShowDialog()
                End Using
            End If
            ' Reloads whether the dialog saved or was cancelled, so the tree always reflects the
            ' stored data.
            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("NewLevelBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub EditLevelBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EditLevelBarButtonItem.ItemClick
        Try
            ' Editing runs only when the tree has rows bound, so there is a node to read.
            If LevelsTreeList.DataSource IsNot Nothing AndAlso LevelsTreeList.DataSource.count > 0 Then
                Dim Level As CLS_Level_Info = LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode)
                Dim LevelParent As CLS_Level_Info = LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode.ParentNode)
                ' A root node has no parent record, so a blank level is passed as its parent.
                ' UpdateLevel tells the dialog to update the record rather than create one.
                Using xCCP280010 As New xCCP280010 With {.LevelInfo = Level, .LevelParent = If(LevelParent, New CLS_Level_Info), .UpdateLevel = True}
                    xCCP280010.ShowDialog()
                End Using
                LoadLevels()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("EditLevelBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub DeleteLevelBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles DeleteLevelBarButtonItem.ItemClick
        Try
            Dim Level As CLS_Level_Info = LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode)
            ' Stops silently when no level is focused.
            If Level Is Nothing OrElse LevelsTreeList.FocusedNode Is Nothing Then
                Exit Sub
            End If
            ' A level whose LevelSum is 1 is refused for deletion.
            If Level IsNot Nothing AndAlso Level.LevelSum = 1 Then
                MessageBox.Show("No se puede eliminar este nivel", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Only levels with no child nodes can be deleted, so no level is left without its
            ' parent.
            If LevelsTreeList.FocusedNode.Nodes.Count > 0 Then
                MessageBox.Show("No se pueden eliminar niveles si este tiene niveles dentro.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim Dialog As DialogResult = MessageBox.Show(String.Format("¿Seguro que desea eliminar el nivel {0} ?", Level.ProjectName), "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Dialog = DialogResult.Yes Then
                LevelBal.Delete(Level)
                MessageBox.Show("Nivel eliminado correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Reloads even when the user answers No.
            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteLevelBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub LevelsTreeList_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LevelsTreeList.MouseDoubleClick
        ' Double-clicking a node goes through the edit handler, with the same empty-tree check.
        EditLevelBarButtonItem.PerformClick()
    End Sub

    Private Sub AssignProjectBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles AssignProjectBarButtonItem.ItemClick
        Try
            ' The flag makes a second click while the dialog is open do nothing. Finally sets it
            ' back even after an error. Here the reload still runs when the guard blocks the call.
            If bEnableEvents Then
                bEnableEvents = False
                Dim Level As CLS_Level_Info = LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode)
                If Level IsNot Nothing Then
                    Using xCCP290010 As New xCCP290010
                        xCCP290010.Level = Level
                        xCCP290010.ShowDialog()
                    End Using
                End If
            End If
            LoadLevels()
        Catch ex As Exception
            MessageBox.Show(String.Format("AssignProjectBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub EditAssignmentBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EditAssignmentBarButtonItem.ItemClick
        Try
            ' Same guard as the assignment handler. Here, though, the reload runs only inside the
            ' guard, so a blocked click does not reload.
            If bEnableEvents Then
                bEnableEvents = False
                Dim Level As CLS_Level_Info = LevelsTreeList.GetDataRecordByNode(LevelsTreeList.FocusedNode)
                If Level IsNot Nothing Then
                    Using xCCP290010 As New xCCP290010
                        xCCP290010.Level = Level
                        xCCP290010.ShowDialog()
                    End Using
                End If
                LoadLevels()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("EditAssignmentBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Public Sub LoadLevels()
        ' The data source is a flat list. KeyFieldName and ParentFieldName tell the tree which
        ' columns link each row to its parent, so rows nest by those values. ExpandAll then shows
        ' every level open.
        LevelsTreeList.DataSource = LevelBal.GetListLevels()
        LevelsTreeList.KeyFieldName = LevelTreeListColumn.FieldName
        LevelsTreeList.ParentFieldName = LevelParentTreeListColumn.FieldName
        LevelsTreeList.ExpandAll()
    End Sub
End Class
End Namespace
