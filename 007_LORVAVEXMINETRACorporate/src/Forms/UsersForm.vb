Imports System.Threading
Imports LORVAVEX.MINETRA.CoreFoundation.Corp.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.ABCP.Forms
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.PROCNASA.GLOBAL

Namespace Forms
Public Class UsersForm

    Public Property Callback As CLS_BackgroundCallBack
    Private splash As CTRL_LoadingSplash
    Private dtUsuarios As DataTable
    Private dtGrupos As DataTable
    Private dsUsuarios As DataSet
    Private Corporate As CLS_Corporate_BAL

    Private Sub UsersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Me.FormNameBarStaticItem.Caption = Me.Name
            Me.splash = New CTRL_LoadingSplash(Me)

            Me.Callback = New CLS_BackgroundCallBack
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            ' Sharing the form's Callback routes the business layer's background notifications
            ' into Callback_GralCallBack.
            Corporate = New CLS_Corporate_BAL With {.Callback = Me.Callback}
            dtUsuarios = Corporate.GetDataTableDbcUsuarios()
            dtUsuarios.Columns.Add("GROUP_ID", GetType(Integer))
            ' DESPUESS is added here because the grid's Puesto column binds to it.
            dtUsuarios.Columns.Add("DESPUESS", GetType(String))
            dtGrupos = Corporate.GetDataTableDbcGrupos()
            ' dtGrupos has no INICPW column of its own, so one is added here to act as the child
            ' key of the "Grupos" relation.
            dtGrupos.Columns.Add("INICPW", GetType(String))
            dsUsuarios = New DataSet("Usuarios")
            dsUsuarios.Tables.Add(dtUsuarios)
            dsUsuarios.Tables.Add(dtGrupos)
            ' The relation name must stay "Grupos", because the grid's detail level looks it up by
            ' that name. With the default constraints, INICPW must be unique in dtUsuarios, and a
            ' group row can only be added when a user row with the same INICPW is already present.
            dsUsuarios.Relations.Add("Grupos", dtUsuarios.Columns("INICPW"), dtGrupos.Columns("INICPW"))
            Me.DataGridControl.DataSource = dtUsuarios

            Me.LoadUsers()

        Catch ex As Exception
            MessageBox.Show("UsersForm_Load: " + ex.Message, "Información", MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)

        Try


            Select Case e.Response.StepCustom

                Case "SHOWLOADING"
                    ' While loading, this flag makes the Add and Project Permissions handlers do
                    ' nothing until "HIDELOADING" sets it back.
                    Me.bEnableEvents = False
                    Me.splash.Show("Espere un momento...", "Cargando datos...")

                Case "HIDELOADING"
                    Me.splash.Hide()
                    Me.bEnableEvents = True

                Case "DATA"

                    ' A "DATA" response is ignored unless StrValue is non-blank, even though only
                    ' Obj is read.
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) Then
                        If Not e.Response.Obj Is Nothing Then
                            Dim dr As DataRow = TryCast(e.Response.Obj, DataRow)
                            If Not dr Is Nothing Then
                                ' Rows are routed by their source table name, and rows from any
                                ' other table are dropped. ImportRow copies only the columns whose
                                ' names match the local table.
                                Select Case dr.Table.TableName
                                    Case "dbcUsuarios"
                                        Me.dtUsuarios.ImportRow(dr)
                                    Case "dbcGrupos"
                                        Me.dtGrupos.ImportRow(dr)
                                End Select
                            End If
                        End If
                    End If

                Case "PROGRESS"
                    If Not e.Response.MssgGral Is Nothing Then
                        Me.splash.SetCaption(e.Response.MssgGral)
                    End If
                    If Not e.Response.MssgDet Is Nothing Then
                        Me.splash.SetDescription(e.Response.MssgDet)
                    End If

                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation)

                Case Else

            End Select

        Catch ex As Exception
            MessageBox.Show("Callback_GralCallBack: " + ex.Message, "Información", MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub AddBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AddBarButtonItem.ItemClick

        Try

            If Me.bEnableEvents Then
                Me.bEnableEvents = False
                Dim x As New UserConfigForm
                x.ShowDialog()
                LoadUsers()
            End If

        Catch ex As Exception
            MessageBox.Show("AddBarButtonItem_ItemClick: " + ex.Message, "Información", MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
        Finally
            Me.bEnableEvents = True
        End Try

    End Sub

    Private Sub EditBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditBarButtonItem.ItemClick
        ' Edit reuses the double-click logic, so both act on the focused row.
        Me.DataGridControl_DoubleClick(Me, New EventArgs)
    End Sub

    Private Sub DataGridControl_DoubleClick(sender As Object, e As EventArgs) Handles DataGridControl.DoubleClick

        If Not Me.DataGridView.GetFocusedRow Is Nothing Then
            ' The initials (INICPW) are the key used to look the user up again before editing.
            Dim ws As String = CType(Me.DataGridView.GetFocusedRowCellValue(Me.InicpwGridColumn), String)
            If Not String.IsNullOrWhiteSpace(ws) Then
                Dim user As CLS_USUARIO = CLS_User_BAL.GetUserByInitials(ws)
                If Not user Is Nothing AndAlso Not String.IsNullOrEmpty(user.Iniciales) Then
                    Dim x As New UserConfigForm() With {.UserInitialsParm = user.Iniciales}
                    x.ShowDialog()
                    LoadUsers()
                End If
            End If
        End If

    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick

        Try

            If Not Me.DataGridView.GetFocusedRow Is Nothing Then

                If MessageBox.Show(String.Format("Confirma que desea eliminar el usuario {0} ?",
                                                 Me.DataGridView.GetFocusedRowCellDisplayText(Me.NombreGridColumn)),
                                   "Eliminación de usuario",
                                   MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question) = DialogResult.Yes Then


                    Dim username As String = Me.DataGridView.GetFocusedRowCellDisplayText(Me.InicpwGridColumn)

                    ' This first check compares the displayed initials exactly, including case.
                    If username <> "LORVAVEX" Then


                        Dim ws As String = Me.DataGridView.GetFocusedRowCellDisplayText(Me.InicpwGridColumn)
                        If Not String.IsNullOrWhiteSpace(ws) Then
                            Dim user As CLS_USUARIO = CLS_User_BAL.GetUserByInitials(ws)
                            If Not user Is Nothing Then


                                ' This second check compares the stored initials without regard to
                                ' case, so a differently cased system account is still refused.
                                If String.Compare(user.Iniciales, "LORVAVEX", True) = 0 Then
                                    MessageBox.Show("Este usuario es interno de sistema, no es posible borrarlo.")
                                    Exit Sub
                                Else
                                    Dim res As Integer = CLS_Usuario_BAL.Delete(user.Iniciales)
                                    ' A result of zero or less shows no message and does not
                                    ' reload the grid.
                                    If res > 0 Then
                                        MessageBox.Show("Usuario eliminado correctamente.", "Informacion",
                                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        LoadUsers()
                                    End If
                                End If
                            End If
                        End If

                    Else
                        MessageBox.Show("No tiene permisos para eliminar el usuario LORVAVEX", "Informacion",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("DeleteBarButtonItem_ItemClick: " + ex.Message, "Información", MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub ProjectsPermissionsBarButtonItem_ItemClick(sender As Object,
        e As DevExpress.XtraBars.ItemClickEventArgs) Handles ProjectsPermissionsBarButtonItem.ItemClick

        If Me.bEnableEvents Then

            bEnableEvents = False
            Try

                Me.Cursor = Cursors.WaitCursor
                Using x As New ProjectPermissionsForm
                    With x

                        ' If loading the projects or reading the initials fails here, the dialog
                        ' still opens with whatever was already assigned.
                        Try
                            Dim mgr As New BusinessLayer.CLS_Proyecto_BAL
                            .Projects = mgr.GetProjects(CONFIG_CORP.LicenseSerial)
                            .Iniciales = CType(Me.DataGridView.GetFocusedRowCellValue(Me.InicpwGridColumn), String)
                        Catch ex As Exception

                        End Try

                        .ShowDialog()

                    End With
                End Using

            Catch ex As Exception
                MessageBox.Show(String.Format("PermisosProyectosBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                Me.SetProgramMessage("")
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try

        End If

    End Sub

    Private Sub LoadUsers()

        Try

            ' Clearing the DataSet empties both tables at once. The background call then refills
            ' them row by row through "DATA" notifications.
            dsUsuarios.Clear()
            Me.Callback.RunMethod(New Thread(
                                      Sub()
                                          Corporate.GetUsuarios()
                                      End Sub))

        Catch ex As Exception
            ' The method name is added to the message so the caller's message box shows where the
            ' failure happened.
            Throw New Exception(String.Format("LoadUsers: {0}", ex.Message))
        End Try

    End Sub

End Class
End Namespace
