' A ribbon form that lists users in a grid and lets the operator add, edit and delete users and
' open the per-project permissions dialog. On load it gets a users table and a groups table from
' the business layer, links them in one DataSet and binds the users table to the grid. LoadUsers
' then clears both tables and runs Corporate.GetUsuarios on a thread through the shared callback.
' The callback's DATA step imports each row it receives, and its SHOWLOADING and HIDELOADING steps
' turn bEnableEvents off and on around the splash. The add, edit and delete actions each call
' LoadUsers again, so the grid shows the change.
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.MINETRA.Corporate.DataAccessLayer
Imports LORVAVEX.MINETRA.Corporate.ABCP.Forms
Imports LORVAVEX.MINETRA.WinForms
Imports System.Threading
Imports DevExpress.XtraGrid.Columns


Namespace Forms
Public Class xCCP110010
    Inherits eBookGeneralRibbonForm
#Region "Declaraciones"

    ''' <summary>
    ''' Created in Load and handed to Corporate, so business-layer signals reach
    ''' Callback_GralCallBack; it must exist before LoadUsers runs.
    ''' </summary>
    Public Property Callback As CLS_BackgroundCallBack

    Private splash As CTRL_LoadingSplash

    ''' <summary>
    ''' Table of Table Users.
    ''' </summary>
    ''' <remarks></remarks>
    Dim dtUsuarios As DataTable

    ''' <summary>
    ''' Groups table; it shares the DataSet with dtUsuarios only so the two tables can be linked and
    ''' cleared together.
    ''' </summary>
    Dim dtGrupos As DataTable

    Dim dsUsuarios As DataSet

    Dim Corporate As CLS_Corporate_BAL

