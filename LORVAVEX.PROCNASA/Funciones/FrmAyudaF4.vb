Namespace Funciones
    ''' <summary>
    ''' Ventana de búsqueda de ayudaF4x_: una rejilla con las columnas pedidas, un cuadro de filtro
    ''' y los botones Aceptar/Cancelar.
    ''' </summary>
    Friend Class FrmAyudaF4
        Inherits Form

#Region "   MEMBERS"
        ''' <summary>
        ''' DataView over the caller's table. The grid binds to it and the filter box sets its
        ''' RowFilter, so a grid row index is read as an index into this view.
        ''' </summary>
        Private ReadOnly m_View As DataView
        ''' <summary>
        ''' Pairs of (column name, header text). Only these columns are shown and searched, and the
        ''' first pair is the one PositionOn matches against.
        ''' </summary>
        Private ReadOnly m_Columns As List(Of KeyValuePair(Of String, String))
        Private WithEvents FilterTextBox As New TextBox
        Private WithEvents DataGrid As New DataGridView
        Private WithEvents AcceptButtonControl As New Button
        Private ReadOnly CancelButtonControl As New Button

        ''' <summary>Renglón elegido (Nothing si no hay).</summary>
        Public Property SelectedRow As DataRow
#End Region

#Region "   CONSTRUCTORS"
        Public Sub New(ByVal table As DataTable, ByVal columns As List(Of KeyValuePair(Of String, String)), ByVal searchValue As String, ByVal title As String)
            m_View = New DataView(table)
            m_Columns = columns

            Me.Text = title
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Size = New Size(560, 420)
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.KeyPreview = True

            FilterTextBox.Dock = DockStyle.Top

            DataGrid.Dock = DockStyle.Fill
            DataGrid.ReadOnly = True
            DataGrid.AllowUserToAddRows = False
            DataGrid.AllowUserToDeleteRows = False
            DataGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            DataGrid.MultiSelect = False
            ' With AutoGenerateColumns turned off, the grid shows only the columns added from
            ' m_Columns, not every column of the table.
            DataGrid.AutoGenerateColumns = False
            DataGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            For Each c In m_Columns
                DataGrid.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = c.Key, .HeaderText = c.Value, .Name = c.Key})
            Next
            DataGrid.DataSource = m_View

            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
            CancelButtonControl.Text = "Cancelar"
            CancelButtonControl.DialogResult = DialogResult.Cancel
            AcceptButtonControl.Text = "Aceptar"
            buttons.Controls.Add(CancelButtonControl)
            ' With RightToLeft flow, the first button added sits at the right edge, so Cancelar is
            ' rightmost and Aceptar is to its left.
            buttons.Controls.Add(AcceptButtonControl)

            ' Docking is laid out from the last control added to the first. The filter box and
            ' button panel therefore claim their strips first, and the grid added first fills what
            ' remains.
            Me.Controls.Add(DataGrid)
            Me.Controls.Add(FilterTextBox)
            Me.Controls.Add(buttons)
            ' Enter raises the Aceptar click and goes through Choose. Escape closes the form with
            ' Cancel because the Cancelar button carries that DialogResult.
            Me.AcceptButton = AcceptButtonControl
            Me.CancelButton = CancelButtonControl

            ' The grid has no rows yet inside the constructor, so PositionOn only finds the index
            ' and defers the selection to the Shown event.
            PositionOn(searchValue)
        End Sub
#End Region

#Region "   METHODS"
        ''' <summary>Coloca la rejilla en el primer renglón cuya primera columna empieza con el valor.</summary>
        Private Sub PositionOn(ByVal searchValue As String)
            If String.IsNullOrEmpty(searchValue) OrElse m_Columns.Count = 0 Then Exit Sub
            Dim key As String = m_Columns(0).Key
            For i As Integer = 0 To m_View.Count - 1
                ' The match is a trimmed, case-insensitive prefix test. For example, a search
                ' value of " 12" matches a first-column value of "123 ".
                If m_View(i)(key).ToString().Trim().StartsWith(searchValue.Trim(), StringComparison.CurrentCultureIgnoreCase) Then
                    ' Copying i into a local gives the handler a fixed value to select.
                    Dim found As Integer = i
                    AddHandler Me.Shown, Sub() SelectIndex(found)
                    Exit Sub
                End If
            Next
        End Sub

        Private Sub SelectIndex(ByVal index As Integer)
            If index >= 0 AndAlso index < DataGrid.Rows.Count Then
                DataGrid.ClearSelection()
                DataGrid.Rows(index).Selected = True
                DataGrid.CurrentCell = DataGrid.Rows(index).Cells(0)
            End If
        End Sub

        Private Sub FilterTextBox_TextChanged(sender As Object, e As EventArgs) Handles FilterTextBox.TextChanged
            ' Escapes the typed text for a DataView LIKE expression. Quotes are doubled and [, %
            ' and * are bracketed, so "50%" becomes "50[%]".
            Dim text As String = FilterTextBox.Text.Trim().Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
            If text = "" Then
                m_View.RowFilter = String.Empty
            Else
                ' Every shown column is converted to text and tested for containing the text,
                ' joined with OR. With no columns the join is empty, so the filter stays cleared.
                m_View.RowFilter = String.Join(" OR ", m_Columns.Select(Function(c) $"CONVERT([{c.Key}], 'System.String') LIKE '%{text}%'"))
            End If
        End Sub

        Private Sub Choose()
            If DataGrid.CurrentRow IsNot Nothing AndAlso DataGrid.CurrentRow.Index >= 0 AndAlso DataGrid.CurrentRow.Index < m_View.Count Then
                ' Maps the grid's current index back through the filtered view to the table's own
                ' DataRow.
                Me.SelectedRow = m_View(DataGrid.CurrentRow.Index).Row
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End Sub

        Private Sub AcceptButtonControl_Click(sender As Object, e As EventArgs) Handles AcceptButtonControl.Click
            Choose()
        End Sub

        Private Sub DataGrid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid.CellDoubleClick
            ' A double-click on a column header has RowIndex -1, so it is ignored.
            If e.RowIndex >= 0 Then Choose()
        End Sub
#End Region

    End Class
End Namespace
