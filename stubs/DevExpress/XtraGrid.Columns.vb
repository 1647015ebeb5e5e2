' Stand-in for DevExpress WinForms (XtraGrid columns, sort infos, summaries and enums).
Imports System.Collections.ObjectModel
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base

Namespace DevExpress.XtraGrid

    Public Enum ColumnSortMode
        [Default] = 0
        Value
    End Enum

#Region "Summaries"
    ''' <summary>Footer/group summary definition (the designer's values; not shown here).</summary>
    Public MustInherit Class GridSummaryItem
    End Class

    Public Class GridColumnSummaryItem
        Inherits GridSummaryItem

        ''' <summary>
        ''' All three arguments are ignored, so the item keeps no summary type, field or format and
        ''' no footer total is produced; in DevExpress they become the item's SummaryType, FieldName
        ''' and DisplayFormat.
        ''' </summary>
        Public Sub New(summaryType As SummaryItemType, fieldName As String, displayFormat As String)
        End Sub
    End Class

    Public Class GridGroupSummaryItem
        Inherits GridSummaryItem

        ''' <summary>
        ''' All arguments are ignored here as well; in DevExpress they set the group summary's type,
        ''' field, footer column and display format.
        ''' </summary>
        Public Sub New(summaryType As SummaryItemType, fieldName As String, showInGroupColumnFooter As Columns.GridColumn, displayFormat As String)
        End Sub
    End Class

    Public Class GridSummaryItemCollection
        Inherits DevExpress.Utils.ItemCollection(Of GridSummaryItem)
    End Class
#End Region

End Namespace

Namespace DevExpress.XtraGrid.Columns

    ''' <summary>Edit/focus/sort options of a column.</summary>
    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property AllowFocus As Boolean = True
        Public Property AllowSort As DefaultBoolean = DefaultBoolean.Default
        Public Property [ReadOnly] As Boolean
    End Class

    ''' <summary>
    ''' A grid column: FieldName names the DataTable column or public property shown; Visible and
    ''' VisibleIndex give its place; ColumnEdit the repository item that shows/edits its cells.
    ''' </summary>
    Public Class GridColumn
        Inherits Component

        Private _caption As String = ""
        Private _fieldName As String = ""
        Private _visibleIndex As Integer = -1
        Private _width As Integer = 75
        Private _columnEdit As RepositoryItem
        Private Shared ReadOnly DefaultTextItem As New RepositoryItemTextEdit
        Private Shared ReadOnly DefaultCheckItem As New RepositoryItemCheckEdit

        ''' <summary>The view that owns the column (set when the column is added).</summary>
        Public Property View As ColumnView

        Public Property Name As String = ""
        Public Property MaxWidth As Integer
        Public Property MinWidth As Integer = 20
        Public Property SortMode As ColumnSortMode = ColumnSortMode.Default
        Public Property ToolTip As String = ""
        Public Property UnboundType As UnboundColumnType
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property AppearanceCell As New AppearanceObject
        Public ReadOnly Property ImageOptions As New GridColumnImageOptions
        Public ReadOnly Property Summary As New GridSummaryItemCollection

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                OnChanged()
            End Set
        End Property

        Public Property FieldName As String
            Get
                Return _fieldName
            End Get
            Set(value As String)
                _fieldName = If(value, "")
                OnChanged()
            End Set
        End Property

        ''' <summary>Display position; -1 = hidden.</summary>
        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                ' Only this column changes, so two columns can end up with the same index;
                ' DevExpress instead moves the column to that position and renumbers the other
                ' visible columns.
                _visibleIndex = If(value < 0, -1, value)
                OnChanged()
            End Set
        End Property

        ''' <summary>True when VisibleIndex >= 0; showing a hidden column puts it last.</summary>
        Public Property Visible As Boolean
            Get
                Return _visibleIndex >= 0
            End Get
            Set(value As Boolean)
                If value = Visible Then Return
                If Not value Then
                    VisibleIndex = -1
                Else
                    Dim last As Integer = -1
                    If View IsNot Nothing Then
                        For Each c As GridColumn In View.Columns
                            last = Math.Max(last, c.VisibleIndex)
                        Next
                    End If
                    VisibleIndex = last + 1
                End If
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                OnChanged()
            End Set
        End Property

        Public Property ColumnEdit As RepositoryItem
            Get
                Return _columnEdit
            End Get
            Set(value As RepositoryItem)
                _columnEdit = value
                OnChanged()
            End Set
        End Property

        ''' <summary>ColumnEdit, or the default editor: a check box for Boolean fields, else a text box.</summary>
        Public ReadOnly Property RealColumnEdit As RepositoryItem
            Get
                If _columnEdit IsNot Nothing Then Return _columnEdit
                If View IsNot Nothing AndAlso View.GetFieldType(_fieldName) Is GetType(Boolean) Then Return DefaultCheckItem
                Return DefaultTextItem
            End Get
        End Property

        Private Sub OnChanged()
            If View IsNot Nothing Then View.OnColumnsChanged()
        End Sub

        Public Overrides Function ToString() As String
            Return If(_caption <> "", _caption, _fieldName)
        End Function
    End Class

    ''' <summary>Columns of a view; the designer adds them with AddRange.</summary>
    Public Class GridColumnCollection
        Inherits DevExpress.Utils.ItemCollection(Of GridColumn)

        Private ReadOnly _view As ColumnView

        Public Sub New(view As ColumnView)
            _view = view
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            MyBase.InsertItem(index, item)
            item.View = _view
            _view.OnColumnsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).View = Nothing
            MyBase.RemoveItem(index)
            _view.OnColumnsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c As GridColumn In Me
                c.View = Nothing
            Next
            MyBase.ClearItems()
            _view.OnColumnsChanged()
        End Sub
    End Class

    ''' <summary>Sort order of one column.</summary>
    Public Class GridColumnSortInfo
        Public Property Column As GridColumn
        Public Property SortOrder As ColumnSortOrder

        Public Sub New(column As GridColumn, sortOrder As ColumnSortOrder)
            Me.Column = column
            Me.SortOrder = sortOrder
        End Sub
    End Class

    Public Class GridColumnSortInfoCollection
        Inherits Collection(Of GridColumnSortInfo)

        Private ReadOnly _view As ColumnView

        Public Sub New(view As ColumnView)
            _view = view
        End Sub

        ''' <summary>
        ''' Only AddRange refreshes the view, and Add, Remove or Clear inherited from Collection
        ''' change the list without a refresh, whereas DevExpress re-sorts the view whenever its
        ''' sort list changes.
        ''' </summary>
        Public Sub AddRange(infos As GridColumnSortInfo())
            If infos Is Nothing Then Return
            For Each i As GridColumnSortInfo In infos
                MyBase.Add(i)
            Next
            _view.RefreshData()
        End Sub
    End Class

End Namespace
