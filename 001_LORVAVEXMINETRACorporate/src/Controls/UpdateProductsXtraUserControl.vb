' Loads projects and their products in the background, works out license and installation status
' for each, and shows them in a master grid over a shared DataSet that also feeds an update
' assistant dialog. LoadDataControl starts LoadDataProducts on a new thread. That method reports
' each stage as a step name ("SHOWLOADING", "SETTABLES", "FINISHED", "HIDELOADING", or
' "CANCELLED"/"ERROR") through the callback, and LoadData handles each step. The form's Load
' handler must run first, because it creates the callback, the splash and the table schema.
' OpenAssistantUpdate reads the same dtProjects and dtProducts tables that LoadData filled.
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.AccountEstuder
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
    ''' Created in the Load handler, so LoadData's "SHOWLOADING" and "HIDELOADING" steps rely on
    ''' Load having run.
    ''' </summary>
    Private Splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Created in the Load handler and wired to LoadData; LoadDataControl fails if it is called
    ''' before Load.
    ''' </summary>
    Private LoadDataCallback As CLS_BackgroundCallBack
    Private dtProjects As New DataTable With {.TableName = "Projects"}
    Private dtProducts As New DataTable With {.TableName = "Products"}
    ''' <summary>
    ''' Holds dtProjects and dtProducts plus the "Productos" relation; it is handed whole to the
    ''' update assistant dialog.
    ''' </summary>
    Private dbMinetra As New DataSet

    Private Sub UpdateProductsXtraUserControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Dot, HorzAlignment.Center)

            LoadDataCallback = New CLS_BackgroundCallBack
            AddHandler LoadDataCallback.GralCallBack, AddressOf LoadData

            ' Only the key columns are declared here; every other column arrives later through
            ' Merge, which adds columns missing from the target table.
            dtProjects.Columns.Add("PROJECTID", GetType(Integer))
            dtProducts.Columns.Add("PROJECT_ID", GetType(Integer))
            dbMinetra.Tables.Add(dtProjects)
            dbMinetra.Tables.Add(dtProducts)
            ' Passing False creates no constraint, so product rows whose PROJECT_ID matches no
            ' project can be merged without throwing.
            dbMinetra.Relations.Add("Productos", dtProjects.Columns("PROJECTID"), dtProducts.Columns("PROJECT_ID"), False)

            ' The last two flags differ between each project/product pair of columns, so each
            ' column gets its own repository item.
            ProductsLicenseGridColumn.ColumnEdit = Funciones.GetStatusLicenseRepositoryItemImageComboBox(True, True)
            ProductStatusLicenseGridColumn.ColumnEdit = Funciones.GetStatusLicenseRepositoryItemImageComboBox(True, False)
            ProjectStatusGridColumn.ColumnEdit = Funciones.GetStatusProductRepositoryItemImageComboBox(True, True)
            ProductStatusGridColumn.ColumnEdit = Funciones.GetStatusProductRepositoryItemImageComboBox(True, False)

        Catch ex As Exception
            MessageBox.Show($"{NameOf(UpdateProductsXtraUserControl_Load)}: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Lets a single click toggle a check-box cell, instead of one click to focus the cell and
    ''' another to toggle it.
    ''' </summary>
    Private Sub ProjectsGridView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ProjectsGridView.MouseDown
        Try
            Dim View As GridView = TryCast(sender, GridView)
            Dim Info As GridHitInfo = View.CalcHitInfo(e.Location)
            ' Clicks outside a data cell, or on a column whose editor is not a check edit, keep
            ' the grid's default handling.
            If Not Info.InRowCell OrElse Not (TypeOf Info.Column.RealColumnEdit Is RepositoryItemCheckEdit) Then Return
            View.FocusedColumn = Info.Column
            View.FocusedRowHandle = Info.RowHandle
            ' The editor must be opened before ActiveEditor can be cast and toggled; CloseEditor
            ' then posts the value to the row.
            View.ShowEditor()
            Dim check As CheckEdit = TryCast(View.ActiveEditor, CheckEdit)
            If check Is Nothing Then Return
            check.Toggle()
            View.CloseEditor()
            ' Marking the event handled stops the grid from processing the same click again and
            ' toggling the value back.
            DXMouseEventArgs.GetMouseArgs(e).Handled = True
        Catch

        End Try
    End Sub

    Public Sub LoadDataControl()
        ' The callback fires LoadDataProducts' steps into LoadData, so the grid is only touched
        ' through those step events.
        LoadDataCallback.RunMethod(New Thread(Sub() LoadDataProducts(LoadDataCallback)))
    End Sub

    Private Sub LoadData(sender As Object, e As CLS_BackgroundResponse)

        Try
            ' Step names must match the strings fired in LoadDataProducts exactly; any other value
            ' falls to Case Else and is ignored.
            Select Case e.Response.StepCustom

                Case "ERROR" : MessageBox.Show($"{NameOf(LoadData)}: {e.Response.MssgError}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "CANCELLED" : MessageBox.Show("El proceso fue cancelado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "SHOWLOADING" : Splash.Show("Espere por favor", "Cargando información de proyectos...")
                Case "HIDELOADING" : Splash.Hide()

                Case "SETTABLES"

                    Dim Response As List(Of DataTable) = TryCast(e.Response.Obj, List(Of DataTable))
                    ' Rows are cleared before the null check, so a failed or empty load leaves the
                    ' grids empty rather than showing stale data.
                    dbMinetra.Tables("Projects").Rows.Clear()
                    dbMinetra.Tables("Products").Rows.Clear()

                    If Response Is Nothing OrElse Response.Count <= 0 Then Return

                    If Response(0) IsNot Nothing Then
                        ' Merge copies the rows into the existing tables, so the grid's binding
                        ' and the "Productos" relation keep pointing at the same table objects.
                        dbMinetra.Tables("Projects").Merge(Response(0))

                        If Response(1) IsNot Nothing Then
                            dbMinetra.Tables("Products").Merge(Response(1))
                        End If

                    End If

                Case "FINISHED"

                    ' Both checks run independently, so an empty load can show two messages in a
                    ' row.
                    If dtProjects Is Nothing OrElse dtProjects.Rows.Count <= 0 Then
                        MessageBox.Show("No hay proyectos para cargar", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    If dtProducts Is Nothing OrElse dtProducts.Rows.Count <= 0 Then
                        MessageBox.Show("No hay productos para cargar", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    If dtProjects IsNot Nothing AndAlso dtProducts IsNot Nothing Then
                        ' The grid is bound only at this step, after both tables have been filled
                        ' by "SETTABLES".
                        ProjectsGridControl.DataSource = dtProjects
                    End If

                Case Else
            End Select
        Catch ex As Exception
            MessageBox.Show($"{NameOf(LoadData)}: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadDataProducts(CallBack As CLS_BackgroundCallBack)

        Try
            ' "HIDELOADING" is fired in Finally, so the splash is always hidden, even when an
            ' error or cancellation ends the run.
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING"})

            Dim Project As New CLS_Project
            Dim dtLocalProject As DataTable = GetProjects()
            If dtLocalProject IsNot Nothing Then
                dtLocalProject.TableName = "Projects"

                If Not dtLocalProject.Columns.Contains("ProjectStatus") Then
                    dtLocalProject.Columns.Add("ProjectStatus", GetType(Integer))
                End If

                If Not dtLocalProject.Columns.Contains(ProductsLicenseGridColumn.FieldName) Then
                    dtLocalProject.Columns.Add(ProductsLicenseGridColumn.FieldName, GetType(Integer))
                End If

                ' DBSIZE and DBBACKUP exist only for display; DBBACKUP starts False for every row.
                dtLocalProject.Columns.Add("DBSIZE", GetType(String))
                dtLocalProject.Columns.Add("DBBACKUP", GetType(Boolean))
                For Each dr As DataRow In dtLocalProject.Rows

                    Try
                        dr("DBBACKUP") = False

                        ' Each project row is decrypted into its connection settings, and its
                        ' three databases are checked one after another.
                        Dim infoTemp As CLS_ProjectInfo = Project.GetEntityObjectDecrypt(dr)
                        [GLOBAL].CONFIG = New CLS_Project().GetConnectionStringsObject(infoTemp)
                        With New CLS_Corporate_BAL
                            .CheckDataBase([GLOBAL].CONFIG.ServerPassword, [GLOBAL].CONFIG.UsernamePassword, [GLOBAL].CONFIG.PasswordPassword, [GLOBAL].CONFIG.DbPass)
                            .CheckDataBase([GLOBAL].CONFIG.ServerEstuder, [GLOBAL].CONFIG.UsernameEstuder, [GLOBAL].CONFIG.PasswordEstuder, [GLOBAL].CONFIG.DbEstuder)
                            .CheckDataBase([GLOBAL].CONFIG.Server, [GLOBAL].CONFIG.Username, [GLOBAL].CONFIG.Password, [GLOBAL].CONFIG.DbSystem)
                        End With
                        ' For example, a size of 1234.5 formats as "1,234.5 MegaBytes" under a
                        ' culture that uses a comma as the group separator.
                        dr("DBSIZE") = $"{CLS_ProductsProcess.CheckSizeDB_InMB():###,###.##} MegaBytes"
                    Catch ex As Exception
                        ' A failure for one project is stored as that row's size text, so the loop
                        ' goes on to the next project.
                        dr("DBSIZE") = ex.Message
                    Finally
                        ' The shared global configuration is reset after every row, so settings
                        ' from one project do not stay set for the next row or for later code.
                        [GLOBAL].CONFIG = Nothing
                    End Try

                Next

            End If

            Dim dtLocalProduct As DataTable = CType(GetProducts(), DataTable)
            If dtLocalProduct IsNot Nothing Then
                ' TorsaVex rows are removed, so they are never listed or checked against
                ' installed versions.
                Dim drResult As DataRow() = dtLocalProduct.Select($"Name = 'TorsaVex'")
                If drResult IsNot Nothing AndAlso drResult.Length > 0 Then
                    For Each dr As DataRow In drResult
                        dtLocalProduct.Rows.Remove(dr)
                    Next
                End If

                If Not dtLocalProduct.Columns.Contains("ProductStatus") Then
                    ' The table name is set only when the column is added; the table is renamed
                    ' again when it is merged into the "Products" table.
                    dtLocalProduct.TableName = "Products"
                    dtLocalProduct.Columns.Add("ProductStatus", GetType(Integer))
                End If

                If Not dtLocalProduct.Columns.Contains(ProductStatusLicenseGridColumn.FieldName) Then
                    dtLocalProduct.Columns.Add(ProductStatusLicenseGridColumn.FieldName, GetType(Integer))
                End If

            End If

            If dtLocalProduct IsNot Nothing AndAlso dtLocalProduct.Rows.Count > 0 Then
                Dim initialRow As Integer = 0
                Dim finalRow As Integer = dtLocalProduct.Rows.Count - 1
                initialRow = 0
                ' License status comes from the expiry date: 3 if it has already passed, 2 if it
                ' falls within the next 90 days, otherwise 1. For example, an expiry 30 days ahead
                ' gives 2.
                For initialRow = initialRow To finalRow
                    Dim DateExpiration As Date = CDate(dtLocalProduct.Rows(initialRow).Item(ProductExpirationGridColumn.FieldName))
                    If DateExpiration < Date.Now.AddDays(90) Then
                        If DateExpiration < Date.Now Then
                            dtLocalProduct.Rows(initialRow).Item(ProductStatusLicenseGridColumn.FieldName) = 3
                        Else
                            dtLocalProduct.Rows(initialRow).Item(ProductStatusLicenseGridColumn.FieldName) = 2
                        End If
                    Else
                        dtLocalProduct.Rows(initialRow).Item(ProductStatusLicenseGridColumn.FieldName) = 1
                    End If
                Next

                If dtLocalProject IsNot Nothing AndAlso dtLocalProject.Rows.Count > 0 Then
                    For Each Row As DataRow In dtLocalProject.Rows
                        Dim ProjectInfoTemp As CLS_ProjectInfo = Project.GetEntityObject(Row)
                        ' The filter compares PROJECT_ID with the project's Id written as a quoted
                        ' string literal.
                        Dim drFound As DataRow() = dtLocalProduct.Select($"PROJECT_ID = '{ProjectInfoTemp.Id}'")
                        If drFound IsNot Nothing And drFound.Length > 0 Then
                            Dim status As Integer = 0
                            ' The first product with status 2 or 3 decides the project's status
                            ' and stops the loop, so the result depends on row order. For example,
                            ' products 1, 3, 2 give 3, and 2, 3 give 2; if only 1s are found the
                            ' result is 1, and with none of these values it stays 0.
                            For Each drProduct As DataRow In drFound

                                If drProduct.Item(ProductStatusLicenseGridColumn.FieldName) = 2 Then
                                    status = 2
                                    Exit For
                                ElseIf drProduct.Item(ProductStatusLicenseGridColumn.FieldName) = 3 Then
                                    status = 3
                                    Exit For
                                ElseIf drProduct.Item(ProductStatusLicenseGridColumn.FieldName) = 1 Then
                                    status = 1
                                End If
                            Next

                            ' BeginEdit and EndEdit wrap the write, so the row's change events are
                            ' raised once the value is set.
                            Row.BeginEdit()
                            Row.Item(ProductsLicenseGridColumn.FieldName) = status
                            Row.EndEdit()
                        End If
                    Next
                End If

                ' Installation status is computed last, after the product license columns are set,
                ' and uses the same local tables before they are sent to the UI.
                GetProductsUpdated(dtLocalProject, dtLocalProduct)
            End If

            ' The list is always built with two entries; either entry can be Nothing when loading
            ' failed, and LoadData skips a Nothing entry.
            Dim Response As New List(Of DataTable) From {
                dtLocalProject,
                dtLocalProduct
            }
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SETTABLES", .Obj = Response})
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})

        Catch ex As Exception
            ' Any exception is reported as "CANCELLED" if a cancellation was requested, otherwise
            ' as "ERROR" with the message.
            If CallBack.CancellationPending Then
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "CANCELLED"})
            Else
                CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .MssgError = $"{NameOf(LoadDataProducts)}: {ex.Message}"})
            End If
        Finally
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        End Try

    End Sub

    Public Sub OpenAssistantUpdate()

        If dtProjects Is Nothing OrElse dtProjects.Rows.Count <= 0 Then
            MessageBox.Show("No se encontró ningún proyecto.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If dtProducts Is Nothing OrElse dtProducts.Rows.Count <= 0 Then
            MessageBox.Show("No se encontró ningún producto.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim intRowHandle As New List(Of Integer)
        ' Group rows have no data row behind them, so only data row handles are kept.
        For Each i As Integer In ProjectsGridView.GetSelectedRows
            If ProjectsGridView.IsGroupRow(i) Then Continue For
            intRowHandle.Add(i)
        Next

        If intRowHandle.Count <= 0 Then
            MessageBox.Show("Es necesario seleccionar un proyecto.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim hasProductsUpdated As Boolean = False
        Dim InfoTemp As CLS_ProjectInfo
        Dim drFound As New List(Of DataRow)
        Dim drFoundIndex As New List(Of Integer)
        Dim projectBll As New CLS_Project
        For Each i As Integer In intRowHandle
            Dim drv As DataRowView = TryCast(ProjectsGridView.GetRow(i), DataRowView)
            If drv IsNot Nothing Then
                InfoTemp = projectBll.GetEntityObjectDecrypt(drv.Row)
                ' A project counts only if at least one of its products has a ProductStatus other
                ' than 2.
                Dim drFoundRows As DataRow() = dtProducts.Select($"PROJECT_ID = '{drv.Row("PROJECTID").ToString()}' AND ProductStatus <> {2}")
                If drFoundRows IsNot Nothing AndAlso drFoundRows.Length > 0 Then
                    hasProductsUpdated = True
                    ' The grid row handle is converted to its index in the data source, because
                    ' the dialog works on dbMinetra rather than on the grid.
                    drFoundIndex.Add(ProjectsGridView.GetDataSourceRowIndex(i))
                End If
            End If
        Next

        If Not hasProductsUpdated Then
            MessageBox.Show("Todos los proyectos seleccionados ya tienen actualizado sus productos.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' InfoTemp holds the project decrypted last in the loop above, and that project's settings
        ' become the global configuration while the dialog is open.
        [GLOBAL].CONFIG = New CLS_Project().GetConnectionStringsObject(InfoTemp)
        Using frm As New xCCP250010 With {
            .dbMinetra = dbMinetra,
            .ProjectsIds = drFoundIndex
        }
            frm.ShowDialog()
        End Using

    End Sub

    Private Function GetProjects() As DataTable
        Try
            ' Projects are filtered by the corporate license serial held in the global corporate
            ' configuration.
            Return New CLS_Proyecto_BAL().GetProjectsTable([GLOBAL].CONFIG_CORP.LicenseSerial)
        Catch ex As Exception
            MessageBox.Show($"{NameOf(GetProjects)}: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Errors are shown to the user here, and Nothing lets LoadDataProducts skip project
            ' processing.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The return type is undeclared, so the result is Object and the caller must cast it to a
    ''' DataTable.
    ''' </summary>
    Private Function GetProducts()
        Try
            Return New CLS_Producto_BAL().GetProductosTable()
        Catch ex As Exception
            MessageBox.Show($"{NameOf(GetProducts)}: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The parameters hide the class fields of the same names, so this method only changes the
    ''' tables passed in, not the bound ones.
    ''' </summary>
    Private Sub GetProductsUpdated(dtProjects As DataTable, dtProducts As DataTable)
        Dim projectBal As New CLS_Proyecto_BAL
        Try
            If dtProjects Is Nothing OrElse dtProjects.Rows.Count <= 0 Then Return
            For Each dr As DataRow In dtProjects.Rows
                Dim InfoTemp As CLS_ProjectInfo = projectBal.GetEntityObject(dr)
                If InfoTemp Is Nothing Then Continue For
                ' The product list read for the project is compared with the project's product
                ' rows.
                Dim localProducts As List(Of CLS_ProductoSatelliteInfo) = CLS_ProductsProcess.GetProducts(InfoTemp)
                Dim drProducts As DataRow() = dtProducts.Select($"PROJECT_ID = '{InfoTemp.Id}'")
                If drProducts IsNot Nothing AndAlso drProducts.Length > 0 Then
                    Dim entire As Boolean = True
                    For Each drProduct As DataRow In drProducts
                        ' A product is matched by name, ignoring case; it counts as up to date
                        ' only if the versions are also equal.
                        Dim localProduct As CLS_ProductoSatelliteInfo = localProducts.Find(Function(x) x.Name.Equals(drProduct(ProductNameGridColumn.FieldName).ToString(), StringComparison.OrdinalIgnoreCase))
                        If localProduct IsNot Nothing AndAlso localProduct.Version = drProduct(ProductVersionGridColumn.FieldName) Then
                            drProduct(ProductStatusGridColumn.FieldName) = CInt(Funciones.StatusProduct.Actualizado)
                        Else
                            drProduct(ProductStatusGridColumn.FieldName) = CInt(Funciones.StatusProduct.SinInstalar)
                            entire = False
                        End If
                    Next
                    ' A project is marked up to date only if every one of its product rows
                    ' matched; a single mismatch marks the whole project as not installed.
                    dr(ProjectStatusGridColumn.FieldName) = If(entire, Funciones.StatusProduct.Actualizado, Funciones.StatusProduct.SinInstalar)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show($"{NameOf(GetProductsUpdated)}: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

End Class
End Namespace
