' Lets an operator set which licensed projects a user, identified by initials, may reach and at
' what level, then replicate or delete that user in each project's database. The caller sets
' Projects before the form loads. ConvertToTable turns the list into ListProjects, which is bound
' to the grid, and a GridCheckBoxRowSelector adds the per-row check. The "Nivel" column marks
' admin level. On load the user is looked up and either every row is marked (superuser) or stored
' permissions are applied. Save walks grid rows by index against Projects, so table, grid and list
' must stay in the same order, and bEnableEvents blocks reentrant handlers throughout.
Imports System.ComponentModel
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer

Namespace ABCP.Forms
''' <summary>
''' Permisivos de los proyectos para un usuario.
''' </summary>
''' <remarks>
''' Creación: 21/003/2019
''' </remarks>
Public Class xPWC300010

#Region "Variables globales"
    ''' <summary>
    ''' Row check selector wrapped around ProjectsGridView at load; IsRowSelected(i) is what Save
    ''' records as the project permit.
    ''' </summary>
    Private CheckMarkSelection As WinForms.Common.GridCheckBoxRowSelector
    ''' <summary>
    ''' Resolved from Iniciales at load and stays Nothing when the initials are blank or unknown, in
    ''' which case Save refuses to run and a refresh does not re-mark rows.
    ''' </summary>
    Private UserSelected As PROCNASA.Classes.CLS_USUARIO
    ''' <summary>
    ''' Created at load and used only by Save to persist the collected permission records in one
    ''' call.
    ''' </summary>
    Private PermissionBal As CLS_ProjectPermit_BAL
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Lista de los proyectos
    ''' </summary>
    Public Property Projects() As List(Of CLS_ProjectInfo)

    ''' <summary>
    ''' Lista de proyectos
    ''' </summary>
    Public Property ListProjects() As DataTable

    ''' <summary>
    ''' Iniciales del usuario con permisos.
    ''' </summary>
    Public Property Iniciales() As String

#End Region

#Region "Eventos del formulario"
    ''' <summary>
    ''' Evento que carga la forma
    ''' </summary>
    Private Sub xPWC300010_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' bStart limits the setup below to the first Load.
        If bStart Then
            bStart = False

            ' Clearing bEnableEvents makes the guarded handlers ignore events raised while the
            ' grid is filled; the Finally block turns it back on.
            If bEnableEvents Then
                bEnableEvents = False

                Cursor = Cursors.WaitCursor

                ' Nombre de la forma
                FormNameBarStaticItem.Caption = Name

                ' Hacer visible la columna de filtro dentro del grid
                ProjectsGridView.ShowFindPanel()

                Try

                    PermissionBal = New CLS_ProjectPermit_BAL()

                    ' Projects must already be set; if it is Nothing, ConvertToTable throws, the
                    ' Catch shows the message, and the grid stays unbound.
                    ListProjects = ConvertToTable(Projects)
                    ProjectsGridControl.DataSource = ListProjects

                    ' The selector is built only after the DataSource is assigned, so it attaches
                    ' to the populated view.
                    CheckMarkSelection = New WinForms.Common.GridCheckBoxRowSelector(ProjectsGridView)
                    ' With no initials, every row stays unchecked and UserSelected stays Nothing.
                    If Not String.IsNullOrWhiteSpace(Iniciales) Then
                        InicialesButtonEdit.Text = Iniciales

                        UserSelected = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(Iniciales)
                        If UserSelected IsNot Nothing Then
                            ' A superuser gets every row checked with admin level, and stored
                            ' permissions are not read.
                            If UserSelected.IsSuperUser Then
                                MarkAllProjects()
                            Else
                                ' Other users get the checks and levels stored for their initials.
                                LoadPermissions(Iniciales)
                            End If
                        End If
                        ProjectsGridControl.Focus()
                    End If

                Catch ex As Exception
                    ' Load errors are only reported, and the form stays open with whatever was
                    ' bound.
                    MessageBox.Show(String.Format("xPWC300010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True

                    Cursor = Cursors.Default
                End Try

            End If
        End If

    End Sub


#End Region

#Region "Eventos de la herramienta"

    ''' <summary>
    ''' Evento que se ejecuta al hacer clic en el botón de Actualizar Proyectos
    ''' </summary>
    ''' <remarks>
    ''' Sincroninza la tabla de proyectos con el servidor de licencia y crea el archivo de 
    ''' proyectos project.dat
    ''' </remarks>
    Private Sub ActualizarProyectosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ActualizarProyectosBarButtonItem.ItemClick

        ' Ignored while another guarded handler is running.
        If bEnableEvents Then
            bEnableEvents = False
            Try

                Cursor = Cursors.WaitCursor

                ' The sync rebinds the grid to a new table, which drops all checks, so they are
                ' reapplied below; it returns True or throws, so the success message appears only
                ' when no exception occurred.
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

    ''' <summary>
    ''' Guardar los cambios y cerrar la forma.
    ''' </summary>
    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick

        ' Same reentrancy guard as the other toolbar handlers.
        If bEnableEvents Then
            bEnableEvents = False
            Try

                Cursor = Cursors.WaitCursor

                ' Validar cambios
                RibbonControl.Focus()

                Dim ProjectPermissionCollection As New List(Of CoreFoundation.Corp.EntityObjects.CLS_ProjectPermission_Info)
                ' Clearing the find text and the column filters makes RowCount cover every row, so
                ' handles 0..RowCount-1 line up with indices into Projects.
                ProjectsGridView.ApplyFindFilter("")
                ProjectsGridView.ClearColumnsFilter()
                ProjectsGridControl.Focus()

                ' Nothing is saved without a resolved user; the Finally block still restores the
                ' cursor and the event flag.
                If UserSelected Is Nothing Then
                    MessageBox.Show("No se encontró un usuario para las iniciales.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                Dim UserPuesto As PROCNASA.Classes.CLS_PUESTO = PROCNASA.Classes.CLS_PUESTO.GetPuestoByClave_(UserSelected.ClavePuesto)
                Dim UserGroup As PROCNASA.Classes.CLS_GROUP = PROCNASA.Classes.CLS_GROUP.GetGroupByCode_(UserSelected.GroupCode)

                ' Used per row to build the connection configuration for that project.
                Dim ProjectBal As New CLS_Project

                ' Actualiza los permisivos de proyectos de acuerdo al grid
                Dim niv As Integer
                ' Becomes the Replicated flag of each saved record.
                Dim bResult As Boolean

                ' El administrador tiene el control de todos los proyectos
                If Not UserSelected.IsSuperUser Then
                    ' Runs only for non-superusers, so a superuser's save just shows the message
                    ' and closes. Row i is paired with Projects(i), which holds because
                    ' ConvertToTable adds rows in list order and the filters were cleared.
                    For i As Integer = 0 To ProjectsGridView.RowCount - 1
                        ' Reset for each row, so a project that cannot be reached or that throws
                        ' is recorded as not replicated.
                        bResult = False
                        Try
                            ' Parámetros de acuerdo al grid
                            ' Clasificarlos de acuerdo al administrador de la licencia correspondeitnes
                            If UserSelected.IsSuperUser Then
                                niv = 0
                            Else
                                ' The admin check maps to level 1 and anything else to 99; for
                                ' example, a checked Nivel cell gives niv = 1.
                                If CBool(ProjectsGridView.GetRowCellValue(i, NivelGridColumn)) Then
                                    niv = 1
                                Else
                                    niv = 99
                                End If
                            End If


                            ' Cadena de conexión si hubiese un usuario que no pertenezca al puesto pero que queramos repicarselo
                            PROCNASA.[GLOBAL].CONFIG = ProjectBal.GetConnectionStringsObject(Projects(i))
                            ' Kept as a shortcut for the project's connection fields.
                            Dim p = Projects(i)

                            ' Validamos que existe conexión con el proyecto
                            If Corporate.BusinessLayer.CLS_Proyecto_BAL.VerifyConnection(p.PasswordServer, p.PasswordUser, p.PasswordPassword, p.PasswordDatabase) Then
                                If Not UserSelected.IsSuperUser Then
                                    ' A checked row gets the user's level and a replication into
                                    ' this project's database; an unchecked row leads to a
                                    ' possible deletion.
                                    If CheckMarkSelection.IsRowSelected(i) Then
                                        UserSelected.Nivel = niv

                                        ' Si el usuario no pertenece al puestpo t grupo replicamos en los proyectos de la licencia
                                        CLS_ProjectPermit_BAL.ReplicateUser(UserSelected.Iniciales, p.ProjectKey)
                                    Else
                                        ' Verificar si se puede borrar el usuario o si ya tiene ese permiso gracias a otro grupo
                                        Dim IsUnselectable As Boolean = False
                                        ' Server and database are compared in upper case, so
                                        ' differences only in letter case still count as the same
                                        ' database.
                                        Dim PasswordServer As String = Projects(i).PasswordServer.ToUpper()
                                        Dim PasswordDatabase As String = Projects(i).PasswordDatabase.ToUpper()
                                        ' Gathers every listed project on the same server and
                                        ' database, including the current one.
                                        Dim Perms As List(Of CLS_ProjectInfo) = Projects.FindAll(Function(x) x.PasswordServer.ToUpper() = PasswordServer AndAlso x.PasswordDatabase.ToUpper() = PasswordDatabase)

                                        ' Stops at the first project for which
                                        ' UserHasPermition_Resolutive returns True; if any does,
                                        ' the user is not deleted from this project.
                                        For Each Perm As CLS_ProjectInfo In Perms
                                            IsUnselectable = CLS_ProjectPermit_BAL.UserHasPermition_Resolutive(UserSelected.Iniciales, Perm.ProjectKey)
                                            If IsUnselectable Then
                                                Exit For
                                            End If
                                        Next

                                        If Not IsUnselectable Then
                                            CLS_ProjectPermit_BAL.DeleteUserInProject(UserSelected.Iniciales, p.ProjectKey)
                                        End If

                                    End If
                                    ' Set whenever the connection was verified, whether the row
                                    ' led to a replication, a deletion, or a kept user.
                                    bResult = True
                                End If
                            End If
                            p = Nothing
                        Catch ex As Exception
                            ' A failing project is only logged to the console, and the loop goes
                            ' on with the next row.
                            Console.WriteLine($"Replicación de usuarios: {ex.Message}")
                            bResult = False
                        Finally
                            ' Runs for every row, so the collection gets exactly one record per
                            ' project. Permit comes from the grid check, not from whether the
                            ' replication worked.
                            Dim iObj As New CoreFoundation.Corp.EntityObjects.CLS_ProjectPermission_Info With {
                                .ProjectKey = Projects(i).ProjectKey,
                                .Permit = CheckMarkSelection.IsRowSelected(i),
                                .Nivel = niv,
                                .Replicated = bResult
                            }
                            ProjectPermissionCollection.Add(iObj)
                        End Try
                    Next

                    ' Guardar los permisivos.
                    PermissionBal.SaveProjectPermissions(Iniciales, ProjectPermissionCollection)
                End If

                ' Cerrar la forma
                MessageBox.Show("Permisivos de proyecto guardados correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reached whether or not some projects failed; per-project outcomes are kept only
                ' in the Replicated flags.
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

#End Region

#Region "Eventos del grid"

    ''' <summary>
    ''' seleccionar o deslelecionar una fila en el grid
    ''' </summary>
    Private Sub ProjectsGridView_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ProjectsGridView.SelectionChanged
        Try

            ' Handles of the rows currently selected in the view.
            Dim SelectedRowHandles As Integer() = ProjectsGridView.GetSelectedRows()

            ' While at least one row is selected, admin level is cleared on every row whose Select
            ' value is False, so admin level never stays on an unchecked project.
            If SelectedRowHandles.Length > 0 Then
                ' Each table row's own Select value is read, so a find filter doesn't matter.
                For i As Integer = 0 To ListProjects.Rows.Count - 1
                    Dim isMarked As Boolean = CBool(ListProjects.Rows(i)("Select"))
                    If Not isMarked Then
                        ListProjects.Rows(i)(NivelGridColumn.FieldName) = False
                    End If
                Next
            ElseIf SelectedRowHandles IsNot Nothing AndAlso SelectedRowHandles.Length = 0 Then
                ' With no selection at all, admin level is cleared on every row.
                For i As Integer = 0 To ListProjects.Rows.Count - 1
                    ListProjects.Rows(i)(NivelGridColumn.FieldName) = False
                Next
            End If


        Catch ex As Exception
            MessageBox.Show(String.Format("ProjectsGridView_SelectionChanged: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Dispara el evento que bloquea o desboqueas las celdas en el grid de acuerdo al valor del
    ''' grid
    ''' </summary>
    Private Sub ProjectsGridView_ShowingEditor(sender As Object, e As EventArgs) Handles ProjectsGridView.ShowingEditor

        Try

            Dim rowIndex As Integer = ProjectsGridView.FocusedRowHandle
            ' Group rows have no selection state, so the flag is left as it was for them.
            If Not ProjectsGridView.IsGroupRow(rowIndex) Then
                ' ReadOnly applies to the whole column, so it is recomputed each time an editor
                ' opens, making the admin cell editable only on a checked focused row.
                NivelGridColumn.OptionsColumn.ReadOnly = Not CheckMarkSelection.IsRowSelected(rowIndex)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("ProjectsGridView_ShowingEditor: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub AssignAdminBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles AssignAdminBarButtonItem.ItemClick

        Try

            If bEnableEvents Then
                bEnableEvents = False
                ' Changes are made only after the operator confirms.
                If MessageBox.Show("Se le asignarán permisivos de administración a los proyectos seleccionados. ¿Desea continuar?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' Validar cambios
                    RibbonControl.Focus()

                    ' Sets each row's admin level equal to its Select value: checked rows become
                    ' admin, and unchecked rows lose admin level.
                    For i As Integer = 0 To ListProjects.Rows.Count - 1
                        ListProjects.Rows(i)(NivelGridColumn.FieldName) = CBool(ListProjects.Rows(i)("Select"))
                    Next

                End If
            End If


        Catch ex As Exception
            MessageBox.Show(String.Format("AssignAdminBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' The event flag is restored even when the dialog was declined.
            bEnableEvents = True
        End Try

    End Sub

    ''' <summary>
    ''' Seleccionar el checkbox del grid
    ''' </summary>
    Private Sub ProjectsGridView_MouseDown(sender As Object, e As MouseEventArgs) Handles ProjectsGridView.MouseDown
        Try

            Dim View As GridView = TryCast(sender, GridView)
            Dim Info As GridHitInfo = View.CalcHitInfo(e.Location)

            ' A click on a check-box cell toggles it at once, instead of the first click only
            ' focusing the cell.
            If Info.InRowCell AndAlso TypeOf Info.Column.RealColumnEdit Is RepositoryItemCheckEdit Then
                View.FocusedColumn = Info.Column
                View.FocusedRowHandle = Info.RowHandle

                ' The editor is opened on the clicked cell, toggled, and then closed, so the new
                ' value is posted to the row.
                View.ShowEditor()
                If TypeOf View.ActiveEditor Is CheckEdit Then
                    Dim Editor As CheckEdit = TryCast(View.ActiveEditor, CheckEdit)
                    Editor.Toggle()
                    View.CloseEditor()
                    ' Marking the click handled keeps the grid from processing it again and
                    ' toggling the value back.
                    DXMouseEventArgs.GetMouseArgs(e).Handled = True
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RemoveAdminBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles RemoveAdminBarButtonItem.ItemClick
        Try

            If bEnableEvents Then
                bEnableEvents = False
                If MessageBox.Show("Se le quitaran permisivos de administración a los proyectos seleccionados. ¿Desea continuar?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' Validar cambios
                    RibbonControl.Focus()

                    ' Walks the view's selected handles only; other rows are untouched.
                    Dim iSelectedRows As Integer() = ProjectsGridView.GetSelectedRows()

                    For Each RowIndex As Integer In iSelectedRows
                        ' GetDataSourceRowIndex maps each view handle to its table row, so sorting
                        ' or filtering does not hit the wrong row; a checked row gets Nivel =
                        ' False.
                        ListProjects.Rows(ProjectsGridView.GetDataSourceRowIndex(RowIndex))(NivelGridColumn.FieldName) = Not CheckMarkSelection.IsRowSelected(RowIndex)
                    Next

                End If
            End If


        Catch ex As Exception
            MessageBox.Show(String.Format("RemoveAdminBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Actualiza los xproj y Project.dat 
    ''' </summary>
    ''' <remarks>
    ''' Creación: 23/04/2019
    ''' </remarks>
    Private Function SincronizeAndCreateProjectFile() As Boolean

        ' Sincronizar con la licencia.
        Dim bal As New CLS_LicenseServiceProxy()

        ' Activates the license service proxy before requesting the project list.
        bal.LicenseServiceActive()

        ' Replaces the shared Projects list with the license server's list for the corporate
        ' license serial, so later index-based access sees the new order.
        Projects = bal.GetProjects((PROCNASA.[GLOBAL].CONFIG_CORP).LicenseSerial)

        ' A fresh table means all previous checks and levels are lost, and the callers reapply
        ' them.
        ListProjects = ConvertToTable(Projects)
        ProjectsGridControl.DataSource = ListProjects

        Dim prjBal As New CLS_Project()
        ' Writes the refreshed project list to the local project file.
        prjBal.SerializeProjects(Projects)

        ' Always True; failures reach the caller only as exceptions.
        Return True

    End Function

    ''' <summary>
    ''' Cargar los permisos y checarlos en el grid
    ''' </summary>
    ''' <remarks>
    ''' Creación: 27/03/2019
    ''' </remarks>
    Private Sub LoadPermissions(ByVal Iniciales As String)
        ' The previous checks are cleared first, so projects with no stored permission end up
        ' unchecked.
        CheckMarkSelection.ClearSelection()

        ' Permissions are read from the corporate database, not from a project's own connection.
        Dim ProjectPermitBal As New CLS_ProjectPermit_BAL With {
            .ConnectionString = (PROCNASA.[GLOBAL].CONFIG_CORP).DbMinetraConnectionString
        }

        Dim PermissionCollection As List(Of CoreFoundation.CORP.EntityObjects.CLS_ProjectPermission_Info)
        PermissionCollection = ProjectPermitBal.GetProjectPermissions(Iniciales)

        ' Does nothing when either the table or the stored permissions are empty or missing.
        If ListProjects IsNot Nothing AndAlso ListProjects.Rows.Count > 0 AndAlso PermissionCollection IsNot Nothing AndAlso PermissionCollection.Count > 0 Then

            For Each permission As CoreFoundation.CORP.EntityObjects.CLS_ProjectPermission_Info In PermissionCollection
                ' Rows are found by ProjectKey through a DataTable filter expression; keys stored
                ' for projects that no longer appear in the table are skipped.
                Dim matches() As DataRow = ListProjects.Select(String.Format("ProjectKey = '{0}'", permission.ProjectKey))
                If matches IsNot Nothing AndAlso matches.Length > 0 Then
                    ' Only the first matching row is updated.
                    matches(0)("Select") = permission.Permit
                    ' Stored levels are numbers, and only level 1 shows as an admin check; for
                    ' example, 99 gives False.
                    matches(0)("Nivel") = (permission.Nivel = 1)
                    matches(0)("Replicated") = permission.Replicated
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Requires UserSelected to be set; it checks every row and sets admin level on each, using the
    ''' table row index as the grid row handle.
    ''' </summary>
    Private Sub MarkAllProjects()
        If UserSelected.IsSuperUser Then
            For i As Integer = 0 To ListProjects.Rows.Count - 1
                If UserSelected.IsSuperUser Then
                    ListProjects.Rows(i)("Nivel") = True
                    CheckMarkSelection.SelectRow(i, True)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Convierte la lista de proyectos a datatable
    ''' </summary>
    ''' <param name="Projects">Lista de proyectos</param>
    ''' <remarks>
    ''' Creación: 27/03/2019
    ''' </remarks>
    Private Function ConvertToTable(ByVal Projects As List(Of CLS_ProjectInfo))
        ' Column names match the grid's field names. "Select" and "Nivel" start False, while
        ' "Replicated" is left empty until LoadPermissions fills it.
        Try

            Dim tbl As New DataTable()
            tbl.Columns.Add("Select", GetType(Boolean))
            tbl.Columns.Add("Id", GetType(Integer))
            tbl.Columns.Add("ConfigurationName", GetType(String))
            tbl.Columns.Add("ProjectKey", GetType(String))
            tbl.Columns.Add("Nivel", GetType(Boolean))
            tbl.Columns.Add("Exe_Version", GetType(String))
            tbl.Columns.Add("Replicated", GetType(Boolean))


            ' A missing list raises an error, while an empty list returns a table with no rows.
            If Projects Is Nothing Then
                Throw New Exception("No hay proyectos para cargar")
            End If

            ' Rows are added in list order, which is the order Save relies on when it pairs grid
            ' rows with Projects.
            For Each p As CLS_ProjectInfo In Projects

                Dim row As DataRow = tbl.NewRow()
                row("Select") = False
                row("Id") = p.Id
                row("ConfigurationName") = p.ConfigurationName
                row("ProjectKey") = p.ProjectKey
                row("Nivel") = False
                row("Exe_Version") = p.Exe_Version

                tbl.Rows.Add(row)

                p = Nothing
            Next

            Return tbl
        Catch ex As Exception
            ' Errors are passed on to the caller, so Load and the sync report them through their
            ' own message boxes.
            Throw ex
        End Try

    End Function

#End Region
End Class
End Namespace
