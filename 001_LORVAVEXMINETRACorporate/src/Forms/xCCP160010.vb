' Loads a project dataset, binds its "Proyectos" table to the grid, then starts a background query
' for migrated projects. That query reports back through step-tagged GralCallBack events, which
' drive a loading splash and update rows in the dataset. The splash, the callback handler and
' ProjectsData must all exist before the thread starts, because the handler uses each of them.
Imports System.Threading
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls

Namespace Forms
Partial Public Class xCCP160010

#Region "Propiedades"
    ''' <summary>
    ''' Created and subscribed in Load, then shared with the business layer, which raises
    ''' GralCallBack on it.
    ''' </summary>
    Public Property Callback As CLS_BackgroundCallBack
#End Region

#Region "Metodos y funciones principales"
    ''' <summary>
    ''' Control de pantalla de carga
    ''' </summary>
    Private splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Información de proyectos con migrados
    ''' </summary>
    Private ProjectsData As DataSet
#End Region

#Region "Metodos Generales"
    Private Sub xCCP160010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            ' Built before the background work starts, because the first SHOWLOADING step uses it.
            splash = New CTRL_LoadingSplash(Me,
                                            CTRL_LoadingSplash.eLoadingType.ProgressBar,
                                            DevExpress.Utils.HorzAlignment.Center)
            Callback = New CLS_BackgroundCallBack
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack
            Dim oBAL As New CLS_Corporate_BAL With {.Callback = Callback}
            ' Filled synchronously here so the handler can find the target tables and rows once
            ' background events arrive.
            ProjectsData = oBAL.GetDataSetProjects()
            DataGridControl.DataSource = ProjectsData.Tables("Proyectos")
            ' Only the migrated-projects query goes to RunMethod; its results reach the form as
            ' GralCallBack events handled below.
            Callback.RunMethod(New Threading.Thread(Sub()
                                                         oBAL.GetProyectosMigrados()
                                                     End Sub))

        Catch ex As Exception
            MessageBox.Show($"xCCP1610010_Load: {ex.Message}",
                            "Información",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Dispatches on StepCustom; unrecognized steps fall through and do nothing. Any exception
    ''' while handling a step is shown in a message box.
    ''' </summary>
    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' Events stay disabled while the splash is shown and are re-enabled only by
                    ' HIDELOADING.
                    bEnableEvents = False
                    splash.SetProgressValue(0)
                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()
                    bEnableEvents = True
                Case "DATA"
                    'Información del proyecto
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) AndAlso
                        Not e.Response.Obj Is Nothing AndAlso
                        ProjectsData.Tables.Contains(e.Response.StrValue) Then
                        ' StrValue names the target table. A payload that is not a DataRow is
                        ' skipped without notice, and ImportRow adds a copy of the row's values.
                        Dim dtTable As DataTable = ProjectsData.Tables(e.Response.StrValue)
                        Dim oRow As DataRow = TryCast(e.Response.Obj, DataRow)

                        If oRow Is Nothing Then Exit Select
                        dtTable.ImportRow(oRow)
                    End If
                Case "MIGRATIONSTATUS"
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) Then
                        Dim dtProject As DataTable = ProjectsData.Tables("Proyectos")
                        If Not dtProject.Columns.Contains(e.Response.StrValue) Then Exit Select

                        ' For example, IntValue 42 gives the filter "ProjectId = 42". Every
                        ' matching row then has the column named by StrValue set to BoolValue.
                        Dim rProjects() As DataRow = dtProject.Select($"ProjectId = {e.Response.IntValue}")
                        If rProjects Is Nothing OrElse rProjects.Length <= 0 Then Exit Select
                        For Each oProject As DataRow In rProjects
                            oProject(e.Response.StrValue) = e.Response.BoolValue
                        Next
                    End If
                Case "PROGRESS"
                    'Se avisa el avance
                    If Not e.Response.MssgGral Is Nothing Then
                        splash.SetCaption(e.Response.MssgGral)
                    End If
                    If Not e.Response.MssgDet Is Nothing Then
                        splash.SetDescription(e.Response.MssgDet)
                    End If
                    ' A negative IntValue updates only the caption and description and leaves the
                    ' progress bar as it was.
                    If e.Response.IntValue < 0 Then Exit Select
                    splash.SetProgressValue(e.Response.IntValue)
                Case "PROGRESSERROR"
                    ' Requires a positive project id and non-blank error text. The text is written
                    ' into the Message column of every matching project row.
                    If e.Response.IntValue > 0 AndAlso Not String.IsNullOrWhiteSpace(e.Response.MssgError) AndAlso
                        ProjectsData.Tables.Contains("Proyectos") Then
                        Dim rProjects() As DataRow = ProjectsData.Tables("Proyectos").Select($"ProjectId = {e.Response.IntValue}")
                        If rProjects Is Nothing OrElse rProjects.Length <= 0 Then Exit Select
                        For Each oProject As DataRow In rProjects
                            oProject("Message") = e.Response.MssgError
                        Next
                    End If
                Case "ERROR"
                    ' StrValue holds the message text for this step.
                    MessageBox.Show(e.Response.StrValue,
                                    "Información",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
            End Select
        Catch ex As Exception
            MessageBox.Show($"Callback_GralCallBack: {ex.Message}",
                            "Información",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
End Namespace
