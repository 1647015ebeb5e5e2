' Stand-in for DevExpress WinForms (XtraGrid master/detail): the detail levels of the focused master row, one tab per level.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    Partial Public Class GridControl

        Private _detailTabs As TabControl
        Private _detailPending As Boolean
        Private ReadOnly _detailTables As New List(Of DataTable)

        ''' <summary>
        ''' Shows, under the rows, the detail of the focused master row: for each level of LevelTree a tab (the
        ''' template view's caption, else the relation name) with the template's visible columns and the rows that the
        ''' level's relation (a DataSet relation of the bound table, or a list property of the row object) gives.
        ''' </summary>
        Friend Sub RefreshDetail()
            _detailPending = False
            If LevelTree.Nodes.Count = 0 OrElse IsDisposed Then Return
            If _detailTabs Is Nothing Then
                ' Unlike DevExpress, which expands detail views in place under each master row,
                ' this stub docks one tab control below the whole grid and shows the detail of the
                ' focused row only.
                _detailTabs = New TabControl With {.Dock = DockStyle.Bottom, .Height = Math.Max(120, Height \ 3)}
                Controls.Add(_detailTabs)
                _detailTabs.SendToBack()
            End If
            Dim master As Object = If(View Is Nothing, Nothing, View.GetFocusedRow())
            For i As Integer = 0 To LevelTree.Nodes.Count - 1
                Dim node As GridLevelNode = LevelTree.Nodes(i)
                Dim template As GridView = TryCast(node.LevelTemplate, GridView)
                If _detailTabs.TabPages.Count <= i Then
                    Dim page As New TabPage(If(template IsNot Nothing AndAlso template.ViewCaption <> "", template.ViewCaption, node.RelationName))
                    ' Each detail is a plain read-only DataGridView with unsortable columns, while
                    ' DevExpress builds a full view from the level template that keeps the
                    ' template's edit and sort options.
                    page.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                             .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                                             .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                                             .BackgroundColor = SystemColors.Window})
                    _detailTabs.TabPages.Add(page)
                End If
                FillDetail(DirectCast(_detailTabs.TabPages(i).Controls(0), DataGridView), template, DetailRows(master, node.RelationName))
            Next
        End Sub

        ''' <summary>The child rows (DataRow) or items of a master row for one relation name.</summary>
        Private Function DetailRows(master As Object, relationName As String) As IList
            Dim result As New ArrayList
            Dim masterRow As DataRowView = TryCast(master, DataRowView)
            If masterRow IsNot Nothing Then
                Dim relation As DataRelation = If(masterRow.Row.Table.ChildRelations.Contains(relationName), masterRow.Row.Table.ChildRelations(relationName), Nothing)
                If relation Is Nothing Then Return result
                WatchDetailTable(relation.ChildTable)
                result.AddRange(masterRow.Row.GetChildRows(relation))
            ElseIf master IsNot Nothing Then
                Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(master).Find(relationName, True)
                Dim items As IEnumerable = If(prop Is Nothing, Nothing, TryCast(prop.GetValue(master), IEnumerable))
                If items IsNot Nothing Then
                    For Each item As Object In items
                        result.Add(item)
                    Next
                End If
            End If
            Return result
        End Function

        Private Shared Sub FillDetail(detailGrid As DataGridView, template As GridView, items As IList)
            detailGrid.Rows.Clear()
            detailGrid.Columns.Clear()
            If template Is Nothing Then Return
            Dim shown As List(Of GridColumn) = template.Columns.Cast(Of GridColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList()
            For Each c As GridColumn In shown
                Dim col As DataGridViewColumn = If(TypeOf c.RealColumnEdit Is RepositoryItemCheckEdit, New DataGridViewCheckBoxColumn(), CType(New DataGridViewTextBoxColumn(), DataGridViewColumn))
                col.HeaderText = c.Caption
                col.Width = Math.Max(c.Width, 20)
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                detailGrid.Columns.Add(col)
            Next
            If detailGrid.Columns.Count = 0 Then Return
            For Each item As Object In items
                Dim values(shown.Count - 1) As Object
                For i As Integer = 0 To shown.Count - 1
                    Dim value As Object = ItemValue(item, shown(i).FieldName)
                    If TypeOf detailGrid.Columns(i) Is DataGridViewCheckBoxColumn Then
                        values(i) = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Convert.ToBoolean(value)
                    Else
                        values(i) = shown(i).RealColumnEdit.GetDisplayText(value)
                    End If
                Next
                detailGrid.Rows.Add(values)
            Next
        End Sub

        Private Shared Function ItemValue(item As Object, fieldName As String) As Object
            Dim row As DataRow = TryCast(item, DataRow)
            If row IsNot Nothing Then Return If(row.Table.Columns.Contains(fieldName), row(fieldName), Nothing)
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(fieldName, True)
            Return If(prop Is Nothing, Nothing, prop.GetValue(item))
        End Function

        ''' <summary>Rows added to or changed in a detail table later show up in the detail too.</summary>
        Private Sub WatchDetailTable(table As DataTable)
            If _detailTables.Contains(table) Then Return
            _detailTables.Add(table)
            AddHandler table.RowChanged, AddressOf DetailTable_Changed
            AddHandler table.RowDeleted, AddressOf DetailTable_Changed
        End Sub

        Private Sub DetailTable_Changed(sender As Object, e As DataRowChangeEventArgs)
            If _detailPending OrElse IsDisposed OrElse Not IsHandleCreated Then Return
            _detailPending = True
            BeginInvoke(New Action(AddressOf RefreshDetail))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            For Each table As DataTable In _detailTables
                RemoveHandler table.RowChanged, AddressOf DetailTable_Changed
                RemoveHandler table.RowDeleted, AddressOf DetailTable_Changed
            Next
            _detailTables.Clear()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
