' Shows the results of an import run, filling five grids from the Importer instance when the form
' loads, so Importer must be set before then. Projects are filtered by access. Users, groups and
' Puestos are each gathered from several DataTables in Importer.dsDATA into one table, skipping a
' row whose key already appears on a collected row flagged ExistsInCorp = 1. Products are merged
' without that check. Each helper rethrows errors prefixed with its own name, and the Load handler
' catches them and shows the message.
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms

Namespace Forms
Public Class xCCP240011

    ''' <summary>
    ''' Every helper reads this; if it is Nothing, the first helper fails and Load reports the
    ''' error.
    ''' </summary>
    Public Property Importer As CLS_ProjectImporter.CLS_Import_Info

    Private Sub xCCP240011_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.FormNameBarStaticItem.Caption = Me.Name
            ' The grids are bound in order, so an exception in one helper leaves the later grids
            ' unbound.
            ProjectsGridControl.DataSource = GetProjectsImported()
            UsersGridControl.DataSource = GetUsersImported()
            GroupsGridControl.DataSource = GetGroupsImported()
            PuestosGridControl.DataSource = GetPuestosImported()
            ProductsGridControl.DataSource = GetProductosImported()
        Catch ex As Exception
            MessageBox.Show($"xCNC370010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Function GetProjectsImported() As List(Of CLS_ProjectImporter.CLS_ProjectInfo)
        Try
            ' FindAll returns a new list holding only entries whose HasAccess is True; with no
            ' match it is empty, not Nothing.
            Return Importer.ProjectsToImport.FindAll(Function(x) x.HasAccess)
        Catch ex As Exception
            Throw New Exception($"GetProjectsImported: {ex.Message}")
        End Try
    End Function

    Private Function GetUsersImported() As DataTable
        Try
            ' Stays Nothing if UsersTableNameList is empty, so the grid then gets no data source.
            Dim dtUsersExist As DataTable = Nothing
            For Each tblName In Importer.UsersTableNameList

                Dim dtUsers As DataTable = Importer.dsDATA.Tables(tblName)
                If dtUsersExist Is Nothing Then
                    ' Clone copies only the schema of the first listed table, and rows from every
                    ' listed table are added into that schema with ImportRow.
                    dtUsersExist = dtUsers.Clone()
                End If

                For Each user As DataRow In dtUsers.Rows
                    ' Doubling single quotes keeps the key a valid filter literal, e.g. O'Neil
                    ' becomes 'O''Neil'. Only collected rows with ExistsInCorp = 1 block a repeat,
                    ' so an INICPW whose earlier copy has another ExistsInCorp value is added
                    ' again.
                    Dim exists() As DataRow = dtUsersExist.Select($"INICPW = '{user("INICPW").ToString().Replace("'", "''")}' AND ExistsInCorp = 1")
                    If exists Is Nothing OrElse exists.Length <= 0 Then
                        dtUsersExist.ImportRow(user)
                    End If
                Next
            Next

            Return dtUsersExist
        Catch ex As Exception
            Throw New Exception($"GetUsersImported: {ex.Message}")
        End Try
    End Function

    Private Function GetGroupsImported() As DataTable
        Try
            Dim dtGroupsExist As DataTable = Nothing
            For Each tblName In Importer.GroupsTableNameList

                Dim dtGroups As DataTable = Importer.dsDATA.Tables(tblName)
                If dtGroupsExist Is Nothing Then
                    dtGroupsExist = dtGroups.Clone()
                End If

                For Each group As DataRow In dtGroups.Rows
                    ' Same rule as for users, keyed on GROUP_NAME.
                    Dim exists() As DataRow = dtGroupsExist.Select($"GROUP_NAME = '{group("GROUP_NAME").ToString().Replace("'", "''")}' AND ExistsInCorp = 1")
                    If exists Is Nothing OrElse exists.Length <= 0 Then
                        dtGroupsExist.ImportRow(group)
                    End If
                Next
            Next
            Return dtGroupsExist
        Catch ex As Exception
            Throw New Exception($"GetGroupsImported: {ex.Message}")
        End Try
    End Function

    Private Function GetPuestosImported() As DataTable
        Try
            Dim dtPuestosExist As DataTable = Nothing
            For Each tblName In Importer.PuestosTableNameList

                Dim dtPuestos As DataTable = Importer.dsDATA.Tables(tblName)
                If dtPuestosExist Is Nothing Then
                    dtPuestosExist = dtPuestos.Clone()
                End If

                For Each puesto As DataRow In dtPuestos.Rows
                    ' Same rule as for users, keyed on CVEPUESS.
                    Dim exists() As DataRow = dtPuestosExist.Select($"CVEPUESS = '{puesto("CVEPUESS").ToString().Replace("'", "''")}' AND ExistsInCorp = 1")
                    If exists Is Nothing OrElse exists.Length <= 0 Then
                        dtPuestosExist.ImportRow(puesto)
                    End If
                Next
            Next
            Return dtPuestosExist
        Catch ex As Exception
            Throw New Exception($"GetPuestosImported: {ex.Message}")
        End Try
    End Function

    Private Function GetProductosImported()
        Try
            Dim dtProducts As DataTable = Nothing
            For Each tblName In Importer.ProductsTableNameList
                Dim dtProd = Importer.dsDATA.Tables(tblName)
                If dtProducts Is Nothing Then
                    dtProducts = dtProd.Clone()
                End If
                ' Merge adds every row with no ExistsInCorp check; if the schema has a primary
                ' key, a row with a matching key updates the existing row instead of adding a
                ' copy.
                dtProducts.Merge(dtProd)
            Next
            Return dtProducts
        Catch ex As Exception
            Throw New Exception($"GetProductosImported: {ex.Message}")
        End Try
    End Function

End Class
End Namespace
