' Shows a product grid that fills in while a background load runs. On load, the form binds a table
' from the corporate business layer to the grid. It then starts the business layer's product fetch
' on a separate thread through a callback object that both share. The callback handler reacts to
' step names: it shows or hides a loading splash, appends each delivered row to the bound table,
' updates the splash text and reports errors. Row painting tints each row by how close its
' expiration date is.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.CHK_NET
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls

Namespace Forms
Public Class xCCP170010

    Public Property Callback As CLS_BackgroundCallBack
    Private splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Bound to the grid, so rows imported here by the DATA step appear as they arrive.
    ''' </summary>
    Private dtPuestos As DataTable

    Private Sub xCCP170010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            FormNameBarStaticItem.Caption = MyBase.Name

            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Standard)
            Callback = New CLS_BackgroundCallBack

            ' The handler is attached before the fetch starts, so its first step messages reach
            ' the form.
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            Dim BusinessLayer As New CLS_Corporate_BAL With {
                .Callback = Callback
            }

            dtPuestos = BusinessLayer.GetDataTableDbcProductos

            DataGridControl.DataSource = dtPuestos

            ' Rows reach the grid only through DATA callbacks; the fetch's own result is not used.
            Callback.RunMethod(New Threading.Thread(Sub() BusinessLayer.GetProductos()))

        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP170010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub DataGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles DataGridView.RowStyle
        Try
            Dim ExpirationDate As DateTime = Convert.ToDateTime(DataGridView.GetRowCellValue(e.RowHandle, "EXPIRATIONDATE"))

            ' A date 10 days ahead fails this test, but AddDays(-15) gives 5 days ago, which is at
            ' or before Now, so the row turns pale yellow.
            If ExpirationDate < Now Then
                e.Appearance.BackColor = Color.FromArgb(255, 230, 230) ' Expired
            ElseIf ExpirationDate.AddDays(-15) <= Now Then
                e.Appearance.BackColor = Color.FromArgb(255, 255, 230) ' About to expire
            End If

            If DataGridView.IsRowSelected(e.RowHandle) Then
                ' Example: 255,230,230 becomes 240,215,215; each channel is clamped at 0.
                e.Appearance.BackColor = Color.FromArgb(Math.Max(0, e.Appearance.BackColor.R - 15), Math.Max(0, e.Appearance.BackColor.G - 15), Math.Max(0, e.Appearance.BackColor.B - 15))
            End If
        Catch ex As Exception
            ' A cell value that cannot convert to a date throws; it is only logged, and painting
            ' goes on.
            Console.WriteLine(String.Format("DataGridView_RowStyle: {0}", ex.Message))
        End Try
    End Sub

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
                    ' A row is imported only when StrValue is not blank and Obj is a DataRow;
                    ' anything else is ignored.
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) AndAlso Not e.Response.Obj Is Nothing Then
                        Dim dRow As DataRow = TryCast(e.Response.Obj, DataRow)

                        If Not dRow Is Nothing Then dtPuestos.ImportRow(dRow)
                    End If

                Case "PROGRESS"
                    If Not e.Response.MssgGral Is Nothing Then splash.SetCaption(e.Response.MssgGral)
                    If Not e.Response.MssgDet Is Nothing Then splash.SetDescription(e.Response.MssgDet)

                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Case Else

            End Select

        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
End Namespace
