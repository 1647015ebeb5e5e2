' Loads projects and their users into a master-detail grid. On load, two tables come from the
' business layer, get extra columns and are linked by PROJECTKEY in a DataSet relation. The
' projects table is bound to the grid, and a background thread then runs the business layer's
' project query. That work reports back through the shared callback, whose handler toggles the
' splash, imports incoming rows, updates progress text and shows errors. The splash and the
' handler must be set up before the thread starts.
Imports System.Threading
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms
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

            FormNameBarStaticItem.Caption = Me.Name
            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Transparent)
            Me.Callback = New CLS_BackgroundCallBack()
            AddHandler Me.Callback.GralCallBack, AddressOf Callback_GralCallBack

            ' The business layer gets this form's callback so its events reach
            ' Callback_GralCallBack.
            Dim BusinessLayer As New CLS_Corporate_BAL With {.Callback = Me.Callback}
            dtProyectos = BusinessLayer.GetDataTableDbcProyectos()
            dtProyectos.Columns.Add("EBOOKSERVER", GetType(String))
            dtProyectos.Columns.Add("EBOOKDATABASE", GetType(String))
            dtProyectos.Columns.Add("CONFIGSERVER", GetType(String))
            dtProyectos.Columns.Add("CONFIGDATABASE", GetType(String))
            dtProyectos.Columns.Add("PASSWORDSERVER", GetType(String))
            dtProyectos.Columns.Add("PASSWORDDATABASE", GetType(String))
            dtUsuarios = New DataTable
            dtUsuarios = BusinessLayer.GetDataTableDbcUsuarios()
            ' Users need PROJECTKEY as the child key of the relation; if the projects table lacks
            ' it, Relations.Add throws and the catch below reports it.
            dtUsuarios.Columns.Add("PROJECTKEY", GetType(String))
            dsProyectos = New DataSet("Proyectos")
            dsProyectos.Tables.Add(dtProyectos)
            dsProyectos.Tables.Add(dtUsuarios)
            ' With constraints on, this relation makes the project key unique, and any imported
            ' user whose PROJECTKEY has no matching project raises an error.
            dsProyectos.Relations.Add("Usuarios", dtProyectos.Columns("PROJECTKEY"), dtUsuarios.Columns("PROJECTKEY"))
            DataGridControl.DataSource = dtProyectos
            ' Started last so that DATA rows land in tables that already carry the added columns
            ' and relation.
            Dim oThreadGetProy As New Thread(Sub() BusinessLayer.GetProyectos())
            Me.Callback.RunMethod(oThreadGetProy)

        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP140010_Load: {0}", ex.Message), "Información",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' Events stay off while the splash is shown and come back on at HIDELOADING.
                    bEnableEvents = False
                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()
                    bEnableEvents = True
                Case "DATA"
                    ' A DATA response is ignored unless it has both non-blank text and an object.
                    If (Not String.IsNullOrWhiteSpace(e.Response.StrValue)) AndAlso
                       (Not e.Response.Obj Is Nothing) Then
                        Dim row As DataRow = TryCast(e.Response.Obj, DataRow)
                        If Not row Is Nothing Then
                            ' Rows are routed by their source table name; rows from other tables
                            ' are dropped.
                            Select Case row.Table.TableName
                                Case "dbcProyectos"
                                    dtProyectos.ImportRow(row)
                                Case "dbcUsuarios"
                                    dtUsuarios.ImportRow(row)
                            End Select
                        End If
                    End If
                Case "PROGRESS"
                    ' A null message keeps the splash text it already shows.
                    If Not e.Response.MssgGral Is Nothing Then splash.SetCaption(e.Response.MssgGral)
                    If Not e.Response.MssgDet Is Nothing Then splash.SetDescription(e.Response.MssgDet)
                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue, "Información",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case Else
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
End Namespace
