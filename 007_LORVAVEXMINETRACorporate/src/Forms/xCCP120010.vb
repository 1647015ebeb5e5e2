' Lists user groups in a master grid, with each group's users as a related detail table, and lets
' the user add, edit and delete groups or open project permissions for the focused group. Rows are
' not read directly. LoadGroups clears the data set and runs Corporate.GetGrupos on a thread
' through Callback. The business layer answers through GralCallBack events that show the splash,
' import rows, update progress or report errors. The load handler must build the tables, the
' relation and the callback wiring before the first LoadGroups call, and each change to a group
' ends with another LoadGroups.
Namespace Forms
Public Class xCCP120010
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' Handed to the Corporate business object, so events from its background work arrive in
    ''' Callback_GralCallBack.
    ''' </summary>
    Public Property Callback As LORVAVEX.PROCNASA.BackgroundTask.CLS_BackgroundCallBack
    Dim splash As PROCNASA.Controls.CTRL_LoadingSplash
    Dim dtGrupos As DataTable, dtUsuarios As DataTable
    Dim dsGrupos As DataSet
    Dim Corporate As BusinessLayer.CLS_Corporate_BAL


    Private Sub xCCP120010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            splash = New PROCNASA.Controls.CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.Wait)
            Callback = New PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack
            Corporate = New BusinessLayer.CLS_Corporate_BAL With {.Callback = Callback}
            dtGrupos = Corporate.GetDataTableDbcGrupos()
            dtUsuarios = Corporate.GetDataTableDbcUsuarios()
            ' Columns.Add throws if the column already exists, so the users table from
            ' GetDataTableDbcUsuarios must lack GROUP_NAME and PUESTO.
            dtUsuarios.Columns.Add("GROUP_NAME", GetType(String))
            dtUsuarios.Columns.Add("PUESTO", GetType(String))
            dsGrupos = New DataSet("Grupos")
            dsGrupos.Tables.Add(dtGrupos)
            dsGrupos.Tables.Add(dtUsuarios)
            ' By default the relation also adds a unique key on the group GROUP_NAME and a foreign
            ' key on the user GROUP_NAME. A repeated group name, or a user whose non-null
            ' GROUP_NAME has no group row yet, makes ImportRow throw, so groups must arrive before
            ' their users.
            dsGrupos.Relations.Add("Usuarios", dtGrupos.Columns("GROUP_NAME"), dtUsuarios.Columns("GROUP_NAME"))
            DataGridControl.DataSource = dtGrupos
            LoadGroups()
        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP120010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' SHOWLOADING and HIDELOADING bracket a load by clearing and restoring bEnableEvents, so
    ''' guarded buttons are ignored while the splash is up; unknown steps do nothing.
    ''' </summary>
    Private Sub Callback_GralCallBack(sender As Object, e As PROCNASA.BackgroundTask.CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    bEnableEvents = False
                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()
                    bEnableEvents = True
                Case "DATA"
                    ' A DATA response is used only when StrValue is non-blank and Obj is a
                    ' DataRow. The row is copied into the local table whose name matches its
                    ' source table, and rows from other tables are dropped.
                    If Not (String.IsNullOrWhiteSpace(e.Response.StrValue)) Then
                        If Not (e.Response.Obj Is Nothing) Then
                            Dim dr As DataRow = TryCast(e.Response.Obj, DataRow)
                            If Not (dr Is Nothing) Then
                                Select Case dr.Table.TableName
                                    Case "dbcGrupos"
                                        dtGrupos.ImportRow(dr)
                                    Case "dbcUsuarios"
                                        dtUsuarios.ImportRow(dr)
                                End Select
                            End If
                        End If
                    End If
                Case "PROGRESS"
                    If Not (e.Response.MssgGral Is Nothing) Then
                        splash.SetCaption(e.Response.MssgGral)
                    End If
                    If Not (e.Response.MssgDet Is Nothing) Then
                        splash.SetDescription(e.Response.MssgDet)
                    End If
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case Else
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub AddBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AddBarButtonItem.ItemClick
        If Not bEnableEvents Then Exit Sub
        Try
            If (bEnableEvents) Then
                bEnableEvents = False
                ' No group code is set here, unlike the edit path, and the grid reloads however
                ' the dialog closes.
                Using group As New ABCP.Forms.xPWC170011
                    group.ShowDialog()
                End Using
                LoadGroups()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("AddBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try

    End Sub

    Private Sub EditBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditBarButtonItem.ItemClick
        If Not bEnableEvents Then Exit Sub
        Try
            If (bEnableEvents) Then
                bEnableEvents = False
                ' Reuses the double-click path, which does not test bEnableEvents, so it still
                ' runs after the flag is cleared above.
                DataGridControl_DoubleClick(Me, New EventArgs)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("EditBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub DataGridControl_DoubleClick(sender As Object, e As EventArgs) Handles DataGridControl.DoubleClick
        Try
            If Not (DataGridView.GetFocusedRow Is Nothing) Then
                Using editForm As New ABCP.Forms.xPWC170011
                With editForm
                    ' Only IDs above zero open the dialog. For example, ID 7 is passed as
                    ' GroupCodeParm "7", while 0 does nothing.
                    Dim groupId As Integer = DataGridView.GetFocusedRowCellValue(IDGridColumn)
                    If (groupId > 0) Then
                        .GroupCodeParm = CStr(groupId)
                        .ShowDialog()
                        LoadGroups()
                    End If
                End With
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DataGridControl_DoubleClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub LoadGroups()
        Try
            ' Removes all group and user rows before DATA callbacks refill them, so a reload does
            ' not add repeated rows that the unique key would reject.
            dsGrupos.Clear()
            Callback.RunMethod(New Threading.Thread(Sub()
                                                        Corporate.GetGrupos()
                                                    End Sub))
        Catch ex As Exception
            ' Rewraps instead of showing, so the caller's box reads like
            ' "DeleteBarButtonItem_ItemClick: LoadGroups: ...".
            Throw New Exception(String.Format("LoadGroups: {0}", ex.Message))
        End Try
    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            If Not (DataGridView.GetFocusedRow Is Nothing) Then
                ' Confirmation comes before the protected-name check, so confirming "Grupo
                ' Default" still ends in the refusal below.
                If MessageBox.Show(String.Format("Confirma que desea eliminar el grupo {0}?", DataGridView.GetFocusedRowCellDisplayText(NombreGridColumn)), "Eliminación de grupo", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    Dim groupName As String = DataGridView.GetFocusedRowCellValue(NombreGridColumn)
                    If groupName <> "Grupo Default" Then
                        Dim groupId As Integer = DataGridView.GetFocusedRowCellValue(IDGridColumn)
                        ' If the lookup returns Nothing or no rows are affected, nothing is shown
                        ' and the grid is not reloaded.
                        Dim g As PROCNASA.Classes.CLS_GROUP = PROCNASA.Classes.CLS_GROUP.GetGroupById_(groupId)
                        If Not (g Is Nothing) Then
                            Dim rowsAffected As Integer = BusinessLayer.CLS_Grupo_BAL.Delete(g.ID)
                            If (rowsAffected > 0) Then
                                MessageBox.Show("Grupo eliminado correctamente.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                LoadGroups()
                            End If
                        End If
                    Else
                        MessageBox.Show(String.Format("No tiene permisos para eliminar {0}", groupName.ToUpper), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ProjectsPermissionsBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ProjectsPermissionsBarButtonItem.ItemClick
        If (bEnableEvents) Then
            bEnableEvents = False
            Try
                Cursor = Cursors.WaitCursor
                Using permissionsForm As New ABCP.Forms.xPWC340010
                    With permissionsForm
                        Dim corporateData As New BusinessLayer.CLS_Proyecto_BAL()
                        .Projects = corporateData.GetProjects(PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                        ' Receives the group's name column value, whereas the edit dialog receives
                        ' its numeric ID.
                        .GroupCode = DataGridView.GetFocusedRowCellValue(NombreGridColumn)
                        .ShowDialog()
                    End With
                End Using
            Catch ex As Exception
                MessageBox.Show(String.Format("ProjectsPermissionsBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                ' Runs whether or not the project fetch or the dialog failed, so the cursor and
                ' the button guard are always restored.
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

End Class
End Namespace
