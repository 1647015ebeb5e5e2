Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' The legacy import's conflicts window (xCCP190010): deleting a user, group or position that is also in the final
''' list drops it from there and puts the other copy of the same record in its place, not another record's, and
''' leaves the tab unresolved while another record is still in conflict. The migration control hands the window
''' these tables (the queued copy with its IdInterno, the other project's copy without one); the test hands them
''' the same way.
''' </summary>
<Collection("Program")>
Public Class ConflictTests

    <Fact>
    Public Sub DeletingAConflictingRecord_PutsItsOtherCopyInTheFinalList()
        Using Boxes As New MessageBoxes, Window As New Forms.xCCP190010 With {
                .DtConflictosUsuarios = Table("A:1", "A", "B:2", "B"), .DtUsuariosFinal = Table("A:1", "B:2"),
                .DtConflictosGrupos = Table("A:1", "A", "B:2", "B"), .DtGruposFinal = Table("A:1", "B:2"),
                .DtConflictosPuestos = Table("A:1", "A", "B:2", "B"), .DtPuestosFinal = Table("A:1", "B:2")}
            Window.Show()
            Dim Views As GridView() = {Window.UsuariosGridView, Window.GruposGridView, Window.PuestosGridView}
            For Page As Integer = 0 To 2
                Window.TabPane1.SelectedPageIndex = Page
                Views(Page).FocusedRowHandle = 2
                Window.DeleteBarButtonItem.PerformClick()
            Next
            For Each Final As DataTable In {Window.DtUsuariosFinal, Window.DtGruposFinal, Window.DtPuestosFinal}
                Assert.Equal({"A:1", "B:"}, Final.AsEnumerable().Select(Function(Row) $"{Row("CVEPUESS")}:{Row("IdInterno")}").ToArray())
            Next
            ' A's two copies are still in conflict, so Guardar keeps the window and says so.
            Window.SaveBarButtonItem.PerformClick()
            Assert.True(Boxes.Shown("Quedan conflictos por resolver") AndAlso Window.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub EditarThenEliminarOnAPosition_DeletesItWithoutAnError()
        Using Boxes As New MessageBoxes, Window As New Forms.xCCP190010 With {
                .DtConflictosPuestos = Table("A:1", "A"), .DtPuestosFinal = Table("A:1")},
              Editor As New WhenShown(Of Forms.xCCP230010)(Sub(Dialog) Dialog.BeginInvoke(Sub() Dialog.DeleteBarButtonItem.PerformClick()))
            Window.Show()
            Window.TabPane1.SelectedPageIndex = 2
            Window.EditBarButtonItem.PerformClick()
            Assert.Equal(1, Editor.Count)
            Assert.False(Boxes.Shown("EditPuesto"), String.Join("|", Boxes.Texts))
            Assert.Equal(0, Window.DtPuestosFinal.Rows.Count)
        End Using
    End Sub

    ''' <summary>Rows of project P given as "key:IdInterno" or "key"; the key fills each tab's key and description columns and the ID.</summary>
    Private Shared Function Table(ParamArray Rows As String()) As DataTable
        Dim Result As New DataTable
        For Each Column As String In {"INICPW", "GROUP_NAME", "GROUP_DESCRIPTION", "CVEPUESS", "DESPUESS", "ID", "PROJECT_NAME", "IdInterno"}
            Result.Columns.Add(Column, GetType(String))
        Next
        For Each Row As String In Rows
            Dim Parts As String() = Row.Split(":"c)
            Result.Rows.Add(Parts(0), Parts(0), Parts(0), Parts(0), Parts(0), Parts(0), "P", If(Parts.Length > 1, Parts(1), Nothing))
        Next
        Return Result
    End Function
End Class
