' A DevExpress group-maintenance form that shows groups in a grid, with their users linked through
' a relation, and loads both tables on a background thread through a shared callback object. The
' Load handler builds the two tables, their DataSet and the relation, then calls LoadGroups, which
' clears the data and starts the query. Callback_GralCallBack receives the streamed steps: it
' shows and hides the splash, imports rows by table name and shows progress or errors. The
' bEnableEvents flag is turned off while loading or while a dialog is open, and most toolbar
' handlers check it before doing anything.
Imports DevExpress.XtraBars
Imports LORVAVEX.PROCNASA.Classes
Imports System.Threading

Namespace Forms
Public Class xCCP120010

#Region "Controls Events"
    Private Sub xCCP120010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            '*** Nombre de la forma
            FormNameBarStaticItem.Caption = Me.Name

            '*** Control para carga lenta
            splash = New PROCNASA.Controls.CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.ePanel)

            '*** Define el objeto que ejecuta las consultas en segundo plano
            Callback = New PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            ' Every background step arrives through this one event, so the handler must be
            ' attached before LoadGroups starts the first query.
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            Corporate = New BusinessLayer.CLS_Corporate_BAL
            ' The business layer gets the same callback instance that Callback_GralCallBack
            ' listens on.
            Corporate.Callback = Callback

            dtGrupos = Corporate.GetDataTableDbcGrupos
            dtUsuarios = Corporate.GetDataTableDbcUsuarios

            ' Columns.Add throws if the column already exists, so the returned user table must not
            ' have GROUP_NAME; the relation below joins on this added column.
            dtUsuarios.Columns.Add("GROUP_NAME", GetType(String))
            dtUsuarios.Columns.Add("PUESTO", GetType(String))

            ' A DataRelation needs both of its tables in one DataSet, which is why they are
            ' grouped here.
            dsGrupos = New DataSet("Grupos")
            dsGrupos.Tables.Add(dtGrupos)
            dsGrupos.Tables.Add(dtUsuarios)

            ' By default the relation adds a unique constraint on the group GROUP_NAME and a
            ' foreign key on the user column, so duplicate group names or users whose group was
            ' not imported first make ImportRow throw.
            dsGrupos.Relations.Add("Usuarios", dtGrupos.Columns("GROUP_NAME"), dtUsuarios.Columns("GROUP_NAME"))

            ' Only the groups table is bound; users are reached through the Usuarios relation.
            DataGridControl.DataSource = dtGrupos

            LoadGroups()
        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP120010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub Callback_GralCallBack(ByVal sender As Object, ByVal e As PROCNASA.BackgroundTask.CLS_BackgroundResponse)
        Try

            Select Case e.Response.StepCustom

                Case "SHOWLOADING"
                    ' While loading, this flag blocks the toolbar handlers that check it;
                    ' HIDELOADING turns it back on.
                    bEnableEvents = False
                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()
                    bEnableEvents = True
                Case "DATA"
                    ' A DATA step is ignored unless StrValue is non-blank and Obj is a DataRow.
                    If String.IsNullOrWhiteSpace(e.Response.StrValue) Then Exit Sub

                    If e.Response.Obj Is Nothing Then Exit Sub

                    Dim Row As DataRow = TryCast(e.Response.Obj, DataRow)
                    If Row Is Nothing Then Exit Sub

                    ' Rows are routed by the name of their source table; rows from any other table
                    ' are dropped.
                    Select Case Row.Table.TableName
                        Case "dbcGrupos" : dtGrupos.ImportRow(Row)
                        Case "dbcUsuarios" : dtUsuarios.ImportRow(Row)
                    End Select
                Case "PROGRESS"

                    ' Each text is updated only when supplied, so a step can change the caption
                    ' without clearing the description.
                    If Not e.Response.MssgGral Is Nothing Then
                        splash.SetCaption(e.Response.MssgGral)
                    End If

                    If Not e.Response.MssgDet Is Nothing Then
                        splash.SetDescription(e.Response.MssgDet)
                    End If
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Unknown steps are ignored.
                Case Else

            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub AddBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles AddBarButtonItem.ItemClick
        Dim f As ABCP.Forms.xPWC170011
        If Not bEnableEvents Then Exit Sub
        Try
            If bEnableEvents Then
                bEnableEvents = False

                ' Unlike the double-click path, no GroupCodeParm is set before the dialog is
                ' shown.
                f = New ABCP.Forms.xPWC170011
                f.ShowDialog()
                f.Dispose()

                ' The grid reloads after the dialog closes, whatever the dialog's result.
                LoadGroups()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("AddBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub EditBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EditBarButtonItem.ItemClick
        If Not bEnableEvents Then Exit Sub
        Try
            If bEnableEvents Then
                ' The flag stays off while the dialog is open, so further toolbar clicks are
                ' ignored.
                bEnableEvents = False

                ' Editing reuses the double-click logic on the focused row.
                DataGridControl_DoubleClick(Me, New EventArgs)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("EditBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub DataGridControl_DoubleClick(sender As Object, e As EventArgs) Handles DataGridControl.DoubleClick
        Dim f As ABCP.Forms.xPWC170011
        Try
            If DataGridView.GetFocusedRow IsNot Nothing Then
                f = New ABCP.Forms.xPWC170011
                ' CInt throws on a DBNull ID, and the Catch below reports it.
                Dim GroupCode As Integer = CInt(DataGridView.GetFocusedRowCellValue(IDGridColumn))

                ' For an ID of 0 or less, no dialog opens, but the form is still disposed.
                If GroupCode > 0 Then
                    f.GroupCodeParm = CStr(GroupCode)

                    f.ShowDialog()

                    LoadGroups()
                End If

                f.Dispose()
                f = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DataGridControl_DoubleClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Sub

#End Region

#Region "CRUD"
    Private Sub LoadGroups()
        Try
            ' Clear empties both tables, users included, so the relation sees no orphan rows
            ' before the reload.
            dsGrupos.Clear()

            ' RunMethod gets a new thread that runs GetGrupos; nothing here refills the tables,
            ' which is left to the DATA case of the callback handler.
            Callback.RunMethod(New Thread(Sub() Corporate.GetGrupos()))
        Catch ex As Exception
            ' The message is rethrown with this method's name; the callers catch it and show it.
            Throw New Exception(String.Format("LoadGroups: {0}", ex.Message))
        End Try
    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            Dim Group As String = CStr(DataGridView.GetFocusedRowCellValue(NombreGridColumn))
            If Not String.IsNullOrWhiteSpace(Group) Then
                ' The user check runs only when the focused row has a non-blank name, and it uses
                ' the trimmed name.
                If BusinessLayer.CLS_Grupo_BAL.HasUsers(Group.Trim) Then
                    MessageBox.Show(String.Format("No es posible eliminar el grupo [{0}], ya que tiene usuarios asignados.", Group.Trim), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

            If DataGridView.GetFocusedRow IsNot Nothing Then
                If MessageBox.Show(String.Format("Confirma que desea eliminar el grupo {0}?", Group), "Eliminar grupo", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    ' The protected-name check compares the untrimmed name, unlike HasUsers above.
                    If Group <> "Grupo Default" Then
                        ' The group is looked up again by ID; the grid reloads only if the delete
                        ' reports at least one row removed.
                        Dim confGroup = CLS_GROUP.GetGroupById_(CInt(DataGridView.GetFocusedRowCellValue(IDGridColumn)))
                        If confGroup IsNot Nothing Then
                            Dim Deletedrows = BusinessLayer.CLS_Grupo_BAL.Delete(confGroup.ID)
                            If Deletedrows > 0 Then
                                MessageBox.Show("Grupo eliminado correctamente.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                LoadGroups()
                            End If
                        End If
                    Else
                        MessageBox.Show(String.Format("No tiene permisos para eliminar {0}", Group.ToUpper), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region "Tools"
    Private Sub ProjectsPermissionsBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ProjectsPermissionsBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False

            Try
                Me.Cursor = Cursors.WaitCursor

                Dim GroupName As String = CStr(DataGridView.GetFocusedRowCellValue(NombreGridColumn))

                If Not String.IsNullOrWhiteSpace(GroupName) Then
                    Using f As New ABCP.Forms.xPWC340010
                        With f
                            ' The project list for the configured license serial is loaded before
                            ' the dialog opens, so a failure here skips the dialog and goes to the
                            ' Catch.
                            .Projects = New BusinessLayer.CLS_Proyecto_BAL().GetProjects(PROCNASA.[GLOBAL].CONFIG_CORP.LicenseSerial)
                            .GroupCode = GroupName.Trim
                            .ShowDialog()
                        End With
                    End Using
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("ProjectsPermissionsBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                ' Finally restores the status text, the cursor and the flag on both the success
                ' and the error path.
                SetProgramMessage("")
                Me.Cursor = Cursors.Default

                bEnableEvents = True
            End Try
        End If
    End Sub
#End Region

#Region "Variables"
    ''' <summary>
    ''' Public, so outside code can replace the callback; the Load handler sets it and attaches its
    ''' handler.
    ''' </summary>
    Public Property Callback As PROCNASA.BackgroundTask.CLS_BackgroundCallBack
    Dim splash As PROCNASA.Controls.CTRL_LoadingSplash
    Dim dtGrupos As DataTable
    Dim dtUsuarios As DataTable
    Dim dsGrupos As DataSet
    Dim Corporate As BusinessLayer.CLS_Corporate_BAL
#End Region

End Class
End Namespace
