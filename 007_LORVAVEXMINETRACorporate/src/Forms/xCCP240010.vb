' Shows five tables handed in by the caller (projects, puestos, users, groups and products) in
' their own grids. The caller sets the Dt properties before the form loads, because the Load
' handler binds them once, guarded by the bEnableEvents flag. Each grid's RowStyle event goes to
' one shared routine, passing that grid's key column name. A background callback can reload four
' of the grids and reports its progress to a listener through step strings.
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.Corporate.Classes
Imports LORVAVEX.MINETRA.WinForms

Namespace Forms
Public Class xCCP240010

#Region "Propiedades"
    Private Splash As PROCNASA.Controls.CTRL_LoadingSplash
    Private ProjectBAL As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
    Private ProjectsImported As List(Of CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo)

    ''' <summary>
    ''' These are read when the form loads, and all but DtProducts again in the background routine,
    ''' so assigning one later does not change its grid until a Load method runs again.
    ''' </summary>
    Public Property DtProjects As DataTable
    Public Property DtGroups As DataTable
    Public Property DtPuestos As DataTable
    Public Property DtUsers As DataTable
    Public Property DtProducts As DataTable

#End Region

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Eventos"
    Private Sub xCNC360010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' When the flag is already False, the whole setup is skipped; Finally sets it back to
            ' True even after an exception, so a failed load never leaves it off.
            If bEnableEvents Then
                bEnableEvents = False

                Splash = New PROCNASA.Controls.CTRL_LoadingSplash(Me, PROCNASA.Controls.CTRL_LoadingSplash.eLoadingType.eGeneralDefaultWithProgressBar, DevExpress.Utils.HorzAlignment.Center)

                FormNameBarStaticItem.Caption = Name

                'Le asignamos de manera dinámica el Combo al campo de importación
                ProductImportedGridColumn.ColumnEdit = Funciones.GetStatusRepositoryItemImageComboBox(False)

                ' Each Load method catches and shows its own exception, so a failure in one table
                ' still lets the following ones bind.
                LoadProjects()
                LoadPuestos()
                LoadUsers()
                LoadGroups()

                LoadProducts()
            End If

        Catch ex As Exception
            ' Only exceptions raised outside the Load methods reach here, such as one from
            ' building the splash or the combo editor; the form still opens with a warning.
            MessageBox.Show($"xCNC370010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

#End Region

#Region "Funciones"
    ''' <summary>
    ''' DevExpress raises RowStyle for each row it paints, so this runs often; every grid passes the
    ''' field name of its own id column to the shared routine.
    ''' </summary>
    Private Sub UsersGridView_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles UsersGridView.RowStyle
        MarkNotImported(sender, e, GridColumnUserId.FieldName)
    End Sub

    Private Sub GroupsGridView_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GroupsGridView.RowStyle
        MarkNotImported(sender, e, GridColumnGroupId.FieldName)
    End Sub

    Private Sub PuestosGridView_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles PuestosGridView.RowStyle
        MarkNotImported(sender, e, GridColumnPuestoId.FieldName)
    End Sub

    Private Sub ProjectsGridView_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles ProjectsGridView.RowStyle
        MarkNotImported(sender, e, GridColumnProjectId.FieldName)
    End Sub

    Private Sub ProductsGridView_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles ProductsGridView.RowStyle
        MarkNotImported(sender, e, ProductIdGridColumn.FieldName)
    End Sub

    Private Sub MarkNotImported(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs, ColumnName As String)
        Try

        Catch ex As Exception
            MessageBox.Show($"MarkNotImported: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadUsers()
        Try

            ' The grid is bound only when the table has at least one row; for Nothing or zero
            ' rows, DataSource is left as it was, not cleared. For example, if DtUsers has 0 rows,
            ' UsersGridControl keeps its current source.
            If DtUsers IsNot Nothing AndAlso DtUsers.Rows.Count > 0 Then
                UsersGridControl.DataSource = DtUsers
            End If

        Catch ex As Exception
            MessageBox.Show($"LoadUsers: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadProjects()
        Try

            If DtProjects IsNot Nothing AndAlso DtProjects.Rows.Count > 0 Then
                ProjectsGridControl.DataSource = DtProjects
            End If

        Catch ex As Exception
            MessageBox.Show($"LoadProjects: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadGroups()
        Try

            If DtGroups IsNot Nothing AndAlso DtGroups.Rows.Count > 0 Then
                GroupsGridControl.DataSource = DtGroups
            End If

        Catch ex As Exception
            MessageBox.Show($"LoadGroups: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadPuestos()
        Try

            If DtPuestos IsNot Nothing AndAlso DtPuestos.Rows.Count > 0 Then
                PuestosGridControl.DataSource = DtPuestos
            End If

        Catch ex As Exception
            MessageBox.Show($"LoadPuestos: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadProducts()
        Try

            If DtProducts IsNot Nothing AndAlso DtProducts.Rows.Count > 0 Then
                ProductsGridControl.DataSource = DtProducts
            End If

        Catch ex As Exception
            MessageBox.Show($"LoadPuestos: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' On success the listener gets SHOWLOADING, FINISHED and then HIDELOADING. Products are not
    ''' reloaded here. Each Load method catches its own exceptions, so only one thrown by FireEvent
    ''' reaches the Catch. That Catch sends CANCELLED when cancellation is pending, and otherwise
    ''' ERROR with the message in StrValue.
    ''' </summary>
    Private Sub CallBack_GralLoadData(CallBack As PROCNASA.BackgroundTask.CLS_BackgroundCallBack)
        Try

            CallBack.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            LoadProjects()
            LoadPuestos()
            LoadUsers()
            LoadGroups()

            CallBack.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})

        Catch ex As Exception
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                CallBack.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = $"LoadData: {ex.Message}"})
            End If
        Finally
            ' Finally sends HIDELOADING last on every path, including error and cancellation, so
            ' the listener can always remove the loading display.
            CallBack.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

#End Region

End Class
End Namespace
