' Stand-in for DevExpress WinForms (XtraGrid GridControl): shows its main view's rows in an inner DataGridView.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid

#Region "Levels and view collection"
    ''' <summary>A detail level: the relation (DataSet relation or list property) and the view that shows it.</summary>
    Public Class GridLevelNode
        Public Property LevelTemplate As BaseView
        Public Property RelationName As String = ""
    End Class

    Public Class GridLevelNodeCollection
        Inherits DevExpress.Utils.ItemCollection(Of GridLevelNode)
    End Class

    ''' <summary>Root of the level tree.</summary>
    Public Class GridLevelTree
        Public ReadOnly Property Nodes As New GridLevelNodeCollection
    End Class

    Public Class ViewRepositoryCollection
        Inherits DevExpress.Utils.ItemCollection(Of BaseView)
    End Class
#End Region

    ''' <summary>
    ''' Grid control: binds DataSource to its MainView and shows the view's rows (columns, find
    ''' box, caption, selection check boxes, RowStyle colours) in an inner DataGridView. Mouse
    ''' actions are raised as view events (MouseDown with DXMouseEventArgs, Click, DoubleClick,
    ''' RowClick) after the clicked row gets the focus.
    ''' </summary>
    Partial Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Private Const SelectorColumnName As String = "__selector"

        Private _dataSource As Object
        Private _mainView As BaseView
        Private _initCount As Integer
        Private _syncing As Boolean
        Private _refillPending As Boolean
        Private ReadOnly _grid As GridDataView
        Private ReadOnly _caption As Label
        Private ReadOnly _findPanel As Panel
        Private ReadOnly _findBox As TextBox

        Public Property MenuManager As Object
        Public Property ShowOnlyPredefinedDetails As Boolean
        Public ReadOnly Property LevelTree As New GridLevelTree
        Public ReadOnly Property ViewCollection As New ViewRepositoryCollection
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection

        Public Sub New()
            _grid = New GridDataView(Me) With {.Dock = DockStyle.Fill}
            _caption = New Label With {.Dock = DockStyle.Top, .Height = 20, .TextAlign = ContentAlignment.MiddleCenter,
                                       .BackColor = SystemColors.ControlLight, .Visible = False}
            _findPanel = New Panel With {.Dock = DockStyle.Top, .Height = 28, .Visible = False}
            _findBox = New TextBox With {.Location = New Point(4, 4), .Width = 220}
            Dim clearButton As New Button With {.Text = "X", .Location = New Point(228, 3), .Size = New Size(26, 22)}
            AddHandler clearButton.Click, Sub(s, e) _findBox.Text = ""
            AddHandler _findBox.TextChanged, AddressOf FindBox_TextChanged
            _findPanel.Controls.Add(_findBox)
            _findPanel.Controls.Add(clearButton)
            Controls.Add(_grid)
            Controls.Add(_findPanel)
            Controls.Add(_caption)
            Size = New Size(400, 200)
        End Sub

        ''' <summary>The bound object (DataTable, DataSet, List(Of T)...), returned as given.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                If _mainView IsNot Nothing Then _mainView.OnDataSourceChanged()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value Is Nothing Then Return
                If value.GridControl IsNot Me Then value.GridControl = Me
                value.OnDataSourceChanged()
            End Set
        End Property

        Private ReadOnly Property View As GridView
            Get
                Return TryCast(_mainView, GridView)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then OnViewLayoutChanged()
        End Sub

        ''' <summary>Moves the keyboard focus into the rows.</summary>
        Public Shadows Function Focus() As Boolean
            Return _grid.Focus()
        End Function

        ''' <summary>The grid's context menu opens over the rows too.</summary>
        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            _grid.ContextMenuStrip = ContextMenuStrip
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            OnViewLayoutChanged()
        End Sub

#Region "Display"
        ''' <summary>Rebuilds caption, find box, columns and rows from the main view.</summary>
        Friend Sub OnViewLayoutChanged()
            If _initCount > 0 Then Return
            Dim v As GridView = View
            If v Is Nothing Then Return
            _caption.Text = v.ViewCaption
            _caption.Visible = v.OptionsView.ShowViewCaption
            _findPanel.Visible = v.FindPanelVisible
            _grid.RowHeadersVisible = v.OptionsView.ShowIndicator
            _grid.Columns.Clear()
            If v.ShowsSelectorColumn Then
                _grid.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = SelectorColumnName, .HeaderText = "", .Width = 30,
                                                                       .SortMode = DataGridViewColumnSortMode.NotSortable})
            End If
            Dim shown As New List(Of GridColumn)
            For Each c As GridColumn In v.Columns
                If c.Visible Then shown.Add(c)
            Next
            shown.Sort(Function(a, b) a.VisibleIndex.CompareTo(b.VisibleIndex))
            For Each c As GridColumn In shown
                Dim col As DataGridViewColumn
                Dim edit As RepositoryItem = c.RealColumnEdit
                If TypeOf edit Is RepositoryItemCheckEdit Then
                    col = New DataGridViewCheckBoxColumn
                ElseIf TypeOf edit Is RepositoryItemPictureEdit Then
                    Dim imageColumn As New DataGridViewImageColumn With {.ImageLayout = DataGridViewImageCellLayout.Zoom}
                    imageColumn.DefaultCellStyle.NullValue = Nothing
                    col = imageColumn
                Else
                    col = New DataGridViewTextBoxColumn
                End If
                col.HeaderText = c.Caption
                col.Name = If(c.Name <> "", c.Name, c.FieldName)
                col.Width = Math.Max(c.Width, 20)
                col.Tag = c
                ' Header clicks never sort here, whereas a DevExpress GridView sorts by a column
                ' when its header is clicked unless sorting is turned off in its options.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                _grid.Columns.Add(col)
            Next
            FillRows()
        End Sub

        ''' <summary>Rows changed: refill now, or once after the current batch of list changes.</summary>
        Friend Sub OnViewDataChanged(immediate As Boolean)
            If immediate OrElse Not IsHandleCreated Then
                FillRows()
            ElseIf Not _refillPending Then
                _refillPending = True
                BeginInvoke(New Action(AddressOf FillRows))
            End If
        End Sub

        ''' <summary>Writes every shown row's cell values into the inner grid and restores the focused cell.</summary>
        Private Sub FillRows()
            _refillPending = False
            Dim v As GridView = View
            If v Is Nothing OrElse _initCount > 0 OrElse IsDisposed Then Return
            _syncing = True
            Try
                _grid.Rows.Clear()
                If _grid.Columns.Count = 0 Then Return
                For h As Integer = 0 To v.RowCount - 1
                    Dim values(_grid.Columns.Count - 1) As Object
                    For i As Integer = 0 To _grid.Columns.Count - 1
                        values(i) = CellValue(v, h, _grid.Columns(i))
                    Next
                    _grid.Rows.Add(values)
                Next
            Finally
                _syncing = False
            End Try
            OnViewFocusChanged()
        End Sub

        ''' <summary>What the inner grid shows for a cell: Boolean for check boxes, Image for pictures, else display text.</summary>
        Private Shared Function CellValue(v As GridView, rowHandle As Integer, col As DataGridViewColumn) As Object
            If col.Name = SelectorColumnName Then Return v.IsRowSelected(rowHandle)
            Dim c As GridColumn = DirectCast(col.Tag, GridColumn)
            Dim value As Object = v.GetRowCellValue(rowHandle, c)
            If TypeOf col Is DataGridViewCheckBoxColumn Then
                If value Is Nothing OrElse IsDBNull(value) Then Return False
                Try
                    Return Convert.ToBoolean(value)
                Catch
                    Return False
                End Try
            End If
            If TypeOf col Is DataGridViewImageColumn Then Return TryCast(value, Image)
            Return c.RealColumnEdit.GetDisplayText(value)
        End Function

        ''' <summary>Puts the inner grid's current cell on the view's focused row.</summary>
        Friend Sub OnViewFocusChanged()
            Dim v As GridView = View
            If v Is Nothing OrElse _syncing Then Return
            _syncing = True
            Try
                Dim h As Integer = v.FocusedRowHandle
                If h >= 0 AndAlso h < _grid.Rows.Count AndAlso _grid.Columns.Count > 0 Then
                    Dim colIndex As Integer = 0
                    For i As Integer = 0 To _grid.Columns.Count - 1
                        If _grid.Columns(i).Tag IsNot Nothing AndAlso _grid.Columns(i).Tag Is v.FocusedColumn Then colIndex = i
                    Next
                    _grid.CurrentCell = _grid.Rows(h).Cells(colIndex)
                Else
                    _grid.CurrentCell = Nothing
                End If
                _grid.Invalidate()
            Catch ex As InvalidOperationException
            Catch ex As ArgumentOutOfRangeException
                ' Mono's DataGridView may still point at a row the data source has just lost: the view keeps the focus.
            Finally
                _syncing = False
            End Try
            RefreshDetail()
        End Sub

        Friend Sub BestFitColumns()
            Try
                _grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            Catch ex As InvalidOperationException
            End Try
        End Sub

        Private Sub FindBox_TextChanged(sender As Object, e As EventArgs)
            Dim v As GridView = View
            If v IsNot Nothing AndAlso v.FindText <> _findBox.Text.Trim() Then v.ApplyFindFilter(_findBox.Text)
        End Sub
