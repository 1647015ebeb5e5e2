' Shows corporate projects and their products in a grid, tagging each with a license-expiry status
' and an update status before the user picks projects for an update assistant. Load builds an
' empty two-table DataSet and the grid editors, and LoadDataControl then runs LoadDataProducts on
' a new thread. That worker reports through LoadDataCallback with string steps that LoadData
' handles: SHOWLOADING first, then SETTABLES and FINISHED on success or CANCELLED or ERROR on
' failure, and HIDELOADING last in every case. OpenAssistantUpdate later passes the filled DataSet
' and the selected grid rows to a dialog.
Imports System.Linq
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.Corporate.Classes
Imports LORVAVEX.MINETRA.Corporate.Forms
Imports LORVAVEX.MINETRA.WinForms.Chk_Net.Classes
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls

Namespace Controls
Public Class UpdateProductsXtraUserControl

    ''' <summary>
    ''' Loading overlay drawn over this control, shown and hidden by the SHOWLOADING and HIDELOADING
    ''' steps.
    ''' </summary>
    Private Splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Created in Load, so LoadDataControl must not run before the control has loaded.
    ''' </summary>
    Private LoadDataCallback As CLS_BackgroundCallBack

    ''' <summary>
    ''' These field tables are the grid's data; the worker builds its own same-named locals and only
    ''' SETTABLES merges their rows in here.
    ''' </summary>
    Private dtProjects As New DataTable With {.TableName = "Projects"}
    Private dtProducts As New DataTable With {.TableName = "Products"}

    ''' <summary>
    ''' Shared with the assistant dialog, so it sees the same rows and relation the grid shows.
    ''' </summary>
    Private dbMinetra As New DataSet

    Private Sub UpdateProductsXtraUserControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Bars, HorzAlignment.Center)

            LoadDataCallback = New CLS_BackgroundCallBack
            AddHandler Me.LoadDataCallback.GralCallBack, New EventHandler(Of CLS_BackgroundResponse)(AddressOf LoadData)

            ' Only the key columns exist at first; Merge adds the remaining incoming columns,
            ' since its default is to add missing schema.
            dtProjects.Columns.Add("PROJECTID", GetType(Integer))
            dtProducts.Columns.Add("PROJECT_ID", GetType(Integer))

            dbMinetra.Tables.Add(dtProjects)
            dbMinetra.Tables.Add(dtProducts)
            ' Passing False creates no foreign-key constraint, so a product whose PROJECT_ID has
            ' no project row does not make the merge fail.
            dbMinetra.Relations.Add("Productos", dtProjects.Columns("PROJECTID"), dtProducts.Columns("PROJECT_ID"), False)

            ' The license and product-status columns hold integer codes; these image combo editors
            ' turn each code into an icon, with different flags for the project and product grids.
            Me.ProductsLicenseGridColumn.ColumnEdit = Funciones.GetStatusLicenseRepositoryItemImageComboBox(True, True)
            Me.ProductStatusLicenseGridColumn.ColumnEdit = Funciones.GetStatusLicenseRepositoryItemImageComboBox(True, False)

            Me.ProjectStatusGridColumn.ColumnEdit = Funciones.GetStatusProductRepositoryItemImageComboBox(True, True)
            Me.ProductStatusGridColumn.ColumnEdit = Funciones.GetStatusProductRepositoryItemImageComboBox(True, False)

        Catch ex As Exception
            MessageBox.Show($"UpdateProductsXtraUserControl_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Lets one click flip a checkbox cell instead of a first click to focus and a second click to
    ''' toggle.
    ''' </summary>
    Private Sub ProjectsGridView_MouseDown(sender As Object, e As MouseEventArgs) Handles ProjectsGridView.MouseDown
        Try
            Dim view As GridView = TryCast(sender, GridView)
            Dim info As GridHitInfo = view.CalcHitInfo(e.Location)
            ' Only cells whose real editor is a checkbox are handled; clicks elsewhere pass to the
            ' grid unchanged.
            If info.InRowCell AndAlso (TypeOf info.Column.RealColumnEdit Is RepositoryItemCheckEdit) Then
                view.FocusedColumn = info.Column
                view.FocusedRowHandle = info.RowHandle
                view.ShowEditor()

                Dim checkEdit As CheckEdit = TryCast(view.ActiveEditor, CheckEdit)
                If checkEdit Is Nothing Then Return
                ' Toggling, then closing the editor, writes the new value back to the row right
                ' away.
                checkEdit.Toggle()
                view.CloseEditor()

                ' Marked handled so the grid does not process this same click again after the
                ' toggle.
                DXMouseEventArgs.GetMouseArgs(e).Handled = True
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' The lambda closes over the callback so the worker fires its steps through the same object
    ''' LoadData listens to.
    ''' </summary>
    Public Sub LoadDataControl()
        LoadDataCallback.RunMethod(New Thread(Sub() LoadDataProducts(LoadDataCallback)))
    End Sub

    ''' <summary>
    ''' Dispatches on the step string the worker set; unknown steps are ignored.
    ''' </summary>
    Private Sub LoadData(sender As Object, e As CLS_BackgroundResponse)
        Try
            Select Case e.Response.StepCustom
                Case "ERROR"
                    MessageBox.Show($"LoadData: {e.Response.MssgError}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "CANCELLED"
                    MessageBox.Show("El proceso fue cancelado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "SHOWLOADING"
                    Splash.Show("Espere por favor", "Cargando información de proyectos...")
                Case "HIDELOADING"
                    Splash.Hide()
                Case "SETTABLES"
                    Dim tables As List(Of DataTable) = TryCast(e.Response.Obj, List(Of DataTable))
                    ' Both tables are cleared first, so a reload replaces rows instead of adding
                    ' duplicates, and a null result leaves the grid empty.
                    dbMinetra.Tables("Projects").Rows.Clear()
                    dbMinetra.Tables("Products").Rows.Clear()
                    If tables IsNot Nothing AndAlso tables.Count > 0 Then
                        If tables(0) IsNot Nothing Then
                            dbMinetra.Tables("Projects").Merge(tables(0))
                            If tables(1) IsNot Nothing Then
                                dbMinetra.Tables("Products").Merge(tables(1))
                            End If
                        End If
                    End If
                ' FINISHED comes after SETTABLES, so these counts show the merged rows; each empty
                ' table gets its own message, yet the grid is still bound.
                Case "FINISHED"
                    If dtProjects Is Nothing OrElse dtProjects.Rows.Count <= 0 Then
                        MessageBox.Show("No hay proyectos para cargar", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    If dtProducts Is Nothing OrElse dtProducts.Rows.Count <= 0 Then
                        MessageBox.Show("No hay productos para cargar", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    If dtProjects IsNot Nothing AndAlso dtProducts IsNot Nothing Then
                        ProjectsGridControl.DataSource = dtProjects
                    End If
            End Select

        Catch ex As Exception
            MessageBox.Show($"LoadData: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and builds the project and product tables with computed status
    ''' columns, sending them to the UI only through callback steps.
    ''' </summary>
    Private Sub LoadDataProducts(CallBack As CLS_BackgroundCallBack)
        Try
            CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING"})

            Dim ProjectBal As New CLS_Project
            ' A failure here shows a message and returns Nothing, and the project steps below are
            ' then skipped.
            Dim dtProjects As DataTable = GetProjects()
            If dtProjects IsNot Nothing Then
                dtProjects.TableName = "Projects"
                If Not dtProjects.Columns.Contains("ProjectStatus") Then
                    dtProjects.Columns.Add("ProjectStatus", GetType(Integer))
                End If

                If Not dtProjects.Columns.Contains(Me.ProductsLicenseGridColumn.FieldName) Then
                    dtProjects.Columns.Add(Me.ProductsLicenseGridColumn.FieldName, GetType(Integer))
                End If

                ' Per-project database results: DBSIZE holds either a formatted size or an error
                ' text, and DBBACKUP starts False for each row.
                dtProjects.Columns.Add("DBSIZE", GetType(String))
                dtProjects.Columns.Add("DBBACKUP", GetType(Boolean))

                ' Each project is checked on its own; an exception only fills that row's DBSIZE
                ' and the loop goes on.
                For Each Row As DataRow In dtProjects.Rows
                    Try
                        Row("DBBACKUP") = False
                        Dim item As CLS_ProjectInfo = ProjectBal.GetEntityObjectDecrypt(Row)
                        Dim bal As New CLS_Project
                        ' The global configuration is set per project from its decrypted
                        ' connection data before the three CheckDataBase calls and the size query.
                        [GLOBAL].CONFIG = bal.GetConnectionStringsObject(item)
                        Dim BAL_CORP As New CLS_Corporate_BAL
                        BAL_CORP.CheckDataBase([GLOBAL].CONFIG.ServerPassword, [GLOBAL].CONFIG.UsernamePassword, [GLOBAL].CONFIG.PasswordPassword, [GLOBAL].CONFIG.DbPass)
                        BAL_CORP.CheckDataBase([GLOBAL].CONFIG.ServerEstuder, [GLOBAL].CONFIG.UsernameEstuder, [GLOBAL].CONFIG.PasswordEstuder, [GLOBAL].CONFIG.DbEstuder)
                        BAL_CORP.CheckDataBase([GLOBAL].CONFIG.Server, [GLOBAL].CONFIG.Username, [GLOBAL].CONFIG.Password, [GLOBAL].CONFIG.DbSystem)
                        ' Formatted with group separators and up to two decimals, so 1234.5
                        ' becomes "1,234.5 MegaBytes".
                        Row("DBSIZE") = $"{CLS_ProductsProcess.CheckSizeDB_InMB():###,###.##} MegaBytes"
                    Catch ex As Exception
                        Row("DBSIZE") = ex.Message
                    Finally
                        ' Cleared in Finally so the next project, or other code, never sees this
                        ' project's configuration.
                        [GLOBAL].CONFIG = Nothing
                    End Try
                Next
            End If

            ' Assigned from an Object return, so this relies on late binding to get a DataTable.
            Dim dtProducts As DataTable = GetProducts()
            If dtProducts IsNot Nothing Then
                ' Rows named exactly TorsaVex are taken out before any status work, so they never
                ' reach the grid.
                Dim rowstorsavex As DataRow() = dtProducts.Select($"Name = 'TorsaVex'")
                If rowstorsavex IsNot Nothing AndAlso rowstorsavex.Length > 0 Then
                    For Each rowtorsavex As DataRow In rowstorsavex
                        dtProducts.Rows.Remove(rowtorsavex)
                    Next
                End If

                If Not dtProducts.Columns.Contains("ProductStatus") Then
                    dtProducts.TableName = "Products"
                    dtProducts.Columns.Add("ProductStatus", GetType(Integer))
                End If

                If Not dtProducts.Columns.Contains(Me.ProductStatusLicenseGridColumn.FieldName) Then
                    dtProducts.Columns.Add(Me.ProductStatusLicenseGridColumn.FieldName, GetType(Integer))
                End If
            End If

            ' Statuses are computed only when products exist; with none, the projects go out
            ' without license or update status.
            If dtProducts IsNot Nothing AndAlso dtProducts.Rows.Count > 0 Then
                For i As Integer = 0 To dtProducts.Rows.Count - 1
                    Dim ExpirationDate As Date = dtProducts.AsEnumerable()(i)(Me.ProductExpirationGridColumn.FieldName)
                    ' Checks the 90-day window first, then the past: a product expiring in 30 days
                    ' is NearToExpire, one past its date is Expired, and one 120 days out is
                    ' Active.
                    If ExpirationDate < DateTime.Now.AddDays(90) Then
                        If ExpirationDate < DateTime.Now Then
                            dtProducts.AsEnumerable()(i)(Me.ProductStatusLicenseGridColumn.FieldName) = Funciones.StatusLicense.Expired
                        Else
                            dtProducts.AsEnumerable()(i)(Me.ProductStatusLicenseGridColumn.FieldName) = Funciones.StatusLicense.NearToExpire
                        End If
                    Else
                        dtProducts.AsEnumerable()(i)(Me.ProductStatusLicenseGridColumn.FieldName) = Funciones.StatusLicense.Active
                    End If
                Next

                ' Rolls each project's product license states up into the project's license
                ' column.
                If dtProjects IsNot Nothing AndAlso dtProjects.Rows.Count > 0 Then
                    For Each Row As DataRow In dtProjects.Rows
                        Dim ProjectInfo As CLS_ProjectInfo = ProjectBal.GetEntityObject(Row)
                        Dim products As DataRow() = dtProducts.Select($"PROJECT_ID = '{ProjectInfo.Id}'")
                        If products IsNot Nothing And products.Length > 0 Then
                            ' Stops at the first NearToExpire or Expired product, so order
                            ' matters: Active, Expired, NearToExpire gives Expired, while
                            ' NearToExpire, Expired gives NearToExpire. Active wins only if every
                            ' product is Active, and 0 stays if no code matches.
                            Dim statuslicense As Integer = 0
                            For Each product In products
                                If product(Me.ProductStatusLicenseGridColumn.FieldName) = Funciones.StatusLicense.NearToExpire Then
                                    statuslicense = Funciones.StatusLicense.NearToExpire
                                    Exit For
                                ElseIf product(Me.ProductStatusLicenseGridColumn.FieldName) = Funciones.StatusLicense.Expired Then
                                    statuslicense = Funciones.StatusLicense.Expired
                                    Exit For
                                ElseIf product(Me.ProductStatusLicenseGridColumn.FieldName) = Funciones.StatusLicense.Active Then
                                    statuslicense = Funciones.StatusLicense.Active
                                End If
                            Next

                            ' Project rows that have no products are not edited and keep a null
                            ' license status.
                            Row.BeginEdit()
                            Row(Me.ProductsLicenseGridColumn.FieldName) = statuslicense
                            Row.EndEdit()
                        End If
                    Next
                End If

                ' Sets each product's and each project's update status from the installed product
                ' versions.
                GetProductsUpdated(dtProjects, dtProducts)
            End If

            Dim tables As New List(Of DataTable)
            tables.Add(dtProjects)
            tables.Add(dtProducts)

            ' The list order is fixed: index 0 is projects and index 1 is products, as SETTABLES
            ' reads them.
            CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SETTABLES", .Obj = tables})
            CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "FINISHED"})
        Catch ex As Exception
            ' An exception that comes while cancellation is pending counts as a cancel, not an
            ' error.
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "CANCELLED"})
            Else
                CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "ERROR", .MssgError = $"LoadDataProducts: {ex.Message}"})
            End If
        Finally
            ' Fired in Finally, so the overlay hides after success, error or cancel alike.
            CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no projects are loaded or no rows are selected; a message appears only
    ''' when the whole selection is group rows.
    ''' </summary>
    Public Sub OpenAssistantUpdate()
        If dtProjects IsNot Nothing AndAlso dtProjects.Rows.Count > 0 Then

            Dim rows As Integer() = ProjectsGridView.GetSelectedRows()
            If rows IsNot Nothing AndAlso rows.Length > 0 Then

                Dim ProjectsIds As New List(Of Integer)
                For Each row As Integer In rows
                    If Not ProjectsGridView.IsGroupRow(row) Then
                        ' The list holds data-source row indices, not project ID values, so the
                        ' dialog must read rows from the DataSet by position.
                        ProjectsIds.Add(ProjectsGridView.GetDataSourceRowIndex(row))
                    End If
                Next

                If ProjectsIds.Count > 0 Then
                    ' Modal, so this method returns only when the assistant closes.
                    Dim Assistant As New xCCP250010 With {.dbMinetra = dbMinetra, .ProjectsIds = ProjectsIds}
                    Assistant.ShowDialog()
                Else
                    MessageBox.Show("Es necesario seleccionar un proyecto", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for the projects tied to the corporate license serial; on failure the user sees a
    ''' message and gets Nothing.
    ''' </summary>
    Private Function GetProjects() As DataTable
        Try
            Dim bal As New CLS_Proyecto_BAL
            Return bal.GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)
        Catch ex As Exception
            MessageBox.Show($"GetProjects: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same failure contract as GetProjects: a message, then Nothing.
    ''' </summary>
    Private Function GetProducts() As Object
        Try
            Dim bal As New CLS_Producto_BAL
            Return bal.GetProductosTable()
        Catch ex As Exception
            MessageBox.Show($"GetProducts: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Compares each project's product rows with the product list that CLS_ProductsProcess returns
    ''' for that project.
    ''' </summary>
    Private Sub GetProductsUpdated(dtProjects As DataTable, dtProducts As DataTable)
        Dim ProyectoBal As New CLS_Proyecto_BAL
        Try
            If dtProjects IsNot Nothing AndAlso dtProjects.Rows.Count > 0 Then
                For Each Row As DataRow In dtProjects.Rows
                    Dim item As CLS_ProjectInfo = ProyectoBal.GetEntityObject(Row)
                    If item IsNot Nothing Then
                        Dim listProducts As List(Of CLS_ProductoSatelliteInfo) = CLS_ProductsProcess.GetProducts(item)

                        ' Projects with no product rows keep a null project status.
                        Dim RowsProjects As DataRow() = dtProducts.Select($"PROJECT_ID = '{item.Id}'")
                        If RowsProjects IsNot Nothing AndAlso RowsProjects.Length > 0 Then
                            Dim IsUpdated As Boolean = True
                            For Each rowproduct As DataRow In RowsProjects

                                ' Matched by name, ignoring case; a null list or an unlisted name
                                ' leaves ProductInfo Nothing, and that row counts as not updated.
                                Dim ProductInfo As CLS_ProductoSatelliteInfo = listProducts?.Find(Function(x) x.Name.Equals(rowproduct(Me.ProductNameGridColumn.FieldName).ToString(), StringComparison.OrdinalIgnoreCase))
                                If ProductInfo IsNot Nothing AndAlso ProductInfo.Version = rowproduct(Me.ProductVersionGridColumn.FieldName) Then
                                    rowproduct(Me.ProductStatusGridColumn.FieldName) = Funciones.StatusProduct.Updated
                                Else
                                    rowproduct(Me.ProductStatusGridColumn.FieldName) = Funciones.StatusProduct.Unpdated
                                    IsUpdated = False
                                End If
                            Next
                            ' One product that is not up to date marks the whole project as not
                            ' updated.
                            Row(Me.ProjectStatusGridColumn.FieldName) = If(IsUpdated, Funciones.StatusProduct.Updated, Funciones.StatusProduct.Unpdated)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show($"GetProductsUpdated: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
End Namespace
