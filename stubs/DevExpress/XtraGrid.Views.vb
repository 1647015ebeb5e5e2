' Stand-in for DevExpress WinForms (XtraGrid views): data binding, row handles, focus, selection, in-place editing.
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid.Views.Base

#Region "Event arguments"
    ''' <summary>Arguments of CustomRowFilter: one data source row; set Visible and Handled to hide it.</summary>
    Public Class RowFilterEventArgs
        Inherits EventArgs

        Public Sub New(listSourceRow As Integer)
            Me.ListSourceRow = listSourceRow
        End Sub

        Public ReadOnly Property ListSourceRow As Integer
        Public Property Visible As Boolean = True
        Public Property Handled As Boolean
    End Class

    Public Delegate Sub RowFilterEventHandler(sender As Object, e As RowFilterEventArgs)
#End Region

#Region "BaseView"
    ''' <summary>A view shown by a GridControl; raises the mouse events of its grid.</summary>
    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private _gridControl As GridControl
        Private _initCount As Integer

        Public Event Click As EventHandler
        Public Event DoubleClick As EventHandler
        Public Event MouseDown As MouseEventHandler
        Public Event MouseUp As MouseEventHandler

        Public Property Name As String = ""
        Public Property ViewCaption As String = ""

        ''' <summary>The grid that shows this view (the designer may set it after GridControl.MainView).</summary>
        Public Property GridControl As GridControl
            Get
                Return _gridControl
            End Get
            Set(value As GridControl)
                _gridControl = value
            End Set
        End Property

        ''' <summary>The grid's DataSource (the same object).</summary>
        Public ReadOnly Property DataSource As Object
            Get
                If _gridControl Is Nothing Then Return Nothing
                Return _gridControl.DataSource
            End Get
        End Property

        Protected ReadOnly Property IsInitializing As Boolean
            Get
                Return _initCount > 0
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then OnColumnsChanged()
        End Sub

        ''' <summary>True when this view is the one its grid shows.</summary>
        Friend ReadOnly Property IsShown As Boolean
            Get
                Return _gridControl IsNot Nothing AndAlso _gridControl.MainView Is Me
            End Get
        End Property

        Friend MustOverride Sub OnDataSourceChanged()

        Friend Overridable Sub OnColumnsChanged()
            If Not IsInitializing AndAlso IsShown Then _gridControl.OnViewLayoutChanged()
        End Sub

        Friend Sub RaiseClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub

        Friend Sub RaiseDoubleClick(e As EventArgs)
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Friend Sub RaiseMouseDown(e As MouseEventArgs)
            RaiseEvent MouseDown(Me, e)
        End Sub

        Friend Sub RaiseMouseUp(e As MouseEventArgs)
            RaiseEvent MouseUp(Me, e)
        End Sub
    End Class
#End Region

#Region "ColumnView"
    ''' <summary>
    ''' A view with columns over a list. Row handles 0..RowCount-1 are the shown rows in display
    ''' order (after CustomRowFilter, the find text and SortInfo); there is no grouping, so no
    ''' handle is a group row. The data source index of a row is its position in the bound list
    ''' (DataTable.DefaultView for a DataTable, the list itself for a List(Of T)).
    ''' </summary>
    Public Class ColumnView
        Inherits BaseView

        Public Const InvalidRowHandle As Integer = Integer.MinValue

        Private _list As IList
        Private _bindingList As IBindingList
        Private _props As PropertyDescriptorCollection
        Private _handles As New List(Of Integer)
        Private _focused As Integer = InvalidRowHandle
        Private _focusedColumn As GridColumn
        Private ReadOnly _selected As New HashSet(Of Integer)
        Private _findText As String = ""
        Private _activeEditor As BaseEdit
        Private _editorOriginal As Object

        Public Event CustomRowFilter As RowFilterEventHandler
        Public Event ShowingEditor As System.ComponentModel.CancelEventHandler
        Public Event ShownEditor As EventHandler
        Public Event SelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            SortInfo = New GridColumnSortInfoCollection(Me)
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property SortInfo As GridColumnSortInfoCollection

#Region "Data source"
        ''' <summary>Binds to the grid's DataSource (DataTable, DataSet's first table, DataView or IList) and focuses row 0.</summary>
        Friend Overrides Sub OnDataSourceChanged()
            HideEditor()
            If _bindingList IsNot Nothing Then RemoveHandler _bindingList.ListChanged, AddressOf List_ListChanged
            _list = Nothing
            _bindingList = Nothing
            _props = Nothing
            _selected.Clear()
            Dim source As Object = DataSource
            If TypeOf source Is DataSet Then
                Dim ds As DataSet = DirectCast(source, DataSet)
                source = If(ds.Tables.Count > 0, ds.Tables(0), Nothing)
            End If
            If TypeOf source Is IListSource Then source = DirectCast(source, IListSource).GetList()
            If TypeOf source Is IList Then
                _list = DirectCast(source, IList)
            ElseIf TypeOf source Is IEnumerable Then
                _list = New ArrayList()
                For Each item As Object In DirectCast(source, IEnumerable)
                    _list.Add(item)
                Next
            End If
            If _list IsNot Nothing Then
                _props = ListBindingHelper.GetListItemProperties(_list)
                _bindingList = TryCast(_list, IBindingList)
                If _bindingList IsNot Nothing Then AddHandler _bindingList.ListChanged, AddressOf List_ListChanged
            End If
            _focused = InvalidRowHandle
            PopulateRows()
            If IsShown Then GridControl.OnViewLayoutChanged()
        End Sub

        ''' <summary>Follows the bound list: indexes of selected rows move with inserts/deletes, then the rows are re-read.</summary>
        Private Sub List_ListChanged(sender As Object, e As ListChangedEventArgs)
            If GridControl IsNot Nothing AndAlso GridControl.IsHandleCreated AndAlso GridControl.InvokeRequired Then
                GridControl.BeginInvoke(New Action(Of Object, ListChangedEventArgs)(AddressOf List_ListChanged), sender, e)
                Return
            End If
            Select Case e.ListChangedType
                Case ListChangedType.Reset
                    _selected.Clear()
                Case ListChangedType.ItemAdded
                    ShiftSelection(e.NewIndex, 1)
                Case ListChangedType.ItemDeleted
                    _selected.Remove(e.NewIndex)
                    ShiftSelection(e.NewIndex + 1, -1)
                Case ListChangedType.PropertyDescriptorAdded, ListChangedType.PropertyDescriptorChanged, ListChangedType.PropertyDescriptorDeleted
                    _props = ListBindingHelper.GetListItemProperties(_list)
            End Select
            PopulateRows()
            If IsShown Then GridControl.OnViewDataChanged(False)
        End Sub

        Private Sub ShiftSelection(fromIndex As Integer, delta As Integer)
            Dim moved As New List(Of Integer)
            For Each i As Integer In _selected
                If i >= fromIndex Then moved.Add(i)
            Next
            For Each i As Integer In moved
                _selected.Remove(i)
            Next
            For Each i As Integer In moved
                _selected.Add(i + delta)
            Next
        End Sub

        ''' <summary>Re-reads the data source: filter, sort and the shown rows.</summary>
        Public Sub RefreshData()
            If _list Is Nothing AndAlso DataSource IsNot Nothing Then
                OnDataSourceChanged()
                Return
            End If
            PopulateRows()
            If IsShown Then GridControl.OnViewDataChanged(True)
        End Sub

        ''' <summary>
        ''' Rebuilds the row handles: each data source row goes through CustomRowFilter and the find
        ''' text, then the kept rows are sorted by SortInfo (stable). While the filter runs, handle i
        ''' is data source row i, so GetRow(e.ListSourceRow) returns that row.
        ''' </summary>
        Private Sub PopulateRows()
            Dim count As Integer = If(_list Is Nothing, 0, _list.Count)
            Dim identity As New List(Of Integer)(count)
            For i As Integer = 0 To count - 1
                identity.Add(i)
            Next
            _handles = identity
            Dim kept As New List(Of Integer)(count)
            For i As Integer = 0 To count - 1
                Dim args As New RowFilterEventArgs(i)
                RaiseEvent CustomRowFilter(Me, args)
                If args.Handled AndAlso Not args.Visible Then Continue For
                If _findText <> "" AndAlso Not MatchesFindText(i) Then Continue For
                kept.Add(i)
            Next
            Dim sorts As New List(Of GridColumnSortInfo)
            For Each info As GridColumnSortInfo In SortInfo
                If info.Column IsNot Nothing AndAlso info.Column.FieldName <> "" Then sorts.Add(info)
            Next
            If sorts.Count > 0 Then
                Dim keys As New Dictionary(Of Integer, Object())
                For Each i As Integer In kept
                    Dim values(sorts.Count - 1) As Object
                    For s As Integer = 0 To sorts.Count - 1
                        values(s) = GetListValue(i, sorts(s).Column.FieldName)
                    Next
                    keys(i) = values
                Next
                kept.Sort(Function(a, b)
                              For s As Integer = 0 To sorts.Count - 1
                                  Dim c As Integer = CompareValues(keys(a)(s), keys(b)(s))
                                  If sorts(s).SortOrder = ColumnSortOrder.Descending Then c = -c
                                  If c <> 0 Then Return c
                              Next
                              Return a.CompareTo(b)
                          End Function)
            End If
            _handles = kept
            If _handles.Count = 0 Then
                _focused = InvalidRowHandle
            ElseIf _focused = InvalidRowHandle OrElse _focused < 0 Then
                _focused = 0
            ElseIf _focused >= _handles.Count Then
                _focused = _handles.Count - 1
            End If
        End Sub

        Private Shared Function CompareValues(a As Object, b As Object) As Integer
            Dim aNull As Boolean = a Is Nothing OrElse IsDBNull(a)
            Dim bNull As Boolean = b Is Nothing OrElse IsDBNull(b)
            If aNull OrElse bNull Then Return If(aNull, 0, 1) - If(bNull, 0, 1)
            Try
                If TypeOf a Is String OrElse TypeOf b Is String Then Return String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase)
                Return Comparer.Default.Compare(a, b)
            Catch
                Return String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase)
            End Try
        End Function

        Private Function MatchesFindText(listIndex As Integer) As Boolean
            For Each c As GridColumn In Columns
                If Not c.Visible Then Continue For
                Dim text As String = c.RealColumnEdit.GetDisplayText(GetListValue(listIndex, c.FieldName))
                If text IsNot Nothing AndAlso text.IndexOf(_findText, StringComparison.CurrentCultureIgnoreCase) >= 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>Value of a field (DataRowView column or public property) of a data source row.</summary>
        Private Function GetListValue(listIndex As Integer, fieldName As String) As Object
            If _list Is Nothing OrElse listIndex < 0 OrElse listIndex >= _list.Count OrElse String.IsNullOrEmpty(fieldName) Then Return Nothing
            Dim pd As PropertyDescriptor = FindProperty(fieldName)
            If pd Is Nothing Then Return Nothing
            Return pd.GetValue(_list(listIndex))
        End Function

        Private Function FindProperty(fieldName As String) As PropertyDescriptor
            If _props Is Nothing OrElse String.IsNullOrEmpty(fieldName) Then Return Nothing
            Return _props.Find(fieldName, True)
        End Function

        ''' <summary>Type of a field of the bound list, or Nothing when the field does not exist.</summary>
        Public Function GetFieldType(fieldName As String) As Type
            Dim pd As PropertyDescriptor = FindProperty(fieldName)
            If pd Is Nothing Then Return Nothing
            Return pd.PropertyType
        End Function
