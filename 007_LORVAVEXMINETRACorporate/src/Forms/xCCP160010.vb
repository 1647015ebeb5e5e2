' The form loads a project DataSet from the business layer, binds its "Proyectos" table to the
' grid, and then starts a background thread that fetches migrated projects. The background work
' reports back through the Callback event. Callback_GralCallBack reads each response's StepCustom
' string to decide whether to drive the loading splash, add rows, or update columns of the shared
' ProjectsData. The handler is attached before the thread starts, so no response is missed.
Imports DevExpress.XtraEditors.Controls
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA.Controls

Imports System.Threading
Imports LORVAVEX.PROCNASA.BackgroundTask

Namespace Forms
Public Class xCCP160010
#Region "Private members"
    Private splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Filled synchronously in Load and then changed by the callback handler; the grid shows its
    ''' "Proyectos" table, so edits made here appear in the grid.
    ''' </summary>
    Private ProjectsData As DataSet
#End Region

#Region "Public members"
    Public Property Callback As CLS_BackgroundCallBack
#End Region

#Region "Form events"
    Private Sub xCCP1610010_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Progress, DevExpress.Utils.HorzAlignment.Center)

            Callback = New CLS_BackgroundCallBack
            ' Attached before RunMethod starts the thread, so the first responses such as
            ' SHOWLOADING reach the handler.
            AddHandler Callback.GralCallBack, AddressOf Callback_GralCallBack

            ' The business layer gets this same Callback instance, which is how its progress and
            ' data reports arrive in Callback_GralCallBack.
            Dim businessLayer = New CLS_Corporate_BAL() With {
                .Callback = Callback
            }

            ProjectsData = businessLayer.GetDataSetProjects()

            DataGridControl.DataSource = ProjectsData.Tables("Proyectos")

            ' GetProyectosMigrados runs on the new thread through RunMethod, and Load returns
            ' without waiting for it.
            Callback.RunMethod(New Thread(Sub() businessLayer.GetProyectosMigrados()))

        Catch ex As Exception
            MessageBox.Show(String.Format("xCCP1610010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Unknown StepCustom values fall through and do nothing; any exception is shown in a message
    ''' box instead of being passed to the caller.
    ''' </summary>
    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "SHOWLOADING"
                    ' bEnableEvents stays False for as long as the splash is visible and is set
                    ' back to True by HIDELOADING.
                    bEnableEvents = False
                    splash.SetProgressValue(0)
                    splash.Show("Espere un momento...", "Cargando datos...")
                Case "HIDELOADING"
                    splash.Hide()
                    bEnableEvents = True
                Case "DATA"
                    ' StrValue names the target table, and a row is imported only when that table
                    ' exists and Obj really is a DataRow.
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) AndAlso e.Response.Obj IsNot Nothing AndAlso ProjectsData.Tables.Contains(e.Response.StrValue) Then

                        Dim projectTable = ProjectsData.Tables(e.Response.StrValue)
                        Dim rowToSet = TryCast(e.Response.Obj, DataRow)
                        If rowToSet IsNot Nothing Then
                            projectTable.ImportRow(rowToSet)
                        End If
                    End If
                Case "MIGRATIONSTATUS"
                    ' Actualizando el valor del campo de estatus de migracion (column)
                    If Not String.IsNullOrWhiteSpace(e.Response.StrValue) Then
                        Dim projectsTable = ProjectsData.Tables("Proyectos")
                        ' StrValue names a column and IntValue a project id; for example, IntValue
                        ' 42 selects "ProjectId = 42", and every matching row gets BoolValue in
                        ' that column.
                        If projectsTable.Columns.Contains(e.Response.StrValue) Then
                            Dim rowsToUpdate = projectsTable.Select(String.Format("ProjectId = {0}", e.Response.IntValue))

                            If rowsToUpdate IsNot Nothing AndAlso rowsToUpdate.Length > 0 Then
                                For Each row In rowsToUpdate
                                    row(e.Response.StrValue) = e.Response.BoolValue
                                Next
                            End If
                        End If
                    End If
                Case "PROGRESS"
                    If Not e.Response.MssgGral Is Nothing Then
                        splash.SetCaption(e.Response.MssgGral)
                    End If
                    If Not e.Response.MssgDet Is Nothing Then
                        splash.SetDescription(e.Response.MssgDet)
                    End If
                    ' A negative IntValue leaves the progress bar where it is while still updating
                    ' the caption and description.
                    If e.Response.IntValue >= 0 Then
                        splash.SetProgressValue(e.Response.IntValue)
                    End If
                Case "PROGRESSERROR"
                    ' Here IntValue is a project id, so zero or negative ids are ignored; the
                    ' error text goes into the Message column of each matching row.
                    If e.Response.IntValue > 0 AndAlso Not String.IsNullOrWhiteSpace(e.Response.MssgError) Then
                        If ProjectsData.Tables.Contains("Proyectos") Then

                            Dim projectsTable = ProjectsData.Tables("Proyectos")
                            Dim rowsToUpdate = projectsTable.Select(String.Format("ProjectId = {0}", e.Response.IntValue))

                            If rowsToUpdate IsNot Nothing AndAlso rowsToUpdate.Length > 0 Then
                                For Each row In rowsToUpdate
                                    row("Message") = e.Response.MssgError
                                Next
                            End If
                        End If
                    End If
                Case "ERROR"
                    ' For ERROR the text to show is carried in StrValue, not in MssgError.
                    MessageBox.Show(e.Response.StrValue, "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("Callback_GralCallBack: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region


End Class
End Namespace
