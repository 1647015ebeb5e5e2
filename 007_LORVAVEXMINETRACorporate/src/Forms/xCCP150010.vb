' Binds a product table from the business layer to the form's grid, then starts a background
' thread that calls GetProductos, with progress shown on a loading splash. The callback object is
' created and its event handler attached before it is handed to the business object.
' Callback_GralCallBack then acts on each response by its StepCustom value: it shows or hides the
' splash, appends data rows to the bound table, updates the splash captions or shows an error
' message.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.Entities
Imports LORVAVEX.MINETRA.Corporate.GeneralLogicLayer
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls
Imports System.Threading

Namespace Forms
Public Class xCCP150010
    Inherits MINETRA.WinForms.eBookGeneralRibbonForm

    Property Callback As CLS_BackgroundCallBack
    Dim splash As CTRL_LoadingSplash
    Dim dtProductos As DataTable

    Private Sub xCCP150010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Normal)
            Callback = New CLS_BackgroundCallBack
            ' The handler is attached before any background work starts, so no response raised
            ' through Callback is missed.
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            Dim task As Thread

            Dim cco As New CLS_Corporate_BAL With {.Callback = Me.Callback}
            dtProductos = cco.GetDataTableDbcProductos()
            ' The table is bound before the thread starts, so rows later imported by the DATA case
            ' are added to the grid's data source.
            Me.DataGridControl.DataSource = dtProductos


            task = New Thread(Sub() cco.GetProductos())
            Callback.RunMethod(task)


        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP150010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try

            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' bEnableEvents stays false from SHOWLOADING until HIDELOADING arrives.
                    Me.bEnableEvents = False
                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()
                    Me.bEnableEvents = True
                Case "DATA"

                    ' A row is imported only when StrValue is not blank and Obj casts to a
                    ' DataRow; ImportRow copies the row's values and state into dtProductos.
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) Then

                        If Not e.Response.Obj Is Nothing Then
                            Dim drProducto As DataRow = TryCast(e.Response.Obj, DataRow)
                            If Not drProducto Is Nothing Then
                                dtProductos.ImportRow(drProducto)
                            End If

                        End If

                    End If
                Case "PROGRESS"

                    If Not e.Response.MssgGral Is Nothing Then splash.SetCaption(e.Response.MssgGral)
                    If Not e.Response.MssgDet Is Nothing Then splash.SetDescription(e.Response.MssgDet)
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Any other step value is ignored.
                Case Else
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
End Namespace
