' Shows five DataTables that the caller supplies through properties (projects, puestos, users,
' groups, products), each in its own DevExpress grid. Load binds each table and sets up the
' products status column, all under the shared bEnableEvents guard flag. Each Load method binds
' only a non-null table with rows and shows its own exceptions in a warning box instead of
' rethrowing them. CallBack_GralLoadData runs four of the same loads inside a background task and
' reports progress through string step codes.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.Corporate.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls

Namespace Forms
Public Class xCCP240010 : Inherits eBookGeneralRibbonForm

#Region "DECLARACIONES"

    ''' <summary>
    ''' Created in Load with this form as its owner.
    ''' </summary>
    Private Splash As CTRL_LoadingSplash
    Private ProjectBAL As New CLS_Project
    Private ProjectsImported As List(Of CLS_ProjectInfo)
#End Region

#Region "PROPIEDADES"

    ''' <summary>
    ''' Load reads these tables once, so they must be assigned before the form is shown. A later
    ''' assignment has no effect until a Load method runs again.
    ''' </summary>
    Public Property DtProjects() As DataTable

    Public Property DtGroups() As DataTable

    Public Property DtPuestos() As DataTable

    Public Property DtUsers() As DataTable

    Public Property DtProducts() As DataTable

#End Region

#Region "EVENTOS"

    Private Sub xCNC360010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Re-entry guard: the form does nothing if the flag is already off. Switching it off
            ' keeps flag-checking handlers quiet while the grids bind, and Finally turns it back
            ' on even after an error.
            If bEnableEvents = False Then Return
            bEnableEvents = False
            Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Patrón, HorzAlignment.Center)
            FormNameBarStaticItem.Caption = Name

            ' The imported column shows an image combo built by Funciones instead of its raw
            ' value.
            ProductImportedGridColumn.ColumnEdit = Funciones.GetStatusRepositoryItemImageComboBox(False)

            ' Each Load method catches its own errors, so one failed table does not stop the rest.
            ' The Catch below only sees failures from the splash, the caption or the column
            ' editor.
            LoadProjects()
            LoadPuestos()
            LoadUsers()
            LoadGroups()

            LoadProducts()

        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC370010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    ''' <summary>
    ''' Each grid passes its own key column's field name, so one shared routine serves all five
    ''' grids.
    ''' </summary>
    Private Sub UsersGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles UsersGridView.RowStyle
        MarkNotImported(sender, e, GridColumnUserId.FieldName)
    End Sub

    Private Sub GroupsGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles GroupsGridView.RowStyle
        MarkNotImported(sender, e, GridColumnGroupId.FieldName)
    End Sub

    Private Sub PuestosGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles PuestosGridView.RowStyle
        MarkNotImported(sender, e, GridColumnPuestoId.FieldName)
    End Sub

    Private Sub ProjectsGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles ProjectsGridView.RowStyle
        MarkNotImported(sender, e, GridColumnProjectId.FieldName)
    End Sub

    Private Sub ProductsGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles ProductsGridView.RowStyle
        MarkNotImported(sender, e, ProductIdGridColumn.FieldName)
    End Sub

#End Region

#Region "METODOS"

    Private Sub MarkNotImported(ByVal sender As Object, ByVal e As RowStyleEventArgs, ByVal ColumnName As String)

    End Sub

    Private Sub LoadUsers()
        Try
            ' A null or zero-row table leaves DataSource untouched, so the grid keeps any earlier
            ' binding.
            If Not DtUsers Is Nothing AndAlso DtUsers.Rows.Count > 0 Then
                UsersGridControl.DataSource = DtUsers
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadUsers: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadProjects()
        Try
            If Not DtProjects Is Nothing AndAlso DtProjects.Rows.Count > 0 Then
                ProjectsGridControl.DataSource = DtProjects
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadProjects: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadGroups()
        Try
            If Not DtGroups Is Nothing AndAlso DtGroups.Rows.Count > 0 Then
                GroupsGridControl.DataSource = DtGroups
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadGroups: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadPuestos()
        Try
            If Not DtPuestos Is Nothing AndAlso DtPuestos.Rows.Count > 0 Then
                PuestosGridControl.DataSource = DtPuestos
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadPuestos: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadProducts()

        Try
            If Not DtProducts Is Nothing AndAlso DtProducts.Rows.Count > 0 Then
                ProductsGridControl.DataSource = DtProducts
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadPuestos: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Reports progress through StepCustom codes: SHOWLOADING first, then FINISHED on success or
    ''' CANCELLED/ERROR on an exception. HIDELOADING is always sent last, from Finally.
    ''' </summary>
    Private Sub CallBack_GralLoadData(CallBack As CLS_BackgroundCallBack)
        Try

            CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING"})

            LoadProjects()
            LoadPuestos()
            LoadUsers()
            LoadGroups()

            CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "FINISHED"})

        Catch ex As Exception
            ' Cancellation is checked only after an exception. A cancelled run that throws reports
            ' CANCELLED instead of ERROR.
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "CANCELLED"})
            Else
                ' StrValue carries the message text for the receiver to display.
                CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "ERROR", .StrValue = String.Format("LoadData: {0}", ex.Message)})
            End If
        Finally

            CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})

        End Try
    End Sub

#End Region

End Class
End Namespace
