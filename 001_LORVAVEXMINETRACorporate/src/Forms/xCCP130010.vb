' Lists job positions ("puestos") in a grid and lets the user add, edit and delete them through
' dialogs. The form builds a DataSet that ties the position and user tables together, then fills
' it in the background. LoadPuestos clears the rows and starts Corporate.GetPuestos on a thread
' through the shared Callback. The Callback_GralCallBack handler receives steps through that same
' Callback: it shows and hides the splash, imports each delivered row into the matching table, and
' reports progress and errors. The bEnableEvents flag blocks grid and toolbar actions while a load
' or dialog is in progress.
Namespace Forms
Public Class xCCP130010
    Private Corporate As BusinessLayer.CLS_Corporate_BAL
    Public Property Callback As PROCNASA.BackgroundTask.CLS_BackgroundCallBack

#Region "Form events"
    Private Sub xCCP130010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.FormNameBarStaticItem.Caption = Me.Name
            splash = New PROCNASA.Controls.CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.Circle)
            Me.Callback = New PROCNASA.BackgroundTask.CLS_BackgroundCallBack
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            ' The business object gets the same Callback instance, so the events it raises reach
            ' Callback_GralCallBack.
            Me.Corporate = New BusinessLayer.CLS_Corporate_BAL With {.Callback = Me.Callback}

            Me.dtPuestos = Me.Corporate.GetDataTableDbcPuestos
            Me.dtUsuarios = Me.Corporate.GetDataTableDbcUsuarios

            ' The users table needs a CVEPUESS column before the relation below can use it. If the
            ' table already had a column of that name, Columns.Add would throw a
            ' DuplicateNameException.
            Me.dtUsuarios.Columns.Add("CVEPUESS", GetType(System.String))

            Me.dsPuestos = New DataSet
            Me.dsPuestos.Tables.Add(Me.dtPuestos)
            Me.dsPuestos.Tables.Add(Me.dtUsuarios)

            ' Makes dtPuestos the parent and dtUsuarios the child on CVEPUESS. By default, ADO.NET
            ' also adds a unique constraint on the parent column, so two positions with the same
            ' CVEPUESS would fail on import.
            Me.dsPuestos.Relations.Add("Usuarios", Me.dtPuestos.Columns("CVEPUESS"), Me.dtUsuarios.Columns("CVEPUESS"))

            Me.DataGridControl.DataSource = Me.dtPuestos

            ' Any exception from LoadPuestos is caught below, so the message reads, for example,
            ' "xCCP130010_Load: LoadPuestos: ...".
            LoadPuestos()
        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP130010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub Callback_GralCallBack(sender As Object, e As PROCNASA.BackgroundTask.CLS_BackgroundResponse)
        Try
            ' StepCustom selects the action, and any step not listed here is ignored.
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' Clearing the flag makes the toolbar and grid handlers return at once until
                    ' HIDELOADING sets it back.
                    Me.bEnableEvents = False
                    Me.splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    Me.splash.Hide()
                    Me.bEnableEvents = True
                Case "DATA"
                    ' A DATA step is acted on only when StrValue is not blank and Obj holds a
                    ' DataRow. Otherwise it is dropped silently.
                    If String.IsNullOrWhiteSpace(e.Response.StrValue) OrElse e.Response.Obj Is Nothing Then Exit Sub
                    Dim drNew As DataRow = TryCast(e.Response.Obj, DataRow)
                    If drNew Is Nothing Then Exit Sub

                    ' The row is routed by its source table's name. ImportRow copies its values
                    ' into the local table, and rows from any other table are ignored.
                    Select Case drNew.Table.TableName
                        Case "dbcPuestos"
                            Me.dtPuestos.ImportRow(drNew)
                        Case "dbcUsuarios"
                            Me.dtUsuarios.ImportRow(drNew)
                    End Select

                Case "PROGRESS"
                    ' Either message may be Nothing, and a Nothing message leaves that part of the
                    ' splash as it is.
                    If Not e.Response.MssgGral Is Nothing Then
                        Me.splash.SetCaption(e.Response.MssgGral)
                    End If
                    If Not e.Response.MssgDet Is Nothing Then
                        Me.splash.SetDescription(e.Response.MssgDet)
                    End If
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Select

        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#Region "Events"
    Private Sub AddBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AddBarButtonItem.ItemClick
        ' This guard, together with clearing the flag, stops a second click from opening another
        ' dialog before the first closes.
        If Not Me.bEnableEvents Then Exit Sub
        Try
            If Me.bEnableEvents Then
                Me.bEnableEvents = False
                Dim xNewForm As New ABCP.Forms.xPWC120011
                xNewForm.ShowDialog()
                xNewForm.Dispose()
                ' The list is reloaded after the dialog closes, whatever the user did in it.
                LoadPuestos()
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("AddBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Finally restores the flag even when the dialog or the reload throws.
            Me.bEnableEvents = True
        End Try
    End Sub

    Private Sub EditBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditBarButtonItem.ItemClick
        Try
            ' Editing reuses the double-click logic, so both paths share the same guard and
            ' dialog.
            DataGridControl_DoubleClick(Me, New EventArgs)

        Catch ex As Exception
            MessageBox.Show(String.Format("EditBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub DataGridControl_DoubleClick(sender As Object, e As EventArgs) Handles DataGridControl.DoubleClick
        If Not Me.bEnableEvents Then Exit Sub
        Try
            If Me.bEnableEvents Then
                Me.bEnableEvents = False

                If Not DataGridView.GetFocusedRow Is Nothing Then
                    Dim xNewForm As New ABCP.Forms.xPWC120011
                    ' A position ID of 0 or less is treated as no valid row, and then no dialog is
                    ' shown.
                    Dim nPositionID As Integer = DataGridView.GetFocusedRowCellValue(Me.IDGridColumn)

                    If nPositionID > 0 Then
                        xNewForm.PositionCodeParm = nPositionID
                        xNewForm.ShowDialog()
                        LoadPuestos()
                    End If
                    xNewForm.Dispose()
                    xNewForm = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DataGridControl_DoubleClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Me.bEnableEvents = True
        End Try
    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            ' The position code is read first so that the user check and the confirmation message
            ' can show it.
            Dim strPuestoClave As String = DataGridView.GetFocusedRowCellValue(Me.ClaveGridColumn)

            If Not String.IsNullOrWhiteSpace(strPuestoClave) Then
                ' A position that still has users assigned cannot be deleted. The check runs only
                ' when the code is not blank.
                Dim bUsuariosAsociados As Boolean = BusinessLayer.CLS_Puesto_BAL.HasUsers(strPuestoClave)

                If bUsuariosAsociados Then
                    MessageBox.Show(String.Format("No es posible eliminar el puesto [{0}], ya que tiene usuarios asignados.", strPuestoClave.Trim), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

            ' The focused row is checked before the question is shown, so with no selection
            ' nothing happens.
            If Not DataGridView.GetFocusedRow Is Nothing AndAlso MessageBox.Show(String.Format("Confirma que desea eliminar el puesto {0}?", strPuestoClave), "Informacion", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                Dim nPuestoId As Integer = DataGridView.GetFocusedRowCellValue(Me.IDGridColumn)
                Dim oPuesto As PROCNASA.Classes.CLS_PUESTO = PROCNASA.Classes.CLS_PUESTO.GetPuestoById_(nPuestoId)

                If Not oPuesto Is Nothing Then
                    Dim nResult As Integer = BusinessLayer.CLS_Puesto_BAL.Delete(oPuesto.ID)

                    ' A result of 0 or less shows no message, but the list is still reloaded.
                    If nResult > 0 Then
                        MessageBox.Show("Puesto eliminado correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    LoadPuestos()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region

#Region "Procedures"
    Dim splash As PROCNASA.Controls.CTRL_LoadingSplash
    Dim dtPuestos, dtUsuarios As DataTable
    Dim dsPuestos As DataSet

    Private Sub LoadPuestos()
        Try
            ' DataSet.Clear empties the rows of both tables, so rows that arrive through DATA
            ' steps do not pile up on top of the old ones.
            dsPuestos.Clear()

            ' Only the thread's start is inside this Try. Exceptions raised inside GetPuestos on
            ' that thread are not caught here.
            Me.Callback.RunMethod(New Threading.Thread(Sub() Corporate.GetPuestos()))
        Catch ex As Exception
            ' The method name is put in front of the message, and the event handler that called it
            ' catches and displays it.
            Throw New Exception(String.Format("LoadPuestos: {0}", ex.Message))
        End Try
    End Sub
#End Region
End Class
End Namespace
