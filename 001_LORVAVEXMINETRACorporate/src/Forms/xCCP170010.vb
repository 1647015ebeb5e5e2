' Loads rows into a grid while their data is fetched in the background. On load it binds an empty
' table from the business layer to the grid, then runs the fetch on a separate thread that reports
' back through one callback event. Step codes in that event show or hide a loading splash, add
' rows one at a time, update progress text or report errors. Each row is tinted by how close its
' expiration date is.
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.SqlServer.Server
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls

Namespace Forms
Public Class xCCP170010
#Region " Atributos "

    Public Property Callback As CLS_BackgroundCallBack
    Private splash As CTRL_LoadingSplash

    Dim dtPuestos As DataTable

#End Region

    Private Sub xCCP170010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Normal)
            Callback = New CLS_BackgroundCallBack
            ' The handler is attached before the fetch starts, so no early response is missed.
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            Dim bal As New BusinessLayer.CLS_Corporate_BAL With {
                .Callback = Callback
            }

            ' The callback imports rows into this same bound table, so the grid fills as rows
            ' arrive.
            dtPuestos = bal.GetDataTableDbcProductos
            DataGridControl.DataSource = dtPuestos

            Callback.RunMethod(New Threading.Thread(
                               Sub()
                                   bal.GetProductos()
                               End Sub))
        Catch ex As Exception
            MessageBox.Show($"xCCP170010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Da formato a las filas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DataGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles DataGridView.RowStyle
        ' A value that fails the date conversion is only logged, and the row keeps its default
        ' look.
        Try
            'Obtener la fecha de expiracion
            Dim dtExpiration As Date = Convert.ToDateTime(DataGridView.GetRowCellValue(e.RowHandle, "EXPIRATIONDATE"))

            'Si la licencia ha expirado
            If dtExpiration < Now Then
                e.Appearance.BackColor = Color.FromArgb(255, 230, 230)
            ElseIf dtExpiration.AddDays(-15) <= Now Then
                e.Appearance.BackColor = Color.FromArgb(255, 255, 230)
            End If

            'Estatus de la fila
            If DataGridView.IsRowSelected(e.RowHandle) Then
                ' Red and green drop by 15 and blue is kept, so (255,230,230) becomes
                ' (240,215,230); Math.Max stops values from going below zero.
                e.Appearance.BackColor = Color.FromArgb(
                        Math.Max(0, e.Appearance.BackColor.R - 15),
                        Math.Max(0, e.Appearance.BackColor.G - 15),
                        Math.Max(0, e.Appearance.BackColor.B))
            End If
        Catch ex As Exception
            Console.WriteLine($"DataGridView_RowStyle: {ex.Message}")
        End Try
    End Sub

    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' Events stay off from here until HIDELOADING turns them back on.
                    bEnableEvents = False

                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()

                    bEnableEvents = True
                Case "DATA"
                    ' Rows are added only when StrValue is not blank and the object is a DataRow;
                    ' anything else is skipped.
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) AndAlso e.Response.Obj IsNot Nothing Then
                        Dim dr As DataRow = TryCast(e.Response.Obj, DataRow)

                        If dr Is Nothing Then Exit Sub

                        dtPuestos.ImportRow(dr)
                    End If
                    Exit Sub
                Case "PROGRESS"
                    If e.Response.MssgGral IsNot Nothing Then
                        splash.SetCaption(e.Response.MssgGral)
                    End If

                    If e.Response.MssgDet IsNot Nothing Then
                        splash.SetDescription(e.Response.MssgDet)
                    End If
                    Exit Sub
                ' Step codes not listed here are ignored.
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
            End Select
        Catch ex As Exception
            MessageBox.Show($"Callback_GralCallBack: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
End Class
End Namespace
