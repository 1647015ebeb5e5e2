' Lets the user choose which projects one user group may access, by selecting rows in a grid of
' projects. The caller sets Projects and GroupCode before the form loads. Load turns the list into
' a DataTable, binds it, and preselects rows from the group's stored permissions through
' LoadPermissions. The refresh button fetches the project list again from the license service,
' rebinds and reselects the rows the same way, and then serializes the list. Save walks the grid
' rows, replicates or deletes the group's users in each reachable project, stores the selection
' per project key and closes the form.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.CommonServices
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA.GLOBAL

Namespace ABCP.Forms
Public Class xPWC340010
    Inherits WinForms.eBookGeneralRibbonForm

#Region "private members"
    Dim CheckMarkSelection As GridCheckBoxRowSelector
    ''' <summary>
    ''' Loaded in Load from GroupCode. Save reads its Clave to fetch the group's users, so Save
    ''' depends on Load having set it.
    ''' </summary>
    Dim GroupSelected As CLS_GROUP
    Dim PermitGroupBAL As BusinessLayer.CLS_ProjectPermitGroup_BAL
    Dim PermissionsGroup As CoreFoundation.ABCP.BusinessLayer.CLS_ProjectPermitGroup
    ''' <summary>
    ''' Reassigned on each row of the Save loop, and holds the last processed project afterward.
    ''' </summary>
    Dim ProjectSelected As CLS_ProjectInfo
#End Region


#Region "public members"

    ''' <summary>
    ''' Must be assigned before the form loads, because a Nothing list makes ConvertToTable throw
    ''' and Load then shows the error instead of a grid. Its order must match the rows of
    ''' ListProjects, since Save maps grid rows back into this list by data source index.
    ''' </summary>
    Public Property [Projects] As List(Of CLS_ProjectInfo)
    Public Property [ListProjects] As DataTable
    ''' <summary>
    ''' When this is empty or Nothing, permissions are not loaded at all.
    ''' </summary>
    Public Property [GroupCode] As String

#End Region

#Region " private methods"

    Private Sub xPWC340010_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' bStart limits this body to the first Load. bEnableEvents is cleared while it runs, so
        ' handlers that check it do nothing, and the Finally block restores it even on error.
        If bStart Then
            bStart = False
            If bEnableEvents = True Then
                bEnableEvents = False
                Me.Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Me.Name
                ProjectsGridView.ShowFindPanel()

                Try
                    ' The group is fetched before the grid is bound, so Save can use it later.
                    GroupSelected = CoreFoundation.Corp.BusinessLayer.CLS_Group_BAL.GetGroupByCode(GroupCode)
                    PermitGroupBAL = New BusinessLayer.CLS_ProjectPermitGroup_BAL()
                    ListProjects = ConvertToTable(Projects)
                    ProjectsGridControl.DataSource = ListProjects

                    If Not String.IsNullOrEmpty(GroupCode) Then
                        GroupButtonEdit.Text = GroupCode
                        LoadPermissions(GroupCode)
                    End If

                Catch ex As Exception
                    MessageBox.Show(String.Format("xPWC300010_Load: {0}", ex.Message))
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

    Private Sub ActualizarProyectosBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ActualizarProyectosBarButtonItem.ItemClick
        If bEnableEvents = True Then
            bEnableEvents = False

            Try
                Me.Cursor = Cursors.WaitCursor

                If SincronizeAndCreateProjectFile() Then
                    MessageBox.Show("Sincronización realizada correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("ActualizarProyectosBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If

    End Sub

    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        If bEnableEvents = True Then
            bEnableEvents = False

            Try
                Dim SelectionProjects As New Hashtable
                Dim ProjectBAL As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
                Dim ListUsers = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUsersByGroup(GroupSelected.Clave)

                ' RowCount covers only the rows the view currently shows, so rows hidden by the
                ' find panel filter are not visited. GetDataSourceRowIndex turns the visual row
                ' handle into the position in ListProjects. That position equals the position in
                ' Projects because ConvertToTable adds rows in list order.
                For i As Integer = 0 To ProjectsGridView.RowCount - 1
                    ProjectSelected = Projects(ProjectsGridView.GetDataSourceRowIndex(i))
                    Dim IsSelectedRow As Boolean = ProjectsGridView.IsRowSelected(i)
                    ' Hashtable.Add throws on a repeated ProjectKey. That aborts the whole save
                    ' before SavePermissions runs and keeps the form open.
                    SelectionProjects.Add(ProjectSelected.ProjectKey, IsSelectedRow)

                    ' The selection is recorded even when this check fails; only the user changes
                    ' are skipped for a project whose connection can't be verified.
                    If BusinessLayer.CLS_Proyecto_BAL.VerifyConnection(ProjectSelected.PasswordServer, ProjectSelected.PasswordUser, ProjectSelected.PasswordPassword, ProjectSelected.PasswordDatabase) Then
                        ' The shared CONFIG is switched to this project before its users are
                        ' changed. After the loop it is left pointing at the last verified
                        ' project.
                        CONFIG = ProjectBAL.GetConnectionStringsObject(ProjectSelected)

                        If ListUsers IsNot Nothing AndAlso ListUsers.Count > 0 Then
                            ' Selected rows get the group's users replicated in, and unselected
                            ' rows get them deleted, so each verified project follows its row's
                            ' selection.
                            If ProjectsGridView.IsRowSelected(i) Then
                                PermitGroupBAL.ReplicateUsersByGroup(ListUsers, ProjectSelected)
                            Else
                                PermitGroupBAL.DeleteUsersByGroup(ListUsers, GroupCode, ProjectSelected)
                            End If

                        End If
                    End If

                Next

                ' Runs only after the loop finishes. Any earlier exception skips this call, the
                ' message and the Close.
                PermitGroupBAL.SavePermissions(GroupCode, SelectionProjects)
                MessageBox.Show("Permisivos de proyecto guardados correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Catch ex As Exception
                MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If

    End Sub

    Private Sub ProjectsGridView_MouseDown(sender As Object, e As MouseEventArgs) Handles ProjectsGridView.MouseDown
        Try
            Dim View As GridView = TryCast(sender, GridView)
            Dim hi As GridHitInfo = View.CalcHitInfo(e.Location)

            ' Makes a single click on a check-edit cell toggle it, rather than the first click
            ' only focusing the cell.
            If hi.InRowCell AndAlso TypeOf hi.Column.RealColumnEdit Is RepositoryItemCheckEdit Then
                ' Select current cell.
                View.FocusedColumn = hi.Column
                View.FocusedRowHandle = hi.RowHandle
                View.ShowEditor()
                Dim ce As CheckEdit = TryCast(View.ActiveEditor, CheckEdit)

                ' If ShowEditor did not open a CheckEdit, the click is left to the grid's normal
                ' handling.
                If ce Is Nothing Then
                    Return
                End If

                ' Toggle CheckEdit state.
                ce.Toggle()
                View.CloseEditor()
                ' Mark the event as handled so that the grid doesn't attempt to handle it.
                DXMouseEventArgs.GetMouseArgs(e).Handled = True
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns True whenever it completes. Any failure comes out as an exception, which the refresh
    ''' handler catches and reports.
    ''' </summary>
    Private Function [SincronizeAndCreateProjectFile]() As Boolean
        Dim LicenseService As New CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy()

        LicenseService.LicenseServiceActive()
        Projects = LicenseService.GetProjects(CONFIG_CORP.LicenseSerial)

        ListProjects = ConvertToTable(Projects)
        ProjectsGridControl.DataSource = ListProjects

        ' Selections are reapplied against the newly bound rows before the list is serialized.
        If Not String.IsNullOrEmpty(GroupCode) Then
            LoadPermissions(GroupCode)
        End If

        Dim ProjectBAL As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
        ProjectBAL.SerializeProjects(Projects)

        Return True
    End Function

    Private Sub LoadPermissions(ByVal GroupCode As String)
        ' This local object shadows the PermitGroupBAL field and uses the corporate connection
        ' string rather than a project's CONFIG.
        Dim PermitGroupBAL As New CoreFoundation.ABCP.BusinessLayer.CLS_ProjectPermitGroup With {.ConnectionString = CONFIG_CORP.DbMinetraConnectionString}
        Dim GroupPermissions = PermitGroupBAL.GetProjectPermissions(GroupCode)

        If ListProjects IsNot Nothing AndAlso ListProjects.Rows.Count > 0 Then
            ' With no stored permissions the loop is skipped and the current selection is left
            ' unchanged.
            If GroupPermissions IsNot Nothing AndAlso GroupPermissions.Keys.Count > 0 Then
                For i = 0 To ListProjects.Rows.Count - 1
                    ' The key comes from the column bound to CodeGridColumn. The table index i
                    ' doubles as the grid row handle, which lines up while the view shows rows in
                    ' table order.
                    Dim ProjectKey = CStr(ListProjects(i)(CodeGridColumn.FieldName))
                    ' A value converting to True selects the row; anything converting to False
                    ' unselects it.
                    Dim Exists = CBool(GroupPermissions(ProjectKey))

                    If Exists = True Then
                        ProjectsGridView.SelectRow(i)
                    Else
                        ProjectsGridView.UnSelectRow(i)
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a five-column table with one row per project, in list order. An empty list gives an
    ''' empty table that still has the columns defined.
    ''' </summary>
    Private Function ConvertToTable(ByVal Projects As List(Of CLS_ProjectInfo))
        Dim ResultTable As DataTable

        Try
            ResultTable = New DataTable()
            ResultTable.Columns.Add("Id", GetType(Integer))
            ResultTable.Columns.Add("ConfigurationName", GetType(String))
            ResultTable.Columns.Add("ProjectKey", GetType(String))
            ResultTable.Columns.Add("Nivel", GetType(Boolean))
            ResultTable.Columns.Add("Exe_Version", GetType(String))

            If Projects Is Nothing Then
                Throw New Exception("No hay proyectos para cargar")
            End If

            For Each Project In Projects
                With Project
                    Dim NewRow As DataRow = ResultTable.NewRow()

                    NewRow("Id") = .Id
                    NewRow("ConfigurationName") = .ConfigurationName
                    NewRow("ProjectKey") = .ProjectKey
                    ' Nivel always starts False, because selection is applied to the grid rows
                    ' through SelectRow rather than stored in this column.
                    NewRow("Nivel") = False
                    NewRow("Exe_Version") = .Exe_Version
                    ResultTable.Rows.Add(NewRow)
                End With
            Next

            Return ResultTable
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
End Namespace
