' Stand-in for DevExpress WinForms (XtraTreeList): builds a tree from a flat list and shows it in an inner TreeView.
Imports System.Collections.ObjectModel
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList.Columns

    ''' <summary>A tree list column: the field shown and its place.</summary>
    Public Class TreeListColumn
        Inherits Component

        Public Property Name As String = ""
        Public Property Caption As String = ""
        Public Property FieldName As String = ""
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer = -1
    End Class

    Public Class TreeListColumnCollection
        Inherits DevExpress.Utils.ItemCollection(Of TreeListColumn)

        Private ReadOnly _owner As TreeList

        Public Sub New(owner As TreeList)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As TreeListColumn)
            MyBase.InsertItem(index, item)
            _owner.RefreshDataSource()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    ''' <summary>A node of the tree: one data source record, its parent and children.</summary>
    Public Class TreeListNode
        Friend ReadOnly ViewNode As TreeNode

        Friend Sub New(treeList As TreeList, record As Object, parent As TreeListNode)
            Me.TreeList = treeList
            Me.Record = record
            ParentNode = parent
            Nodes = New TreeListNodes()
            ViewNode = New TreeNode With {.Tag = Me}
        End Sub

        Public ReadOnly Property TreeList As TreeList
        Public ReadOnly Property ParentNode As TreeListNode
        Public ReadOnly Property Nodes As TreeListNodes
        Friend ReadOnly Property Record As Object

        ''' <summary>Depth: 0 for a root node.</summary>
        Public ReadOnly Property Level As Integer
            Get
                Dim depth As Integer = 0
                Dim p As TreeListNode = ParentNode
                While p IsNot Nothing
                    depth += 1
                    p = p.ParentNode
                End While
                Return depth
            End Get
        End Property

        ''' <summary>Value of a field of this node's record.</summary>
        Public Function GetValue(fieldName As String) As Object
            Return TreeList.GetRecordValue(Record, fieldName)
        End Function

        Public Function GetValue(column As TreeListColumn) As Object
            If column Is Nothing Then Return Nothing
            Return GetValue(column.FieldName)
        End Function

        Public Function GetDisplayText(column As TreeListColumn) As String
            Dim v As Object = GetValue(column)
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return Convert.ToString(v)
        End Function
    End Class

    Public Class TreeListNodes
        Inherits Collection(Of TreeListNode)
    End Class

End Namespace

