Imports LORVAVEX.PROCNASA.Data

''' <summary>
''' Ventana de avance de un proceso largo. Sigue la tabla de progreso que recibe: cada vez que el
''' proceso cambia un renglón (Value, Maximum, Message) la barra y el mensaje se actualizan.
''' </summary>
Public Class xFrmProgress

#Region "Variables"
    Private WithEvents ProgressTable As GeneralTables.ProgressTableDataTable

#End Region 'Variables

#Region "Constructores"
    ''' <summary>
    ''' Crea la ventana ligada a la tabla de progreso del proceso.
    ''' </summary>
    ''' <param name="Table">Tabla de progreso que el proceso va actualizando.</param>
    Public Sub New(Table As GeneralTables.ProgressTableDataTable)
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()

        Me.ProgressTable = Table
        If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
            ShowRow(Table.Rows(Table.Rows.Count - 1))
        End If
    End Sub

#End Region 'Constructores

#Region "Eventos"
    Private Sub ProgressTable_RowChanged(sender As Object, e As DataRowChangeEventArgs) Handles ProgressTable.RowChanged
        Try
            If e.Row.RowState = DataRowState.Deleted OrElse e.Row.RowState = DataRowState.Detached Then Return
            If Me.IsDisposed Then Return
            If Me.InvokeRequired Then
                Me.BeginInvoke(New Action(Of DataRow)(AddressOf ShowRow), e.Row)
            Else
                ShowRow(e.Row)
            End If
        Catch ex As Exception
            Console.WriteLine($"ProgressTable_RowChanged: {ex.Message}")
        End Try
    End Sub

#End Region 'Eventos

#Region "Métodos privados"
    ''' <summary>
    ''' Muestra en la ventana los valores del renglón de progreso.
    ''' </summary>
    Private Sub ShowRow(Row As DataRow)
        If Me.IsDisposed Then Return
        Dim pRow As GeneralTables.ProgressTableRow = TryCast(Row, GeneralTables.ProgressTableRow)
        If pRow Is Nothing Then Return

        If Not pRow.IsNull("Maximum") AndAlso pRow.Maximum > 0 Then
            ProgressBarControl1.Properties.Maximum = pRow.Maximum
        End If
        If Not pRow.IsNull("Minimum") Then
            ProgressBarControl1.Properties.Minimum = pRow.Minimum
        End If
        If Not pRow.IsNull("Value") Then
            ProgressBarControl1.Position = Math.Max(ProgressBarControl1.Properties.Minimum, Math.Min(pRow.Value, ProgressBarControl1.Properties.Maximum))
        End If
        If Not pRow.IsNull("Message") Then
            MessageLabelControl.Text = pRow.Message
        End If
        Me.Refresh()
    End Sub

#End Region 'Métodos privados

End Class
