Imports DevExpress.XtraBars

''' <summary>
''' The legacy import's conflicts window (xCCP190010): deleting a group or position that is also in the final
''' list drops it from there and keeps the other copy, as deleting a user does. The migration control hands the
''' window these tables; the test hands them the same way.
''' </summary>
<Collection("Program")>
Public Class ConflictTests

    <Fact>
    Public Sub DeletingAConflictingGroupOrPosition_KeepsTheOtherCopyInTheFinalList()
        Using Boxes As New MessageBoxes, Window As New Forms.xCCP190010 With {
                .DtConflictosGrupos = Table("G1", "G2"), .DtGruposFinal = Table("G1"),
                .DtConflictosPuestos = Table("P1", "P2"), .DtPuestosFinal = Table("P1")}
            Window.Show()
            For Each Page As Integer In {1, 2}
                Window.TabPane1.SelectedPageIndex = Page
                Window.DeleteBarButtonItem.PerformClick()
            Next
            Assert.Equal({"G2"}, Window.DtGruposFinal.AsEnumerable().Select(Function(Row) Row("IdInterno").ToString()).ToArray())
            Assert.Equal({"P2"}, Window.DtPuestosFinal.AsEnumerable().Select(Function(Row) Row("IdInterno").ToString()).ToArray())
        End Using
    End Sub

    Private Shared Function Table(ParamArray Ids As String()) As DataTable
        Dim Result As New DataTable
        Result.Columns.Add("IdInterno", GetType(String))
        For Each Id As String In Ids
            Result.Rows.Add(Id)
        Next
        Return Result
    End Function
End Class
