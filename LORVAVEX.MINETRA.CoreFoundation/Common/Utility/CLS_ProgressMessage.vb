Imports LORVAVEX.PROCNASA.Data

Namespace Common.Utility
    ''' <summary>
    ''' Progress messages written into a progress table bound to the progress screen.
    ''' </summary>
    Friend NotInheritable Class CLS_ProgressMessage

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes the message into the first row of the table (the row the progress screen
        ''' shows), adding that row when the table is empty. A table of Nothing is ignored. The
        ''' caller pumps the screen (as the progress callers already do between steps).
        ''' </summary>
        Friend Shared Sub Send(ByVal ProgressTable As GeneralTables.ProgressTableDataTable, ByVal Message As String)
            If ProgressTable Is Nothing Then Return

            If ProgressTable.Rows.Count = 0 Then
                Dim NewRow As GeneralTables.ProgressTableRow = ProgressTable.NewProgressTableRow()
                NewRow.Minimum = 0
                NewRow.Maximum = 100
                NewRow.Value = 0
                NewRow.Message = Message
                ProgressTable.Rows.Add(NewRow)
            Else
                DirectCast(ProgressTable.Rows(0), GeneralTables.ProgressTableRow).Message = Message
            End If
        End Sub

    End Class
End Namespace