#End Region

    Private Sub xCCP110010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.FormNameBarStaticItem.Caption = Me.Name

            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Estandar)

            'Inicialziamos el callback con event handler
            Callback = New CLS_BackgroundCallBack
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            'Inicializamos la capa de business layer
            Corporate = New CLS_Corporate_BAL() With {.Callback = Callback}

            'LOAD DATA
            dtUsuarios = Corporate.GetDataTableDbcUsuarios()
            ' The added columns come after the fetch, so imported rows leave them empty unless the
            ' source row has a column of the same name.
            dtUsuarios.Columns.Add("GROUP_ID", GetType(Integer))
            dtUsuarios.Columns.Add("DESPUESS", GetType(String))
            dtGrupos = Corporate.GetDataTableDbcGrupos()
            dtGrupos.Columns.Add("INICPW", GetType(String))

            dsUsuarios = New DataSet("Usuarios")
            dsUsuarios.Tables.Add(dtUsuarios)
            dsUsuarios.Tables.Add(dtGrupos)

            ' The parent column INICPW must already exist in the table returned for users; the
            ' child column was added to dtGrupos just above. Adding a relation also creates
            ' constraints, so user initials must be unique in dtUsuarios.
            dsUsuarios.Relations.Add("Grupos", dtUsuarios.Columns("INICPW"), dtGrupos.Columns("INICPW"))

            ' Only the users table is bound; groups reach the grid only through the relation.
            DataGridControl.DataSource = dtUsuarios

            ' Runs after the relation is built, because LoadUsers clears the whole DataSet.
            LoadUsers()

        Catch ex As Exception
            MessageBox.Show($"xCCP110010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try
            ' The business layer reports each step as a StepCustom string; any other value is
            ' ignored.
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' While the splash is up, the ribbon handlers that check bEnableEvents do
                    ' nothing.
                    Me.bEnableEvents = False
                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()
                    Me.bEnableEvents = True
                Case "DATA"
                    ' A DATA step is accepted only with a non-blank StrValue and a payload;
                    ' StrValue is otherwise unused here.
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) AndAlso e.Response.Obj IsNot Nothing Then
                        Dim dr = TryCast(e.Response.Obj, DataRow)
                        If dr IsNot Nothing Then
                            ' Rows are routed by their source table's name, for example a row from
                            ' "dbcGrupos" goes to dtGrupos; rows from any other table are dropped.
                            Select Case dr.Table.TableName
                                Case "dbcUsuarios"
                                    dtUsuarios.ImportRow(dr)
                                Case "dbcGrupos"
                                    dtGrupos.ImportRow(dr)
                            End Select
                        End If
                    End If
                Case "PROGRESS"
                    If e.Response.MssgGral IsNot Nothing Then
                        splash.SetCaption(e.Response.MssgGral)
                    End If
                    If e.Response.MssgDet IsNot Nothing Then
                        splash.SetDescription(e.Response.MssgDet)
                    End If
                ' The business layer passes the error text in StrValue.
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
        Catch ex As Exception
            MessageBox.Show($"Callback_GralCallBack: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub AddBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AddBarButtonItem.ItemClick
        ' Exits early if a load or another action is running; the inner check repeats this guard.
        If Not bEnableEvents Then Exit Sub
        Try
            If bEnableEvents Then
                bEnableEvents = False

                Dim addUser As New ABCP.Forms.UserConfigForm
                ' Modal, so the reload below waits until the dialog closes, whether or not
                ' anything was saved.
                addUser.ShowDialog()
                addUser.Dispose()

                LoadUsers()
            End If
        Catch ex As Exception
            MessageBox.Show($"AddBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Runs even when the dialog or the reload throws, so the buttons are never left
            ' disabled by this handler.
            bEnableEvents = True
        End Try
    End Sub

    Private Sub EditBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditBarButtonItem.ItemClick
        ' Edit shares the double-click path, so both need a focused row with initials.
        DataGridControl_DoubleClick(Me, New EventArgs())
    End Sub

    Private Sub DataGridControl_DoubleClick(sender As Object, e As EventArgs) Handles DataGridControl.DoubleClick
        If DataGridView.GetFocusedRow() IsNot Nothing Then
            Dim EditVal As String = CStr(DataGridView.GetFocusedRowCellValue(InicpwGridColumn))

            If Not String.IsNullOrWhiteSpace(EditVal) Then
                ' The user is fetched again by initials, and the dialog opens only if the fetched
                ' record has initials.
                Dim User As CLS_USUARIO = CLS_User_BAL.GetUserByInitials(EditVal)
                If User IsNot Nothing Then
                    If Not String.IsNullOrEmpty(User.Iniciales) Then
                        Dim xModify As New ABCP.Forms.UserConfigForm

                        ' Setting UserInitialsParm is the only difference from the add path, which
                        ' leaves it unset.
                        xModify.UserInitialsParm = User.Iniciales
                        xModify.ShowDialog()
                        xModify.Dispose()

                        LoadUsers()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            If DataGridView.GetFocusedRow() IsNot Nothing Then
                If MessageBox.Show($"Confirma que desea eliminar el usuario {DataGridView.GetFocusedRowCellDisplayText(NombreGridColumn)} ?", "Eliminación de usuario", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' This first check is case-sensitive on the grid text. The case-insensitive
                    ' check below also catches "lorvavex".
                    If DataGridView.GetFocusedRowCellDisplayText(InicpwGridColumn) <> "LORVAVEX" Then
                        Dim strIniciales As String = DataGridView.GetFocusedRowCellDisplayText(InicpwGridColumn)
                        If Not String.IsNullOrWhiteSpace(strIniciales) Then
                            Dim User As CLS_USUARIO = CLS_User_BAL.GetUserByInitials(strIniciales)

                            If User IsNot Nothing Then
                                If String.Compare(User.Iniciales, "LORVAVEX", True) = 0 Then
                                    MessageBox.Show("Este usuario es interno de sistema, no es posible borrarlo.")
                                    Exit Sub
                                End If

                                ' rx is the result of Delete. The project-level delete runs
                                ' whatever rx is, but the success message and reload happen only
                                ' when rx > 0.
                                Dim rx As Integer = CLS_Usuario_BAL.Delete(User.Iniciales)
                                CLS_Usuario_BAL.DeleteInAllProjects(User.Iniciales)

                                If rx > 0 Then
                                    MessageBox.Show("Usuario eliminado correctamente.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    LoadUsers()
                                End If
                            End If
                        End If
                    Else
                        MessageBox.Show("No tiene permisos para eliminar el usuario LORVAVEX", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"DeleteBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ProjectsPermissionsBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ProjectsPermissionsBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Cursor = Cursors.WaitCursor
                ' Read before the Try's checks; a blank value opens nothing.
                Dim FocusedUserInitials As String = CStr(DataGridView.GetFocusedRowCellValue(InicpwGridColumn))

                If Not String.IsNullOrWhiteSpace(FocusedUserInitials) Then
                    Using ProjectsPermissions As New xPWC300010
                        ' Projects are loaded for the current license serial and handed to the
                        ' dialog with the trimmed initials.
                        ProjectsPermissions.Projects = (New CLS_Proyecto_BAL).GetProjects(CONFIG_CORP.LicenseSerial)
                        ProjectsPermissions.Iniciales = FocusedUserInitials.Trim()
                        ProjectsPermissions.ShowDialog()
                    End Using
                End If

            Catch ex As Exception
                MessageBox.Show($"ProjectsPermissionsBarButtonItem_ItemClick: {ex.Message}")
            Finally
                ' The status message, cursor and event flag are reset even when loading projects
                ' or the dialog fails.
                Me.SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

#Region "Methods"
    Private Sub LoadUsers()
        Try
            ' Clears rows in both tables but keeps their columns and the relation, so a reload
            ' does not import duplicates.
            dsUsuarios.Clear()

            ' Only starts the thread; rows arrive later through the callback's DATA step, so the
            ' tables are still empty when this returns.
            Callback.RunMethod(New Thread(Sub()
                                               Corporate.GetUsuarios()
                                           End Sub))
        Catch ex As Exception
            ' Rethrows with only the method name and message; the Load, add and delete handlers
            ' catch it and show that text.
            Throw New Exception($"LoadUsers: {ex.Message}")
        End Try
    End Sub

#End Region
End Class
End Namespace
