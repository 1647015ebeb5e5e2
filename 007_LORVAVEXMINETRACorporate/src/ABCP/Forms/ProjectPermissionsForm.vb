' Lets an operator choose which licensed projects the user with the given initials may use, and
' whether they administer each one. It then copies that account into each project's database and
' stores the permission list. Projects come from the Projects list, or from the license service
' when that list gives no rows, and are copied into the ListProjects table the grid shows, keeping
' table row i paired with Projects(i). A checkbox row selector holds each project's grant and the
' Nivel column holds the admin flag; the selection and editor handlers keep Nivel off on unchecked
' rows. The load, sync, save and admin-button handlers test and clear bEnableEvents before working
' and set it back in Finally, so events raised during a long operation are ignored.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.PROCNASA
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base

Namespace ABCP.Forms
Public Class ProjectPermissionsForm


    ''' <summary>
    ''' Source list of projects. ListProjects is built from it in the same order, so Projects(i),
    ''' table row i and the unsorted grid's row handle i all name the same project.
    ''' SincronizeAndCreateProjectFile replaces the whole list.
    ''' </summary>
    Public Property Projects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)

    Public Property ListProjects As DataTable

    ''' <summary>
    ''' Created in Load once the grid has its final data source; its checked state is the Permit
    ''' value read by the save loop and by the Nivel handlers.
    ''' </summary>
    Private CheckMarkSelection As MINETRA.WinForms.Common.GridCheckBoxRowSelector

    ''' <summary>
    ''' Initials of the user being edited, set before the form loads; when empty, Load shows the
    ''' projects without looking up a user or permissions.
    ''' </summary>
    Public Property Iniciales As String

    ''' <summary>
    ''' Looked up from Iniciales in Load and stays Nothing if no user matches, which makes Save stop
    ''' with a warning. The save loop overwrites its Puesto, group and Nivel fields.
    ''' </summary>
    Private UserSelected As PROCNASA.Classes.CLS_USUARIO

    ''' <summary>
    ''' Used only for saving; LoadPermissions builds its own instance with the corporate connection
    ''' string.
    ''' </summary>
    Private PermissionBal As CLS_ProjectPermit_BAL

    Private Sub ProjectPermissionsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' bStart makes this setup run only on the first Load.
        If bStart = True Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False

                Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name
                ProjectsGridView.ShowFindPanel()
                Try
                    PermissionBal = New CLS_ProjectPermit_BAL()
                    ' ConvertToTable throws when Projects is Nothing; the outer Catch then reports
                    ' it and the rest of the setup, including creating the row selector, is
                    ' skipped.
                    ListProjects = ConvertToTable(Projects)

                    ProjectsGridControl.DataSource = ListProjects

                    ' An empty list falls back to fetching projects from the license service; a
                    ' failure there is reported but the form stays open with no rows.
                    If (ProjectsGridView.RowCount = 0) Then
                        Try
                            SincronizeAndCreateProjectFile()
                        Catch ex As Exception
                            MessageBox.Show(String.Format("Ocurrió un problema por lo cual usted no podrá utilizar esta opción. Intente más tarde. {0}{0}{0}La respuesta del servidor fue: {1}", vbNewLine, ex.Message))
                        End Try
                    End If
                    CheckMarkSelection = New GridCheckBoxRowSelector(ProjectsGridView)


                    ' Exit Sub inside the Try still runs Finally, so events are re-enabled and the
                    ' cursor restored.
                    If String.IsNullOrEmpty(Iniciales) Then Exit Sub
                    InicialesButtonEdit.Text = Iniciales

                    UserSelected = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(Iniciales)
                    ' A superuser gets every project checked and marked admin; stored permissions
                    ' are not read for them.
                    If UserSelected IsNot Nothing AndAlso UserSelected.IsSuperUser Then
                        MarkAllProjects()
                    ElseIf UserSelected IsNot Nothing Then
                        LoadPermissions(Iniciales)
                    End If
                    ProjectsGridControl.Focus()
                Catch ex As Exception
                    MessageBox.Show(String.Format("ProjectPermissionsForm_Load: {0}", ex.Message))
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True
                    Cursor = Cursors.Default
                End Try
            End If

        End If
    End Sub

    Private Sub ActualizarProyectosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ActualizarProyectosBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Cursor = Cursors.WaitCursor
                ' The resync rebuilds the table and drops the current checks and Nivel values, so
                ' the user's permissions are applied again afterwards. The function only returns
                ' True; failures arrive as exceptions.
                If SincronizeAndCreateProjectFile() Then
                    If UserSelected IsNot Nothing AndAlso UserSelected.IsSuperUser Then
                        MarkAllProjects()
                    ElseIf UserSelected IsNot Nothing Then
                        LoadPermissions(Iniciales)
                    End If
                    MessageBox.Show("Sincronización realizada correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("ActualizarProyectosBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If

    End Sub

    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Cursor = Cursors.WaitCursor

                ' Moving focus off the grid and clearing the find panel and column filters lets
                ' RowCount cover every project, so the loop visits each row handle and pairs it
                ' with Projects(row) by position.
                RibbonControl.Focus()
                Dim permissions As New List(Of CoreFoundation.CORP.EntityObjects.CLS_ProjectPermission_Info)()
                ProjectsGridView.ApplyFindFilter("")
                ProjectsGridView.ClearColumnsFilter()
                ProjectsGridControl.Focus()
                ' This check runs after the filters are cleared; Exit Sub here still runs Finally.
                If UserSelected Is Nothing Then
                    MessageBox.Show("No se encontró un usuario para las iniciales.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' Puesto and Group are read once from the main lookups. Inside the loop they are
                ' replaced by a project's own copy or given a new ID, and those values carry into
                ' the next row's lookups.
                Dim Puesto = PROCNASA.Classes.CLS_PUESTO.GetPuestoByClave_(UserSelected.ClavePuesto)
                Dim Group = PROCNASA.Classes.CLS_GROUP.GetGroupByCode_(UserSelected.GroupCode)

                ' save the project permissions
                Dim bProject As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project()
                ' Declared outside the loop so its value reaches the Finally block; a row that
                ' throws before assigning it reuses the previous row's level, or 0 before the
                ' first row.
                Dim nivel As Integer
                ' Superusers skip the loop entirely: nothing is replicated and no permission list
                ' is saved, yet the success message below still shows and the form closes.
                If (UserSelected.IsSuperUser) = False Then
                    For row As Integer = 0 To ProjectsGridView.RowCount - 1
                        Dim Replicated = False
                        Try
                            Dim Admin = False

                            If (UserSelected.IsSuperUser) = True Then
                                nivel = 0
                            Else
                                ' The Nivel checkbox maps to a stored level: checked gives 1
                                ' (admin), unchecked gives 99.
                                Admin = ProjectsGridView.GetRowCellValue(row, NivelGridColumn)
                                If Admin Then
                                    nivel = 1
                                Else
                                    nivel = 99
                                End If
                            End If

                            ' replicate users
                            CONFIG = bProject.GetConnectionStringsObject(Projects(row))
                            ' CONFIG is set from this project's connection settings before the
                            ' check. When the check fails nothing is replicated and Replicated
                            ' stays False, but the row is still saved with its Permit and level.
                            Dim hasDbPermission = CLS_Proyecto_BAL.VerifyConnection(CONFIG.ServerPassword, CONFIG.UsernamePassword, CONFIG.PasswordPassword, CONFIG.DbPass)
                            If hasDbPermission Then
                                Dim USUARIO = PROCNASA.Classes.CLS_USUARIO.GetUsuaurioByInicialesDbPass(UserSelected.Iniciales)
                                Dim PUESTO_ = PROCNASA.Classes.CLS_PUESTO.GetPuestoByClaveDbPass(Puesto.Clave)
                                Dim GROUP_ = PROCNASA.Classes.CLS_GROUP.GetGroupByCodeDbPass(Group.Clave)

                                If (UserSelected.IsSuperUser) = False Then
                                    ' Checked project: the position and group are inserted when
                                    ' the lookup returns Nothing, with the returned value kept as
                                    ' ID, and otherwise the existing ones are used. The user is
                                    ' pointed at them and the account is then inserted or updated.
                                    If CheckMarkSelection.IsRowSelected(row) Then
                                        If PUESTO_ Is Nothing Then
                                            Puesto.ID = Puesto.Insert()
                                        Else
                                            Puesto = PUESTO_
                                        End If

                                        If GROUP_ Is Nothing Then
                                            Group.ID = Group.Insert()
                                        Else
                                            Group = GROUP_
                                        End If
                                        UserSelected.Puesto = Puesto.ID
                                        UserSelected.GroupCode = Group.Clave
                                        UserSelected.GroupId = Group.ID
                                        ' Same mapping as nivel: 1 for admin, 99 otherwise.
                                        UserSelected.Nivel = If(Admin, 1, 99)

                                        If USUARIO Is Nothing Then
                                            UserSelected.InsertUser()
                                        Else
                                            UserSelected.UpdateUser()
                                        End If
                                    Else
                                        If USUARIO IsNot Nothing Then
                                            ' An unchecked project removes the account from that
                                            ' project's database only when none of the user's
                                            ' groups still grants it access.
                                            Dim hasPermission = CLS_ProjectPermit_BAL.UserHasPermition(USUARIO.Iniciales, Projects(row).ProjectKey)
                                            If Not hasPermission Then
                                                USUARIO.DeleteUser()
                                            End If
                                        End If
                                    End If
                                    ' Reached only when the connection check passed; checked and
                                    ' unchecked rows both count as replicated.
                                    Replicated = True
                                End If
                            End If
                        Catch ex As Exception
                            ' A failure on one project is only written to the console; the loop
                            ' goes on and this row is recorded with Replicated False.
                            Console.WriteLine(String.Format("Replicación de usuarios: {0}", ex.Message))
                            Replicated = False
                        Finally
                            ' Finally adds an entry for every row, whether replication succeeded,
                            ' failed or was skipped, so the saved list has one entry per project.
                            Dim permitInfo = New CoreFoundation.CORP.EntityObjects.CLS_ProjectPermission_Info() _
                                                            With {
                                                                        .ProjectKey = Projects(row).ProjectKey,
                                                                        .Permit = CheckMarkSelection.IsRowSelected(row),
                                                                        .Nivel = nivel,
                                                                        .Replicated = Replicated
                                                                            }
                            permissions.Add(permitInfo)
                        End Try
                    Next

                    ' Permissions are saved only after the loop, once every project has been
                    ' processed.
                    PermissionBal.SaveProjectPermissions(Iniciales, permissions)
                End If
                ' On an exception the Catch shows the message instead and the form stays open.
                MessageBox.Show("Permisivos de proyecto guardados correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Close()
            Catch ex As Exception
                MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Keeps the rule that Nivel can be True only on a checked row. Grid row handles are mapped to
    ''' table rows here.
    ''' </summary>
    Private Sub ProjectsGridView_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles ProjectsGridView.SelectionChanged
        Try
            Dim selectedRows = ProjectsGridView.GetSelectedRows()

            ' Example: with rows 0 and 2 checked, row 1's Nivel is set False and rows 0 and 2 keep
            ' their values.
            If selectedRows.Length > 0 Then
                ' clear the administrator field of the rows that are not selected
                For rowIndex = 0 To ProjectsGridView.RowCount - 1
                    If CheckMarkSelection.IsRowSelected(rowIndex) = False Then ListProjects.Rows(ProjectsGridView.GetDataSourceRowIndex(rowIndex))(NivelGridColumn.FieldName) = False
                Next
            ElseIf selectedRows IsNot Nothing AndAlso selectedRows.Length = 0 Then
                ' if there is no project selected uncheck all
                For rowIndex = 0 To ListProjects.Rows.Count - 1
                    ListProjects.Rows(rowIndex)(NivelGridColumn.FieldName) = False
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("ProjectsGridView_SelectionChanged: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Nivel is editable only when its row is checked. The column option is shared by all rows, so
    ''' it is reset before every editor opens.
    ''' </summary>
    Private Sub ProjectsGridView_ShowingEditor(sender As Object, e As EventArgs) Handles ProjectsGridView.ShowingEditor
        Try
            Dim focusedRow As Integer = ProjectsGridView.FocusedRowHandle
            ' Group rows have no selector state, so the column option is left as it was for them.
            If Not ProjectsGridView.IsGroupRow(focusedRow) Then
                ' Set ReadOnly behavior for Nivel column, depending on whether the row is selected.
                NivelGridColumn.OptionsColumn.ReadOnly = Not CheckMarkSelection.IsRowSelected(focusedRow)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ProjectsGridView_ShowingEditor: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub AssignAdminBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles AssignAdminBarButtonItem.ItemClick
        Try

            If bEnableEvents Then
                bEnableEvents = False
                ' After Yes, every table row's Nivel takes its row's checked state, so checked
                ' rows become admin and unchecked rows lose it. The table index is used directly
                ' as the grid row handle.
                Dim response = MessageBox.Show("Se le asignarán permisivos de administración a los proyectos seleccionados. ¿Desea continuar?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If response = Windows.Forms.DialogResult.Yes Then
                    RibbonControl.Focus()
                    For rowIndex = 0 To ListProjects.Rows.Count - 1
                        ListProjects.Rows(rowIndex)(NivelGridColumn.FieldName) = CheckMarkSelection.IsRowSelected(rowIndex)
                    Next
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("AssignAdminBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub ProjectsGridView_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles ProjectsGridView.MouseDown
        Try
            Dim View As GridView = TryCast(sender, GridView)
            Dim hitInfo As GridHitInfo = View.CalcHitInfo(e.Location)
            ' One click on any checkbox cell toggles it at once: focus the cell, open its editor,
            ' toggle it and close the editor so the value is posted. The click is then marked
            ' handled so the grid does not process it again.
            If hitInfo.InRowCell AndAlso TypeOf hitInfo.Column.RealColumnEdit Is RepositoryItemCheckEdit Then
                View.FocusedColumn = hitInfo.Column
                View.FocusedRowHandle = hitInfo.RowHandle
                View.ShowEditor()
                Dim checkEdit As CheckEdit = TryCast(TryCast(View, ColumnView).ActiveEditor, CheckEdit)
                If checkEdit Is Nothing Then Return
                checkEdit.Toggle()
                View.CloseEditor()
                DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Handled = True
            End If
        Catch
        End Try
    End Sub

    Private Sub RemoveAdminBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles RemoveAdminBarButtonItem.ItemClick
        Try

            If bEnableEvents Then
                bEnableEvents = False

                Dim response = MessageBox.Show("Se le quitaran permisivos de administración a los proyectos seleccionados. ¿Desea continuar?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If response = Windows.Forms.DialogResult.Yes Then
                    RibbonControl.Focus()
                    ' Each row handle from GetSelectedRows is used as a table index and gets the
                    ' opposite of its checked state, so a returned row that is checked ends with
                    ' Nivel False.
                    For Each rowIndex In ProjectsGridView.GetSelectedRows()
                        ListProjects.Rows(rowIndex)(NivelGridColumn.FieldName) = Not CheckMarkSelection.IsRowSelected(rowIndex)
                    Next
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("RemoveAdminBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

#Region "Private Methods"

    Private Function SincronizeAndCreateProjectFile() As Boolean
        Dim licenceProxy = New MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy()
        licenceProxy.LicenseServiceActive()
        ' The fetched projects, keyed by the license serial in CONFIG_CORP, replace the current
        ' list.
        Projects = licenceProxy.GetProjects(CONFIG_CORP.LicenseSerial)
        ' Rebinding to a new table drops any checks, Nivel and Replicated values the grid showed;
        ' callers apply the permissions again afterwards.
        ListProjects = ConvertToTable(Projects)

        ProjectsGridControl.DataSource = ListProjects
        Dim bProject = New MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_Project()
        ' The new list is also passed to SerializeProjects. There is no False path, so errors
        ' reach the caller as exceptions.
        bProject.SerializeProjects(Projects)
        Return True
    End Function

    ''' <summary>
    ''' Loads the permissions into the grid.
    ''' </summary>
    Private Sub LoadPermissions(Iniciales As String)
        ' Starts from no checks, so projects without a stored permission stay unchecked.
        CheckMarkSelection.ClearSelection()
        Dim pBusiness As New CLS_ProjectPermit_BAL() With {.ConnectionString = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString}
        Dim permissions As List(Of CoreFoundation.CORP.EntityObjects.CLS_ProjectPermission_Info) = pBusiness.GetProjectPermissions(Iniciales)
        If ListProjects IsNot Nothing AndAlso ListProjects.Rows.Count > 0 Then
            ' Permissions are matched to rows by ProjectKey. Stored permissions for projects that
            ' are no longer in the list are skipped.
            For index As Integer = 0 To permissions.Count - 1
                Dim key = permissions(index).ProjectKey
                ' Example: a stored permission with Nivel 99 for the project at Projects index 3
                ' sets row handle GetRowHandle(3) to its Permit and sets table row 3's Nivel to
                ' False; Nivel 1 would set True.
                Dim rowIndex = Projects.FindIndex(Function(p) p.ProjectKey = key)
                If rowIndex < 0 Then Continue For
                CheckMarkSelection.SelectRow(ProjectsGridView.GetRowHandle(rowIndex), permissions(index).Permit)
                ListProjects.Rows(rowIndex).Item("Nivel") = If(permissions(index).Nivel = 1, True, False)
                ListProjects.Rows(rowIndex).Item("Replicated") = permissions(index).Replicated
            Next
        End If
    End Sub

    Private Sub MarkAllProjects()
        ' The table row index doubles as the grid row handle here, which matches while the grid is
        ' unsorted and unfiltered.
        If UserSelected.IsSuperUser Then
            For rowIndex = 0 To ListProjects.Rows.Count - 1
                If UserSelected.IsSuperUser Then
                    ListProjects.Rows(rowIndex)("Nivel") = True
                    CheckMarkSelection.SelectRow(rowIndex, True)
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid's table with one row per project in list order; Nivel starts False and
    ''' Replicated stays empty until LoadPermissions fills it. No return type is declared, so the
    ''' table is returned as Object and converted where it is assigned.
    ''' </summary>
    Private Function ConvertToTable(Projects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo))
        Try
            Dim dt As New DataTable()
            dt.Columns.Add("Id", GetType(Integer))
            dt.Columns.Add("ConfigurationName", GetType(String))
            dt.Columns.Add("ProjectKey", GetType(String))
            dt.Columns.Add("Nivel", GetType(Boolean))
            dt.Columns.Add("Exe_Version", GetType(String))
            dt.Columns.Add("Replicated", GetType(Boolean))

            ' A Nothing list is an error rather than an empty table; the columns built above are
            ' discarded.
            If Projects Is Nothing Then Throw New Exception("No hay proyectos para cargar")
            For Each project In Projects
                Dim dr As DataRow = dt.NewRow()
                dr("Id") = project.Id
                dr("ConfigurationName") = project.ConfigurationName
                dr("ProjectKey") = project.ProjectKey
                dr("Nivel") = False
                dr("Exe_Version") = project.Exe_Version
                dt.Rows.Add(dr)
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
End Namespace