Namespace DevExpress.XtraTreeList

    Public Class TreeListOptionsBehavior
        ''' <summary>
        ''' Only stored: this stub has no in-place editors and nothing reads this value, whereas in
        ''' DevExpress it decides whether users can edit cell values inside the tree list.
        ''' </summary>
        Public Property Editable As Boolean = True
    End Class

    ''' <summary>
    ''' Tree list over a flat data source: each record whose ParentFieldName value equals another
    ''' record's KeyFieldName value becomes that record's child; the others are roots. Shown in an
    ''' inner TreeView, each node's text being its shown columns' values.
    ''' </summary>
    Public Class TreeList
        Inherits Control
        Implements ISupportInitialize

        Private _dataSource As Object
        Private _keyFieldName As String = "ID"
        Private _parentFieldName As String = "ParentID"
        Private _initCount As Integer
        Private _list As IList
        Private _props As PropertyDescriptorCollection
        Private ReadOnly _view As TreeView

        Public Sub New()
            Columns = New TreeListColumnCollection(Me)
            Nodes = New TreeListNodes()
            _view = New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False, .FullRowSelect = True}
            AddHandler _view.MouseDoubleClick, Sub(s, e) OnMouseDoubleClick(e)
            AddHandler _view.MouseDown, AddressOf View_MouseDown
            AddHandler _view.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler _view.Click, Sub(s, e) OnClick(e)
            AddHandler _view.KeyDown, Sub(s, e) OnKeyDown(e)
            Controls.Add(_view)
            Size = New Size(300, 200)
        End Sub

        Public ReadOnly Property Columns As TreeListColumnCollection
        Public ReadOnly Property Nodes As TreeListNodes
        Public ReadOnly Property OptionsBehavior As New TreeListOptionsBehavior
        Public Property CustomizationFormBounds As Rectangle

        ''' <summary>The flat list (returned as given).</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                RefreshDataSource()
            End Set
        End Property

        Public Property KeyFieldName As String
            Get
                Return _keyFieldName
            End Get
            Set(value As String)
                _keyFieldName = If(value, "")
                RefreshDataSource()
            End Set
        End Property

        Public Property ParentFieldName As String
            Get
                Return _parentFieldName
            End Get
            Set(value As String)
                _parentFieldName = If(value, "")
                RefreshDataSource()
            End Set
        End Property

        ''' <summary>The selected node, or Nothing.</summary>
        Public Property FocusedNode As TreeListNode
            Get
                If _view.SelectedNode Is Nothing Then Return Nothing
                Return TryCast(_view.SelectedNode.Tag, TreeListNode)
            End Get
            Set(value As TreeListNode)
                _view.SelectedNode = If(value Is Nothing, Nothing, value.ViewNode)
            End Set
        End Property

        ''' <summary>The record of a node, or Nothing for Nothing.</summary>
        Public Function GetDataRecordByNode(node As TreeListNode) As Object
            If node Is Nothing Then Return Nothing
            Return node.Record
        End Function

        Public Sub ExpandAll()
            _view.ExpandAll()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then RefreshDataSource()
        End Sub

        Friend Function GetRecordValue(record As Object, fieldName As String) As Object
            If record Is Nothing OrElse String.IsNullOrEmpty(fieldName) Then Return Nothing
            Dim pd As PropertyDescriptor = If(_props IsNot Nothing, _props.Find(fieldName, True), Nothing)
            If pd Is Nothing Then pd = TypeDescriptor.GetProperties(record).Find(fieldName, True)
            If pd Is Nothing Then Return Nothing
            Return pd.GetValue(record)
        End Function

        Private Shared Function KeyOf(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            Return Convert.ToString(value).Trim()
        End Function

        ''' <summary>Rebuilds the nodes from the data source, keeping the focused record when it is still there.</summary>
        Public Sub RefreshDataSource()
            If _initCount > 0 Then Return
            Dim focusedRecord As Object = GetDataRecordByNode(FocusedNode)
            Nodes.Clear()
            _view.BeginUpdate()
            Try
                _view.Nodes.Clear()
                Dim source As Object = _dataSource
                If TypeOf source Is IListSource Then source = DirectCast(source, IListSource).GetList()
                _list = TryCast(source, IList)
                If _list Is Nothing Then Return
                _props = ListBindingHelper.GetListItemProperties(_list)
                Dim byKey As New Dictionary(Of String, TreeListNode)(StringComparer.OrdinalIgnoreCase)
                Dim created As New List(Of TreeListNode)
                For Each record As Object In _list
                    Dim node As New TreeListNode(Me, record, Nothing)
                    created.Add(node)
                    Dim key As String = KeyOf(GetRecordValue(record, _keyFieldName))
                    If key IsNot Nothing AndAlso Not byKey.ContainsKey(key) Then byKey(key) = node
                Next
                Dim built As New Dictionary(Of TreeListNode, TreeListNode)
                For Each node As TreeListNode In created
                    AttachNode(node, byKey, built, New HashSet(Of TreeListNode))
                Next
                Dim target As TreeListNode = Nothing
                For Each node As TreeListNode In built.Values
                    node.ViewNode.Text = NodeText(node)
                    If focusedRecord IsNot Nothing AndAlso node.Record Is focusedRecord Then target = node
                Next
                If target IsNot Nothing Then
                    _view.SelectedNode = target.ViewNode
                ElseIf _view.Nodes.Count > 0 Then
                    _view.SelectedNode = _view.Nodes(0)
                End If
            Finally
                _view.EndUpdate()
            End Try
        End Sub

        ''' <summary>Creates the final node of a record under its parent's final node (parents first; a key cycle makes a root).</summary>
        Private Function AttachNode(node As TreeListNode, byKey As Dictionary(Of String, TreeListNode),
                                   built As Dictionary(Of TreeListNode, TreeListNode), visiting As HashSet(Of TreeListNode)) As TreeListNode
            If built.ContainsKey(node) Then Return built(node)
            visiting.Add(node)
            Dim parentKey As String = KeyOf(GetRecordValue(node.Record, _parentFieldName))
            Dim parentSource As TreeListNode = Nothing
            If parentKey IsNot Nothing AndAlso byKey.ContainsKey(parentKey) Then parentSource = byKey(parentKey)
            If parentSource Is node OrElse (parentSource IsNot Nothing AndAlso visiting.Contains(parentSource)) Then parentSource = Nothing
            Dim parent As TreeListNode = Nothing
            If parentSource IsNot Nothing Then parent = AttachNode(parentSource, byKey, built, visiting)
            Dim final As New TreeListNode(Me, node.Record, parent)
            If parent Is Nothing Then
                Nodes.Add(final)
                _view.Nodes.Add(final.ViewNode)
            Else
                parent.Nodes.Add(final)
                parent.ViewNode.Nodes.Add(final.ViewNode)
            End If
            built(node) = final
            Return final
        End Function

        ''' <summary>Text of a node: its shown columns' values, in VisibleIndex order.</summary>
        Private Function NodeText(node As TreeListNode) As String
            Dim shown As New List(Of TreeListColumn)
            For Each c As TreeListColumn In Columns
                If c.Visible AndAlso c.VisibleIndex >= 0 Then shown.Add(c)
            Next
            shown.Sort(Function(a, b) a.VisibleIndex.CompareTo(b.VisibleIndex))
            Dim parts As New List(Of String)
            For Each c As TreeListColumn In shown
                parts.Add(node.GetDisplayText(c))
            Next
            If parts.Count = 0 Then Return Convert.ToString(node.Record)
            ' This stub joins the shown columns into one text line per TreeView node and has no
            ' column headers; the DevExpress TreeList draws each visible column as its own cell
            ' under a header.
            Return String.Join("  |  ", parts)
        End Function

        ''' <summary>A right or left click selects the node under the mouse before handlers run.</summary>
        Private Sub View_MouseDown(sender As Object, e As MouseEventArgs)
            Dim hit As TreeNode = _view.GetNodeAt(e.Location)
            If hit IsNot Nothing Then _view.SelectedNode = hit
            OnMouseDown(e)
        End Sub
    End Class

End Namespace
