' A form where the user marks which projects a user group may use, and then saves those marks. The
' caller sets Projects and GroupCode before the form loads. Load turns Projects into the
' ListProjects table that feeds the grid, and then applies the group's stored marks to the table's
' "Select" column. The refresh button replaces Projects with the list from the license service and
' rebuilds the table the same way. Save reads every row's mark and adds or removes the group's
' users in each reachable project. It then stores all the marks together. The bEnableEvents flag
' keeps one handler from starting while another is still running.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CORP
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Forms
Public Class xPWC340010
    Inherits MINETRA.WinForms.eBookGeneralRibbonForm
    Dim CheckMarkSelection As WinForms.Common.GridCheckBoxRowSelector
    ''' <summary>
    ''' Set from GroupCode during load; Save reads its Clave to get the group's users.
    ''' </summary>
    Private GroupSelected As PROCNASA.Classes.CLS_GROUP
    Private PermitGroupBAL As MINETRA.Corporate.BusinessLayer.CLS_ProjectPermitGroup_BAL
    Private PermissionsGroup As CoreFoundation.ABCP.BusinessLayer.CLS_ProjectPermitGroup
    ''' <summary>
    ''' Reused in the Save loop to hold the project that matches the current grid row.
    ''' </summary>
    Private ProjectSelected As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo
    ''' <summary>
    ''' Must be set before the form loads, because ConvertToTable throws when it is Nothing; the
    ''' refresh button replaces it.
    ''' </summary>
    Property Projects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)
    ''' <summary>
    ''' Bound to the grid, so its "Select" column is the only place the user's marks live between
    ''' loading and saving.
    ''' </summary>
    Property ListProjects As DataTable
    ''' <summary>
    ''' When empty, load shows no group and applies no stored marks.
    ''' </summary>
    Property GroupCode As String

#Region "Events"
    ''' <summary>
    ''' The bStart flag makes the setup run only once, and clearing bEnableEvents stops other
    ''' handlers from running during setup.
    ''' </summary>
    Private Sub xPWC340010_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False

                Cursor = Cursors.WaitCursor

                FormNameBarStaticItem.Caption = MyBase.Name

                ProjectsGridView.ShowFindPanel()

                Try
                    ' This runs before the table is built, so a failure here leaves the grid
                    ' empty.
                    GroupSelected = CoreFoundation.Corp.BusinessLayer.CLS_Group_BAL.GetGroupByCode(GroupCode)

                    PermitGroupBAL = New CLS_ProjectPermitGroup_BAL()

                    ' A Projects list that is Nothing makes this throw; the error ends up in the
                    ' message box below.
                    ListProjects = ConvertToTable(Projects)

                    ProjectsGridControl.DataSource = ListProjects

                    ' Stored marks are written into the table that is already bound, so the grid
                    ' shows them at once.
                    If Not String.IsNullOrEmpty(GroupCode) Then
                        GroupButtonEdit.Text = GroupCode
                        LoadPermissions(GroupCode)
                    End If

                Catch ex As Exception
                    MessageBox.Show(String.Format("xPWC300010_Load: {0}", ex.Message))
                Finally
                    SetProgramMessage("")

                    bEnableEvents = True
                    Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

    Private Sub ActualizarProyectosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ActualizarProyectosBarButtonItem.ItemClick
        If (bEnableEvents) Then
            bEnableEvents = False
            Try

                Cursor = Cursors.WaitCursor
                If SincronizeAndCreateProjectFile() Then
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

    ''' <summary>
    ''' Builds one permission entry for each row whose ProjectKey matches a project in Projects,
    ''' replicates or removes users in each reachable project, and then stores the entries.
    ''' </summary>
    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Dim lstPermissions = New List(Of CoreFoundation.CORP.EntityObjects.CLS_ProjectGroupPermission_Info)
                Dim Project_BAL = New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project()
                ' Fetched once before the loop and reused for every project.
                Dim UsersGroup = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUsersByGroup(GroupSelected.Clave)

                If ListProjects Is Nothing OrElse ListProjects.Rows.Count <= 0 Then
                    Throw New Exception("No hay proyectos para asignar permisivos.")
                End If

                For Each row As DataRow In ListProjects.Rows
                    Dim ProjectCode = row(CodeGridColumn.FieldName).ToString

                    ' Find returns the first project with this key; if none matches, the row is
                    ' skipped and no permission entry is saved for it.
                    ProjectSelected = Projects.Find(Function(x) x.ProjectKey = ProjectCode)

                    If ProjectSelected IsNot Nothing Then
                        ' ConvertToTable fills every row's "Select" with False, so this cast never
                        ' meets DBNull for those rows.
                        Dim permit = CType(row("Select"), Boolean)
                        lstPermissions.Add(New CoreFoundation.CORP.EntityObjects.CLS_ProjectGroupPermission_Info() With
                       {.Permit = permit, .ProjectCode = ProjectCode, .GroupCode = GroupCode})

                        ' A project that cannot be reached still gets its permission entry saved
                        ' below, but no users are replicated or deleted in it.
                        If CLS_Proyecto_BAL.VerifyConnection(ProjectSelected.PasswordServer, ProjectSelected.PasswordUser, ProjectSelected.PasswordPassword, ProjectSelected.PasswordDatabase) Then

                            'Set Config
                            PROCNASA.[GLOBAL].CONFIG = Project_BAL.GetConnectionStringsObject(ProjectSelected)

                            ' A marked row copies the users into the project and an unmarked row
                            ' deletes them; with no users, a marked row replicates only the group
                            ' and an unmarked row does nothing.
                            If UsersGroup IsNot Nothing AndAlso UsersGroup.Count > 0 Then
                                If CType(row("Select"), Boolean) Then
                                    PermitGroupBAL.ReplicateUsersByGroup(UsersGroup, ProjectSelected)
                                Else
                                    PermitGroupBAL.DeleteUsersByGroup(UsersGroup, GroupCode, ProjectSelected)
                                End If
                            Else
                                'Se replica solo el grupo si los usuarios son nulos o vacíos
                                If CType(row("Select"), Boolean) Then
                                    CLS_ProjectPermit_BAL.ReplicateGroup(GroupCode.Trim(), PROCNASA.[GLOBAL].CONFIG.PassConnectionString)
                                End If
                            End If
                        End If
                    End If
                Next

                ' Runs only after the whole loop. If the third of three rows throws, the first two
                ' projects are already changed but no marks are stored.
                PermitGroupBAL.SavePermissions(GroupCode, lstPermissions)

                MessageBox.Show("Permisivos de proyecto guardados correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' The form closes only on success; after an error it stays open with the marks
                ' kept.
                Me.Close()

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
    ''' One click on a check cell toggles it at once, instead of the first click only opening the
    ''' editor; any error is caught and ignored, so a failed hit test changes nothing.
    ''' </summary>
    Private Sub ProjectsGridView_MouseDown(sender As Object, e As MouseEventArgs) Handles ProjectsGridView.MouseDown
        'No ejecutar cuando falle el clic mouse down
        Try
            Dim View As GridView = TryCast(sender, GridView)

            Dim hitinfo As GridHitInfo = View.CalcHitInfo(e.Location)

            If hitinfo.InRowCell AndAlso TypeOf hitinfo.Column.RealColumnEdit Is DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit Then
                View.FocusedColumn = hitinfo.Column
                View.FocusedRowHandle = hitinfo.RowHandle

                View.ShowEditor()
                Dim editor As DevExpress.XtraEditors.CheckEdit = TryCast(View.ActiveEditor, DevExpress.XtraEditors.CheckEdit)
                If editor Is Nothing Then Return
                editor.Toggle()
                ' Closing the editor writes the toggled value into the row's "Select" column.
                View.CloseEditor()
                ' Marking the event as handled stops the grid from processing the same click
                ' again.
                DXMouseEventArgs.GetMouseArgs(e).Handled = True
            End If
        Catch

        End Try
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' This replaces both Projects and the grid table, then loads the stored marks again. It
    ''' always returns True; any failure propagates to the click handler.
    ''' </summary>
    Private Function SincronizeAndCreateProjectFile() As Boolean
        ' The license service is activated before the projects are queried.
        Dim serviceProxy = New CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy()
        serviceProxy.LicenseServiceActive()

        'Consulta de los proyectos registrados en el servidor de licenciamiento
        Projects = serviceProxy.GetProjects(PROCNASA.[GLOBAL].CONFIG_CORP.LicenseSerial)

        ' Rebuilding the table throws away unsaved marks; LoadPermissions brings back only the
        ' stored ones, so a box ticked just before a refresh is lost.
        ListProjects = ConvertToTable(Projects)
        ProjectsGridControl.DataSource = ListProjects
        If Not String.IsNullOrEmpty(GroupCode) Then LoadPermissions(GroupCode)

        Dim ProjectObj = New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project()
        ' The grid already shows the new list, so if writing the file fails, only the success
        ' message is skipped.
        ProjectObj.SerializeProjects(Projects)

        Return True
    End Function

    ''' <summary>
    ''' Copies each stored Permit into the "Select" cell of the row with the same ProjectKey. Stored
    ''' entries with no matching row are ignored, and rows with no stored entry stay False.
    ''' </summary>
    Private Sub LoadPermissions(GroupCode As String)
        Dim GroupPermission_BAL = New MINETRA.Corporate.BusinessLayer.CLS_ProjectPermitGroup_BAL()
        Dim Permissions = GroupPermission_BAL.GetListPermissions(GroupCode)

        If ListProjects IsNot Nothing AndAlso ListProjects.Rows.Count > 0 Then
            If Permissions IsNot Nothing AndAlso Permissions.Count > 0 Then
                For Each perm In Permissions
                    ' Quotes are doubled for the filter expression, so a key of O'X becomes
                    ' 'O''X'; only the first matching row is updated.
                    Dim row = ListProjects.Select((String.Format("ProjectKey = '{0}'", Replace(perm.ProjectCode, "'", "''"))))

                    If row IsNot Nothing AndAlso row.Length > 0 Then
                        row(0)("Select") = perm.Permit
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns Object holding the table. "Select" and "Nivel"
    ''' always start False. An empty list gives an empty table, which Save later rejects as having
    ''' no projects.
    ''' </summary>
    Private Function ConvertToTable(Projects As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo))
        Try
            'Creacion de tabla para llenar grid
            Dim ProjectTable = New DataTable()
            ProjectTable.Columns.Add("Select", GetType(Boolean))
            ProjectTable.Columns.Add("Id", GetType(Integer))
            ProjectTable.Columns.Add("ConfigurationName", GetType(String))
            ProjectTable.Columns.Add("ProjectKey", GetType(String))
            ProjectTable.Columns.Add("Nivel", GetType(Boolean))
            ProjectTable.Columns.Add("Exe_Version", GetType(String))

            If Projects Is Nothing Then
                Throw New Exception("No hay proyectos para cargar")
            End If

            For Each proj In Projects
                Dim row As DataRow = ProjectTable.NewRow()
                row("Select") = False
                row("Id") = proj.Id
                row("ConfigurationName") = proj.ConfigurationName
                row("ProjectKey") = proj.ProjectKey
                row("Nivel") = False
                row("Exe_Version") = proj.Exe_Version
                ProjectTable.Rows.Add(row)

                proj = Nothing
            Next

            Return ProjectTable
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
End Namespace