#End Region

#Region "Rows and cells"
        ''' <summary>Number of shown rows (after filtering).</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                Return _handles.Count
            End Get
        End Property

        Public Function IsValidRowHandle(rowHandle As Integer) As Boolean
            Return rowHandle >= 0 AndAlso rowHandle < _handles.Count
        End Function

        ''' <summary>Always False: this view does not group rows.</summary>
        Public Function IsGroupRow(rowHandle As Integer) As Boolean
            ' Always False in this stub, unlike DevExpress's GridView, which gives group rows
            ' negative handles and returns True for them once columns are grouped.
            Return False
        End Function

        Public Function GetDataSourceRowIndex(rowHandle As Integer) As Integer
            If Not IsValidRowHandle(rowHandle) Then Return InvalidRowHandle
            Return _handles(rowHandle)
        End Function

        Public Function GetRowHandle(dataSourceIndex As Integer) As Integer
            Dim h As Integer = _handles.IndexOf(dataSourceIndex)
            Return If(h < 0, InvalidRowHandle, h)
        End Function

        Public Function GetFocusedDataSourceRowIndex() As Integer
            Return GetDataSourceRowIndex(_focused)
        End Function

        ''' <summary>The row object: a DataRowView for a DataTable, the element for a list; Nothing for an invalid handle.</summary>
        Public Function GetRow(rowHandle As Integer) As Object
            If Not IsValidRowHandle(rowHandle) Then Return Nothing
            Return _list(_handles(rowHandle))
        End Function

        Public Function GetFocusedRow() As Object
            Return GetRow(_focused)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, column As GridColumn) As Object
            If column Is Nothing Then Return Nothing
            Return GetRowCellValue(rowHandle, column.FieldName)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            If Not IsValidRowHandle(rowHandle) Then Return Nothing
            Return GetListValue(_handles(rowHandle), fieldName)
        End Function

        Public Function GetFocusedRowCellValue(column As GridColumn) As Object
            Return GetRowCellValue(_focused, column)
        End Function

        Public Function GetFocusedRowCellValue(fieldName As String) As Object
            Return GetRowCellValue(_focused, fieldName)
        End Function

        ''' <summary>Cell text as shown (through the column's editor: image combo description, check texts...).</summary>
        Public Function GetRowCellDisplayText(rowHandle As Integer, column As GridColumn) As String
            If column Is Nothing OrElse Not IsValidRowHandle(rowHandle) Then Return ""
            Return column.RealColumnEdit.GetDisplayText(GetRowCellValue(rowHandle, column))
        End Function

        Public Function GetFocusedRowCellDisplayText(column As GridColumn) As String
            Return GetRowCellDisplayText(_focused, column)
        End Function

        ''' <summary>Writes a cell value into the DataRow or object, converted to the field's type.</summary>
        Public Sub SetRowCellValue(rowHandle As Integer, column As GridColumn, value As Object)
            If column Is Nothing OrElse Not IsValidRowHandle(rowHandle) Then Return
            Dim pd As PropertyDescriptor = FindProperty(column.FieldName)
            If pd Is Nothing OrElse pd.IsReadOnly Then Return
            Dim target As Type = If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType)
            If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso target IsNot GetType(Object) AndAlso Not target.IsInstanceOfType(value) Then
                Try
                    value = Convert.ChangeType(value, target)
                Catch
                End Try
            End If
            pd.SetValue(_list(_handles(rowHandle)), value)
            If _bindingList Is Nothing Then
                PopulateRows()
                If IsShown Then GridControl.OnViewDataChanged(True)
            End If
        End Sub
#End Region

#Region "Focus"
        ''' <summary>Focused row handle; InvalidRowHandle when there are no rows. Moving it posts an open editor.</summary>
        Public Property FocusedRowHandle As Integer
            Get
                Return _focused
            End Get
            Set(value As Integer)
                If _handles.Count = 0 Then
                    value = InvalidRowHandle
                ElseIf value < 0 Then
                    value = 0
                ElseIf value >= _handles.Count Then
                    value = _handles.Count - 1
                End If
                If value = _focused Then Return
                CloseEditor()
                _focused = value
                If IsShown Then GridControl.OnViewFocusChanged()
            End Set
        End Property

        Public Property FocusedColumn As GridColumn
            Get
                Return _focusedColumn
            End Get
            Set(value As GridColumn)
                If value Is _focusedColumn Then Return
                CloseEditor()
                _focusedColumn = value
                If IsShown Then GridControl.OnViewFocusChanged()
            End Set
        End Property

        ''' <summary>Moves the focus by delta rows (clamped to the shown rows).</summary>
        Public Sub MoveBy(delta As Integer)
            If _handles.Count = 0 Then Return
            FocusedRowHandle = Math.Max(0, _focused) + delta
        End Sub

        Public Sub MoveLast()
            If _handles.Count > 0 Then FocusedRowHandle = _handles.Count - 1
        End Sub

        ''' <summary>Sets the focus from the grid display without echoing it back.</summary>
        Friend Sub SetFocusFromDisplay(rowHandle As Integer, column As GridColumn)
            If IsValidRowHandle(rowHandle) AndAlso rowHandle <> _focused Then
                CloseEditor()
                _focused = rowHandle
            End If
            If column IsNot Nothing AndAlso column IsNot _focusedColumn Then
                CloseEditor()
                _focusedColumn = column
            End If
        End Sub
#End Region

#Region "Selection"
        ''' <summary>Multi-selection is on (GridView: OptionsSelection.MultiSelect).</summary>
        Protected Overridable ReadOnly Property MultiSelectEnabled As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>Boolean field that stores the selection (GridView: OptionsSelection.CheckBoxSelectorField).</summary>
        Protected Overridable ReadOnly Property SelectorField As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>True when the row is selected; without multi-selection only the focused row is selected.</summary>
        Public Function IsRowSelected(rowHandle As Integer) As Boolean
            If Not IsValidRowHandle(rowHandle) Then Return False
            If Not MultiSelectEnabled Then Return rowHandle = _focused
            If SelectorField <> "" AndAlso FindProperty(SelectorField) IsNot Nothing Then
                Dim v As Object = GetRowCellValue(rowHandle, SelectorField)
                Return v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Convert.ToBoolean(v)
            End If
            Return _selected.Contains(_handles(rowHandle))
        End Function

        Public Sub SelectRow(rowHandle As Integer)
            SetRowSelected(rowHandle, True)
        End Sub

        Public Sub UnSelectRow(rowHandle As Integer)
            SetRowSelected(rowHandle, False)
        End Sub

        ''' <summary>Selects or unselects a row (writing the selector field when there is one) and raises SelectionChanged.</summary>
        Friend Sub SetRowSelected(rowHandle As Integer, selected As Boolean)
            If Not IsValidRowHandle(rowHandle) Then Return
            If Not MultiSelectEnabled Then
                If selected Then FocusedRowHandle = rowHandle
                Return
            End If
            If IsRowSelected(rowHandle) = selected Then Return
            Dim listIndex As Integer = _handles(rowHandle)
            If SelectorField <> "" AndAlso FindProperty(SelectorField) IsNot Nothing Then
                Dim pd As PropertyDescriptor = FindProperty(SelectorField)
                pd.SetValue(_list(listIndex), selected)
            ElseIf selected Then
                _selected.Add(listIndex)
            Else
                _selected.Remove(listIndex)
            End If
            RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs())
            If IsShown Then GridControl.OnViewDataChanged(False)
        End Sub

        Public Sub ClearSelection()
            For h As Integer = 0 To _handles.Count - 1
                If MultiSelectEnabled AndAlso IsRowSelected(h) Then SetRowSelected(h, False)
            Next
            _selected.Clear()
        End Sub

        ''' <summary>Handles of the selected shown rows, in display order.</summary>
        Public Function GetSelectedRows() As Integer()
            Dim result As New List(Of Integer)
            For h As Integer = 0 To _handles.Count - 1
                If IsRowSelected(h) Then result.Add(h)
            Next
            Return result.ToArray()
        End Function
#End Region

#Region "In-place editor"
        Protected Overridable ReadOnly Property ViewEditable As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overridable ReadOnly Property ViewReadOnly As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>The open cell editor (a CheckEdit for check columns, else a TextEdit), or Nothing.</summary>
        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                Return _activeEditor
            End Get
        End Property

        ''' <summary>
        ''' Raises ShowingEditor, then opens an editor on the focused cell when the view and column
        ''' allow editing and no handler cancelled, then raises ShownEditor. The editor is read-only
        ''' when the view or column is at the time it opens.
        ''' </summary>
        Public Sub ShowEditor()
            HideEditor()
            Dim column As GridColumn = _focusedColumn
            If column Is Nothing OrElse Not IsValidRowHandle(_focused) Then Return
            If Not ViewEditable OrElse Not column.OptionsColumn.AllowEdit Then Return
            Dim showing As New System.ComponentModel.CancelEventArgs()
            RaiseEvent ShowingEditor(Me, showing)
            If showing.Cancel Then Return
            Dim value As Object = GetRowCellValue(_focused, column)
            Dim editor As BaseEdit
            ' This stub only ever creates a CheckEdit or a TextEdit, unlike DevExpress, which
            ' builds the in-place editor from the column's repository item (lookup, combo, date
            ' and so on).
            If TypeOf column.RealColumnEdit Is RepositoryItemCheckEdit Then
                editor = New CheckEdit()
            Else
                editor = New TextEdit()
            End If
            editor.EditValue = value
            editor.Properties.ReadOnly = ViewReadOnly OrElse column.OptionsColumn.ReadOnly
            _editorOriginal = editor.EditValue
            _activeEditor = editor
            RaiseEvent ShownEditor(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Writes the editor's value into the focused row when it changed and the editor is not read-only.</summary>
        Public Function PostEditor() As Boolean
            ' Always returns True in this stub and raises no validation event, unlike DevExpress,
            ' where PostEditor raises ValidatingEditor and returns False when the value is
            ' rejected.
            Dim editor As BaseEdit = _activeEditor
            If editor Is Nothing OrElse _focusedColumn Is Nothing Then Return True
            If editor.Properties.ReadOnly OrElse _focusedColumn.OptionsColumn.ReadOnly Then Return True
            If Object.Equals(editor.EditValue, _editorOriginal) Then Return True
            _editorOriginal = editor.EditValue
            SetRowCellValue(_focused, _focusedColumn, editor.EditValue)
            Return True
        End Function

        Public Sub HideEditor()
            If _activeEditor Is Nothing Then Return
            Dim editor As BaseEdit = _activeEditor
            _activeEditor = Nothing
            editor.Dispose()
        End Sub

        ''' <summary>Posts the editor's value and closes it.</summary>
        Public Function CloseEditor() As Boolean
            If _activeEditor Is Nothing Then Return True
            PostEditor()
            HideEditor()
            Return True
        End Function
#End Region

#Region "Find"
        ''' <summary>Keeps only rows where a shown column's text contains the given text ("" clears).</summary>
        Public Sub ApplyFindFilter(text As String)
            ' The trimmed text is matched as one case-insensitive substring against the display
            ' text of visible columns, unlike DevExpress's find panel, which parses the text into
            ' search conditions.
            _findText = If(text, "").Trim()
            RefreshData()
        End Sub

        Friend ReadOnly Property FindText As String
            Get
                Return _findText
            End Get
        End Property

        ''' <summary>There are no column filters; re-reads the rows.</summary>
        Public Sub ClearColumnsFilter()
            ' Only re-reads the rows in this stub, since it keeps no column filters, unlike
            ' DevExpress, where this clears the view's column filter conditions.
            RefreshData()
        End Sub
#End Region

    End Class
#End Region

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

#Region "Enums and options"
    Public Enum GridMultiSelectMode
        RowSelect = 0
        CheckBoxRowSelect
    End Enum

    ''' <summary>
    ''' Only Editable and ReadOnly are read by this view; AllowAddRows, AllowDeleteRows and
    ''' AutoExpandAllGroups are stored but change nothing here, unlike DevExpress, where they
    ''' control the new-item row, row deletion and group expansion.
    ''' </summary>
    Public Class GridOptionsBehavior
        Public Property AllowAddRows As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowDeleteRows As DefaultBoolean = DefaultBoolean.Default
        Public Property AutoExpandAllGroups As Boolean
        Public Property Editable As Boolean = True
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class GridOptionsCustomization
        Public Property AllowFilter As Boolean = True
        Public Property AllowGroup As Boolean = True
        Public Property AllowSort As Boolean = True
    End Class

    Public Class GridOptionsDetail
        Public Property ShowDetailTabs As Boolean = True
    End Class

    Public Class GridOptionsFind
        Friend Owner As GridView
        Private _alwaysVisible As Boolean

        Public Property AllowFindPanel As Boolean = True

        Public Property AlwaysVisible As Boolean
            Get
                Return _alwaysVisible
            End Get
            Set(value As Boolean)
                _alwaysVisible = value
                Owner.OnColumnsChanged()
            End Set
        End Property
    End Class

    Public Class GridOptionsMenu
        Public Property EnableGroupPanelMenu As Boolean = True
    End Class

    Public Class GridOptionsSelection
        Friend Owner As GridView
        Private _multiSelect As Boolean
        Private _mode As GridMultiSelectMode = GridMultiSelectMode.RowSelect
        Private _selectorField As String = ""

        Public Property EnableAppearanceFocusedCell As Boolean = True
        Public Property EnableAppearanceFocusedRow As Boolean = True
        Public Property ShowCheckBoxSelectorInColumnHeader As DefaultBoolean = DefaultBoolean.Default

        Public Property MultiSelect As Boolean
            Get
                Return _multiSelect
            End Get
            Set(value As Boolean)
                _multiSelect = value
                Owner.OnColumnsChanged()
            End Set
        End Property

        Public Property MultiSelectMode As GridMultiSelectMode
            Get
                Return _mode
            End Get
            Set(value As GridMultiSelectMode)
                _mode = value
                Owner.OnColumnsChanged()
            End Set
        End Property

        ''' <summary>Boolean field or property that holds each row's selection.</summary>
        Public Property CheckBoxSelectorField As String
            Get
                Return _selectorField
            End Get
            Set(value As String)
                _selectorField = If(value, "")
                Owner.OnColumnsChanged()
            End Set
        End Property
    End Class

    Public Class GridOptionsView
        Friend Owner As GridView
        Private _showIndicator As Boolean = True
        Private _showViewCaption As Boolean

        Public Property ShowFooter As Boolean
        Public Property ShowGroupPanel As Boolean = True

        Public Property ShowIndicator As Boolean
            Get
                Return _showIndicator
            End Get
            Set(value As Boolean)
                _showIndicator = value
                Owner.OnColumnsChanged()
            End Set
        End Property

        Public Property ShowViewCaption As Boolean
            Get
                Return _showViewCaption
            End Get
            Set(value As Boolean)
                _showViewCaption = value
                Owner.OnColumnsChanged()
            End Set
        End Property
    End Class
#End Region

#Region "Event arguments"
    ''' <summary>Arguments of RowClick: the mouse data and the clicked row.</summary>
    Public Class RowClickEventArgs
        Inherits DXMouseEventArgs

        ''' <summary>
        ''' Holds only the mouse data in this stub, unlike DevExpress's RowClickEventArgs, which
        ''' also exposes the clicked RowHandle.
        ''' </summary>
        Public Sub New(e As MouseEventArgs)
            MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        End Sub
    End Class

    Public Delegate Sub RowClickEventHandler(sender As Object, e As RowClickEventArgs)

    ''' <summary>Arguments of RowStyle: the row painted and its appearance (BackColor starts as the grid's cell colour).</summary>
    Public Class RowStyleEventArgs
        Inherits EventArgs

        Public Sub New(rowHandle As Integer, appearance As AppearanceObject)
            Me.RowHandle = rowHandle
            Me.Appearance = appearance
        End Sub

        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Delegate Sub RowStyleEventHandler(sender As Object, e As RowStyleEventArgs)
#End Region

    ''' <summary>The table view of a GridControl: options, row colouring, row clicks and hit testing.</summary>
    Public Class GridView
        Inherits Base.ColumnView

        Public Event RowClick As RowClickEventHandler
        Public Event RowStyle As RowStyleEventHandler

        Private _findPanelVisible As Boolean

        Public Sub New()
            OptionsFind = New GridOptionsFind With {.Owner = Me}
            OptionsSelection = New GridOptionsSelection With {.Owner = Me}
            OptionsView = New GridOptionsView With {.Owner = Me}
        End Sub

        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsCustomization As New GridOptionsCustomization
        Public ReadOnly Property OptionsDetail As New GridOptionsDetail
        Public ReadOnly Property OptionsFind As GridOptionsFind
        Public ReadOnly Property OptionsMenu As New GridOptionsMenu
        Public ReadOnly Property OptionsSelection As GridOptionsSelection
        Public ReadOnly Property OptionsView As GridOptionsView
        Public ReadOnly Property GroupSummary As New GridSummaryItemCollection
        Public Property GroupCount As Integer
        Public Property GroupPanelText As String = ""
        Public Property ActiveFilterEnabled As Boolean = True

        Protected Overrides ReadOnly Property MultiSelectEnabled As Boolean
            Get
                Return OptionsSelection.MultiSelect
            End Get
        End Property

        Protected Overrides ReadOnly Property SelectorField As String
            Get
                If Not OptionsSelection.MultiSelect OrElse OptionsSelection.MultiSelectMode <> GridMultiSelectMode.CheckBoxRowSelect Then Return ""
                Return OptionsSelection.CheckBoxSelectorField
            End Get
        End Property

        ''' <summary>A check box column for selecting rows is shown.</summary>
        Friend ReadOnly Property ShowsSelectorColumn As Boolean
            Get
                Return OptionsSelection.MultiSelect AndAlso OptionsSelection.MultiSelectMode = GridMultiSelectMode.CheckBoxRowSelect
            End Get
        End Property

        Protected Overrides ReadOnly Property ViewEditable As Boolean
            Get
                Return OptionsBehavior.Editable
            End Get
        End Property

        Protected Overrides ReadOnly Property ViewReadOnly As Boolean
            Get
                Return OptionsBehavior.ReadOnly
            End Get
        End Property

        ''' <summary>The find box above the rows is shown.</summary>
        Friend ReadOnly Property FindPanelVisible As Boolean
            Get
                Return _findPanelVisible OrElse OptionsFind.AlwaysVisible
            End Get
        End Property

        Public Sub ShowFindPanel()
            _findPanelVisible = True
            OnColumnsChanged()
        End Sub

        ''' <summary>Sizes the shown columns to their contents.</summary>
        Public Sub BestFitColumns()
            If IsShown Then GridControl.BestFitColumns()
        End Sub

        ''' <summary>What is under a point given in grid-control client coordinates.</summary>
        Public Function CalcHitInfo(pt As Point) As GridHitInfo
            If Not IsShown Then Return New GridHitInfo
            Return GridControl.CalcHitInfo(pt)
        End Function

        ''' <summary>Raises RowStyle for a row; returns the appearance the handlers left.</summary>
        Friend Function RaiseRowStyle(rowHandle As Integer, backColor As Color) As AppearanceObject
            Dim appearance As New AppearanceObject With {.BackColor = backColor}
            RaiseEvent RowStyle(Me, New RowStyleEventArgs(rowHandle, appearance))
            Return appearance
        End Function

        Friend Sub RaiseRowClick(e As RowClickEventArgs)
            RaiseEvent RowClick(Me, e)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo

    ''' <summary>What lies under a point of the grid: row, cell, column.</summary>
    Public Class GridHitInfo
        Public Property RowHandle As Integer = Base.ColumnView.InvalidRowHandle
        Public Property Column As GridColumn
        Public Property InRow As Boolean
        Public Property InRowCell As Boolean
        ''' <summary>The point is on the row-selection check box.</summary>
        Friend Property InSelector As Boolean

        Public ReadOnly Property InDataRow As Boolean
            Get
                Return InRow AndAlso RowHandle >= 0
            End Get
        End Property
    End Class

End Namespace
