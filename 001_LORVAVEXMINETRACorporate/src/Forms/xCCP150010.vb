' Shows a product grid that fills in while a background task loads data. On load, the form creates
' a loading splash and a callback object, then gets a product DataTable from the business layer
' and binds it to the grid. It then starts that layer's product load on a new thread through the
' callback. Messages from the callback, keyed by step name, show or hide the splash, add rows,
' update progress text or report errors.
Imports DevExpress.XtraBars
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace Forms
Public Class xCCP150010
    Public Property Callback As CLS_BackgroundCallBack

    Dim splash As CTRL_LoadingSplash
    Dim dtProductos As DataTable
    Private Sub xCCP150010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name

            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.InnerControl)
            Callback = New CLS_BackgroundCallBack
            ' The handler is attached before the business layer gets the callback and the thread
            ' starts, so no early messages are missed.
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            Dim BL As New CLS_Corporate_BAL With {.Callback = Callback}
            dtProductos = BL.GetDataTableDbcProductos()

            DataGridControl.DataSource = dtProductos
            ' The table is bound before the thread starts, so rows imported by the DATA case
            ' appear in the grid.
            Callback.RunMethod(New Threading.Thread(Sub() BL.GetProductos()))

        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP150010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#Region "BackgroundTask"
    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' Events stay off from SHOWLOADING until HIDELOADING turns them back on.
                    bEnableEvents = False
                    splash.Show("Espere un momento...", "Cargando datos...")

                Case "HIDELOADING"
                    splash.Hide()
                    bEnableEvents = True

                Case "DATA"
                    ' A DATA message needs both a non-blank StrValue and an object, and TryCast
                    ' silently drops any object that is not a DataRow.
                    If String.IsNullOrWhiteSpace(e.Response.StrValue) OrElse e.Response.Obj Is Nothing Then Exit Sub
                    Dim row As DataRow = TryCast(e.Response.Obj, DataRow)
                    ' ImportRow copies the row's values and row state into the bound table.
                    If row IsNot Nothing Then dtProductos.ImportRow(row)

                Case "PROGRESS"
                    If e.Response.MssgGral IsNot Nothing Then splash.SetCaption(e.Response.MssgGral)
                    If e.Response.MssgDet IsNot Nothing Then splash.SetDescription(e.Response.MssgDet)

                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region


End Class
End Namespace
