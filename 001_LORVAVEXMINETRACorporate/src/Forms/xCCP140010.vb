' Loads project and user rows through the business layer on a background thread and shows the
' projects in a grid. Load builds both tables, adds extra columns, links them by PROJECTKEY in one
' DataSet, binds the project table, then starts GetProyectos. Results come back as GralCallBack
' events, and each event's StepCustom value picks the action: toggle the splash, update its text,
' import a row, or report an error. The handler and tables are set up before the thread starts
' because the handler writes into them.
Imports System.Threading
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls

Namespace Forms
Public Class xCCP140010

    Public Property Callback As CLS_BackgroundCallBack
    Private splash As CTRL_LoadingSplash
    Private dsProyectos As DataSet
    Private dtProyectos As DataTable
    Private dtUsuarios As DataTable

    Private Sub xCCP140010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            FormNameBarStaticItem.Caption = MyBase.Name

            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Normal)

            Callback = New CLS_BackgroundCallBack
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            ' The business object shares this form's callback, so its background work reports
            ' through the same event handler.
            Dim BAL As New CLS_Corporate_BAL With {.Callback = Callback}
            dtProyectos = BAL.GetDataTableDbcProyectos

            ' These columns exist only on the local table; imported rows fill them only where the
            ' source row has columns of the same name.
            dtProyectos.Columns.Add("EBOOKSERVER", GetType(String))
            dtProyectos.Columns.Add("EBOOKDATABASE", GetType(String))
            dtProyectos.Columns.Add("CONFIGSERVER", GetType(String))
            dtProyectos.Columns.Add("CONFIGDATABASE", GetType(String))
            dtProyectos.Columns.Add("PASSWORDSERVER", GetType(String))
            dtProyectos.Columns.Add("PASSWORDDATABASE", GetType(String))

            dtUsuarios = New DataTable
            dtUsuarios = BAL.GetDataTableDbcUsuarios

            ' The relation below needs PROJECTKEY in both tables; if the project table lacks it,
            ' Relations.Add throws and the catch shows the message.
            dtUsuarios.Columns.Add("PROJECTKEY", GetType(String))

            dsProyectos = New DataSet("Proyectos")
            dsProyectos.Tables.Add(dtProyectos)
            dsProyectos.Tables.Add(dtUsuarios)
            dsProyectos.Relations.Add("Usuarios", dtProyectos.Columns("PROJECTKEY"), dtUsuarios.Columns("PROJECTKEY"))

            DataGridControl.DataSource = dtProyectos

            ' Runs in the background, so rows appear in the bound grid as DATA events arrive.
            Callback.RunMethod(New Thread(AddressOf BAL.GetProyectos))

        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP140010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Dim BackResponse As CLS_BackgroundResponse = e
        Try
            Select Case BackResponse.Response.StepCustom
                Case "SHOWLOADING"
                    ' The flag stays cleared while the splash is visible and is set again on
                    ' HIDELOADING.
                    bEnableEvents = False

                    splash.Show("Espere un momento...", "Cargando datos...")

                Case "HIDELOADING"
                    splash.Hide()

                    bEnableEvents = True

                Case "DATA"
                    ' A message is imported only when StrValue is non-blank and Obj is a DataRow;
                    ' anything else is ignored.
                    If String.IsNullOrWhiteSpace(BackResponse.Response.StrValue) OrElse
                            BackResponse.Response.Obj Is Nothing Then Return

                    Dim source As DataRow = TryCast(BackResponse.Response.Obj, DataRow)
                    If source Is Nothing Then Return

                    ' Rows are routed by the name of their source table; rows from any other table
                    ' are dropped.
                    Select Case source.Table.TableName
                        Case "dbcProyectos"
                            dtProyectos.ImportRow(source)

                        Case "dbcUsuarios"
                            dtUsuarios.ImportRow(source)

                    End Select

                Case "PROGRESS"
                    ' Caption and description update separately, and Nothing leaves the current
                    ' text unchanged.
                    If BackResponse.Response.MssgGral IsNot Nothing Then
                        splash.SetCaption(BackResponse.Response.MssgGral)
                    End If
                    If BackResponse.Response.MssgDet IsNot Nothing Then
                        splash.SetDescription(BackResponse.Response.MssgDet)
                    End If

                Case "ERROR"
                    MessageBox.Show(BackResponse.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
End Namespace