#End Region

#Region "Hit test and mouse"
        ''' <summary>Hit test for a point in this control's client coordinates.</summary>
        Friend Function CalcHitInfo(pt As Point) As GridHitInfo
            Dim info As New GridHitInfo
            Dim local As New Point(pt.X - _grid.Left, pt.Y - _grid.Top)
            Dim hit As DataGridView.HitTestInfo = _grid.HitTest(local.X, local.Y)
            Dim col As DataGridViewColumn = If(hit.ColumnIndex >= 0 AndAlso hit.ColumnIndex < _grid.Columns.Count, _grid.Columns(hit.ColumnIndex), Nothing)
            If col IsNot Nothing Then
                info.Column = TryCast(col.Tag, GridColumn)
                info.InSelector = col.Name = SelectorColumnName
            End If
            Select Case hit.Type
                Case DataGridViewHitTestType.Cell
                    info.InRow = True
                    info.InRowCell = info.Column IsNot Nothing
                    info.RowHandle = hit.RowIndex
                Case DataGridViewHitTestType.RowHeader
                    info.InRow = True
                    info.RowHandle = hit.RowIndex
            End Select
            Return info
        End Function

        ''' <summary>
        ''' Raises the view's MouseDown; unless a handler sets Handled, focuses the clicked row and
        ''' toggles a clicked selection or check box. Returns True when the inner grid must skip
        ''' its own handling.
        ''' </summary>
        Friend Function HandleMouseDown(e As MouseEventArgs) As Boolean
            Dim v As GridView = View
            If v Is Nothing Then Return False
            Dim pt As New Point(e.X + _grid.Left, e.Y + _grid.Top)
            Dim args As New DXMouseEventArgs(e.Button, e.Clicks, pt.X, pt.Y, e.Delta)
            v.RaiseMouseDown(args)
            If args.Handled Then Return True
            Dim info As GridHitInfo = v.CalcHitInfo(pt)
            If Not info.InRow OrElse info.RowHandle < 0 Then Return False
            v.FocusedRowHandle = info.RowHandle
            If info.InSelector AndAlso e.Button = MouseButtons.Left Then
                v.SetRowSelected(info.RowHandle, Not v.IsRowSelected(info.RowHandle))
                Return True
            End If
            If info.Column Is Nothing Then Return False
            If info.Column.OptionsColumn.AllowFocus Then v.FocusedColumn = info.Column
            If e.Button = MouseButtons.Left AndAlso TypeOf info.Column.RealColumnEdit Is RepositoryItemCheckEdit Then
                v.FocusedColumn = info.Column
                v.ShowEditor()
                Dim check As CheckEdit = TryCast(v.ActiveEditor, CheckEdit)
                If check IsNot Nothing Then
                    check.Toggle()
                    v.CloseEditor()
                    Return True
                End If
            End If
            Return False
        End Function

        Friend Sub HandleMouseClick(e As MouseEventArgs)
            Dim v As GridView = View
            If v Is Nothing Then Return
            Dim pt As New Point(e.X + _grid.Left, e.Y + _grid.Top)
            Dim info As GridHitInfo = v.CalcHitInfo(pt)
            If info.InRow AndAlso info.RowHandle >= 0 Then
                v.RaiseRowClick(New RowClickEventArgs(New MouseEventArgs(e.Button, e.Clicks, pt.X, pt.Y, e.Delta)))
            End If
        End Sub

        Friend Sub HandleClick(e As EventArgs)
            If _mainView IsNot Nothing Then _mainView.RaiseClick(e)
            OnClick(e)
        End Sub

        Friend Sub HandleDoubleClick(e As EventArgs)
            If _mainView IsNot Nothing Then _mainView.RaiseDoubleClick(e)
            OnDoubleClick(e)
        End Sub

        Friend Sub HandleMouseUp(e As MouseEventArgs)
            If _mainView IsNot Nothing Then _mainView.RaiseMouseUp(New MouseEventArgs(e.Button, e.Clicks, e.X + _grid.Left, e.Y + _grid.Top, e.Delta))
        End Sub

        ''' <summary>Keyboard moves of the inner grid's current cell move the view's focus.</summary>
        Friend Sub HandleCurrentCellChanged()
            If _syncing OrElse View Is Nothing OrElse _grid.CurrentCell Is Nothing Then Return
            View.SetFocusFromDisplay(_grid.CurrentCell.RowIndex, TryCast(_grid.Columns(_grid.CurrentCell.ColumnIndex).Tag, GridColumn))
        End Sub

        ''' <summary>Colours the row as the view's RowStyle handlers say; paints image-combo and progress cells.</summary>
        Friend Sub HandleCellFormatting(e As DataGridViewCellFormattingEventArgs)
            Dim v As GridView = View
            If v Is Nothing OrElse e.RowIndex < 0 Then Return
            Dim baseColor As Color = _grid.DefaultCellStyle.BackColor
            Dim appearance As AppearanceObject = v.RaiseRowStyle(e.RowIndex, baseColor)
            If appearance.BackColor <> baseColor AndAlso Not appearance.BackColor.IsEmpty Then
                e.CellStyle.BackColor = appearance.BackColor
                e.CellStyle.SelectionBackColor = Color.FromArgb(appearance.BackColor.R * 85 \ 100, appearance.BackColor.G * 85 \ 100, appearance.BackColor.B * 85 \ 100)
                e.CellStyle.SelectionForeColor = If(appearance.ForeColor.IsEmpty, _grid.DefaultCellStyle.ForeColor, appearance.ForeColor)
            End If
            If Not appearance.ForeColor.IsEmpty Then e.CellStyle.ForeColor = appearance.ForeColor
        End Sub

        Friend Sub HandleCellPainting(e As DataGridViewCellPaintingEventArgs)
            Dim v As GridView = View
            If v Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim c As GridColumn = TryCast(_grid.Columns(e.ColumnIndex).Tag, GridColumn)
            If c Is Nothing Then Return
            Dim combo As RepositoryItemImageComboBox = TryCast(c.ColumnEdit, RepositoryItemImageComboBox)
            Dim progress As RepositoryItemProgressBar = TryCast(c.ColumnEdit, RepositoryItemProgressBar)
            If combo Is Nothing AndAlso progress Is Nothing Then Return
            Dim value As Object = v.GetRowCellValue(e.RowIndex, c)
            e.PaintBackground(e.CellBounds, (e.State And DataGridViewElementStates.Selected) <> 0)
            Dim bounds As Rectangle = e.CellBounds
            bounds.Inflate(-2, -2)
            If combo IsNot Nothing Then
                Dim item As ImageComboBoxItem = combo.Items.GetItem(value)
                Dim textLeft As Integer = bounds.Left
                If item IsNot Nothing Then
                    Dim img As Image = ImageCollection.GetImageListImage(combo.SmallImages, item.ImageIndex)
                    If img IsNot Nothing Then
                        Dim side As Integer = Math.Min(16, bounds.Height)
                        e.Graphics.DrawImage(img, New Rectangle(bounds.Left, bounds.Top + (bounds.Height - side) \ 2, side, side))
                        textLeft += side + 3
                    End If
                End If
                Dim text As String = combo.GetDisplayText(value)
                TextRenderer.DrawText(e.Graphics, text, e.CellStyle.Font, New Rectangle(textLeft, bounds.Top, bounds.Right - textLeft, bounds.Height),
                                      e.CellStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            Else
                Dim number As Double = 0
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then Double.TryParse(Convert.ToString(value), number)
                Dim range As Double = Math.Max(1, progress.Maximum - progress.Minimum)
                Dim fraction As Double = Math.Max(0, Math.Min(1, (number - progress.Minimum) / range))
                e.Graphics.DrawRectangle(SystemPens.ControlDark, bounds)
                e.Graphics.FillRectangle(SystemBrushes.Highlight, New Rectangle(bounds.Left + 1, bounds.Top + 1, CInt((bounds.Width - 1) * fraction), bounds.Height - 1))
                If progress.ShowTitle Then
                    TextRenderer.DrawText(e.Graphics, $"{CInt(fraction * 100)}%", e.CellStyle.Font, bounds, e.CellStyle.ForeColor,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                End If
            End If
            e.Handled = True
        End Sub

        ''' <summary>Leaving the grid posts an open cell editor.</summary>
        Friend Sub HandleLeave()
            Dim v As GridView = View
            If v IsNot Nothing Then v.CloseEditor()
        End Sub
#End Region

        ''' <summary>The inner DataGridView: read-only display whose mouse input goes through the grid control first.</summary>
        Private Class GridDataView
            Inherits DataGridView

            Private ReadOnly _owner As GridControl

            Public Sub New(owner As GridControl)
                _owner = owner
                ' Cells are never edited in place in this stub: the inner grid is read-only, and a
                ' value changes only when a left click on a check-box column toggles the view's
                ' editor in HandleMouseDown. A DevExpress GridView with default options lets the
                ' user edit any editable cell.
                [ReadOnly] = True
                AllowUserToAddRows = False
                AllowUserToDeleteRows = False
                AllowUserToResizeRows = False
                AutoGenerateColumns = False
                MultiSelect = False
                SelectionMode = DataGridViewSelectionMode.FullRowSelect
                BackgroundColor = SystemColors.Window
                RowHeadersWidth = 24
                AddHandler CurrentCellChanged, Sub(s, e) _owner.HandleCurrentCellChanged()
                AddHandler CellFormatting, Sub(s, e) _owner.HandleCellFormatting(e)
                AddHandler CellPainting, Sub(s, e) _owner.HandleCellPainting(e)
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                If _owner.HandleMouseDown(e) Then
                    Focus()
                    Return
                End If
                MyBase.OnMouseDown(e)
            End Sub

            Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
                MyBase.OnMouseUp(e)
                _owner.HandleMouseUp(e)
            End Sub

            Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
                MyBase.OnMouseClick(e)
                _owner.HandleMouseClick(e)
            End Sub

            Protected Overrides Sub OnClick(e As EventArgs)
                MyBase.OnClick(e)
                _owner.HandleClick(e)
            End Sub

            Protected Overrides Sub OnDoubleClick(e As EventArgs)
                MyBase.OnDoubleClick(e)
                _owner.HandleDoubleClick(e)
            End Sub

            Protected Overrides Sub OnLeave(e As EventArgs)
                MyBase.OnLeave(e)
                _owner.HandleLeave()
            End Sub
        End Class
    End Class

End Namespace
