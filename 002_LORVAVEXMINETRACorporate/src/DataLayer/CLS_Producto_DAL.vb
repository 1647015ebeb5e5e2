' Builds SQL batches as plain text and runs them against the ProductoSatelite table, the
' BitacoraProductos log and, in one method, DBSATELLITES on a caller-supplied connection. Values
' are written inline as literals: text goes through SqlText, which doubles single quotes, and
' dates go through SqlDate. Insert returns the new row's NUM_DOC. Update finds its row by name,
' project key and license. Delete negates NUM_DOC, so the readers that filter on Num_Doc>0 skip
' that row. GetEntityObject turns a row back into the entity that the insert and update methods
' take, and each method rethrows failures as a plain Exception that carries only a label and the
' original message.
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace DataLayer
Public Class CLS_Producto_DAL

    ''' <summary>
    ''' Table name used by every statement here except SaveBitacora and UpdateProductVersionInEbook.
    ''' </summary>
    Public Const BookName As String = "ProductoSatelite"

    Public Property ConnectionString As String
    ''' <summary>
    ''' ConnectionString stays Nothing unless the global corporate config exists and has a non-empty
    ''' connection string. Because it is a public property, callers can still set it after
    ''' construction.
    ''' </summary>
    Sub New()
        If [GLOBAL].CONFIG_CORP IsNot Nothing AndAlso Not String.IsNullOrEmpty([GLOBAL].CONFIG_CORP.DbMinetraConnectionString) Then
            Me.ConnectionString = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString
        End If
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty string, so a missing value is stored as '' and not as NULL.
    ''' Doubling quotes keeps the literal closed: the value it's is written as it''s.
    ''' </summary>
    Private Shared Function SqlText(Value As Object) As String
        If Value Is Nothing Then Return ""
        Return Value.ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Writes a date as ISO 8601 text, which the server reads the same way whatever its language.
    ''' </summary>
    Private Shared Function SqlDate(Value As Date) As String
        Return Value.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The column list and the value list are built in parallel and must stay in the same order.
    ''' Each optional date column is added to both lists under the same condition. NUM_DOC is first
    ''' written as 0 and then fixed by the UPDATE that follows.
    ''' </summary>
    Public Function InsertInDbMinetra(SateliteInfo As eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo, ProjectId As Integer, ProjectKey As String, License As String) As Integer
        Try
            Dim Sentencia As New System.Text.StringBuilder
            Sentencia.AppendFormat("INSERT INTO {0} (", BookName)
            Sentencia.Append("FHA_ALTA,NUM_DOC,")
            Sentencia.AppendFormat("{0},", "Name")
            Sentencia.AppendFormat("{0},", "Version")
            Sentencia.AppendFormat("{0},", "Description")
            Sentencia.AppendFormat("{0},", "URL")
            Sentencia.AppendFormat("{0},", "ExeFile")
            Sentencia.AppendFormat("{0},", "Icon")
            ' Comparing a Date with Nothing compares it with the default Date value, so an unset
            ' date leaves the column out and the database default applies.
            If SateliteInfo.ExpirationDate <> Nothing Then
                Sentencia.AppendFormat("{0},", "ExpirationDate")
            End If
            If SateliteInfo.InstallationDate <> Nothing Then
                Sentencia.AppendFormat("{0},", "InstallationDate")
            End If
            Sentencia.Append("PROJECT_ID,PROJECTKEY,LICENSE,")
            Sentencia.AppendFormat("{0}", "ProductLicense")
            ' FHA_ALTA takes the server clock through GETDATE, not the client clock.
            Sentencia.Append(" ) VALUES ( GETDATE(),")
            Sentencia.AppendFormat(" {0} ,", 0)
            Sentencia.AppendFormat("'{0}',", SqlText(SateliteInfo.Name))
            Sentencia.AppendFormat("'{0}',", SqlText(SateliteInfo.Version))
            Sentencia.AppendFormat("'{0}',", SqlText(SateliteInfo.Description))
            Sentencia.AppendFormat("'{0}',", SqlText(SateliteInfo.URL))
            Sentencia.AppendFormat("'{0}',", SqlText(SateliteInfo.ExeFile))
            Sentencia.AppendFormat("'{0}',", SqlText(SateliteInfo.Icon))
            If SateliteInfo.ExpirationDate <> Nothing Then
                Sentencia.AppendFormat("'{0}',", SqlDate(SateliteInfo.ExpirationDate))
            End If
            If SateliteInfo.InstallationDate <> Nothing Then
                Sentencia.AppendFormat("'{0}',", SqlDate(SateliteInfo.InstallationDate))
            End If
            Sentencia.AppendFormat(" {0} ,", ProjectId)
            Sentencia.AppendFormat(" '{0}' ,", SqlText(ProjectKey))
            Sentencia.AppendFormat("'{0}',", SqlText(License))
            Sentencia.AppendFormat("'{0}'", SqlText(SateliteInfo.License))
            Sentencia.Append("); ")
            ' SCOPE_IDENTITY is the identity created by the INSERT in this same batch, so only the
            ' new row gets NUM_DOC = CVE_ENC. Splitting this into a separate call would lose that
            ' scope.
            Sentencia.AppendFormat("UPDATE {0} SET NUM_DOC = CVE_ENC WHERE CVE_ENC = SCOPE_IDENTITY(); ", BookName)
            Sentencia.Append("SELECT SCOPE_IDENTITY() as NUM_DOC;")

            ' The final SELECT is the only statement in the batch that returns a result set. Its
            ' identity value is converted to the Integer return value.
            Return SqlHelper.ExecuteScalar(Sentencia.ToString(), ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("InsertInDbMinetra: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Matches rows by Name, ProjectKey and License rather than by Id, so Name cannot be renamed
    ''' through this method. ProjectId arrives as text and goes through CInt, so a non-numeric value
    ''' throws. The WHERE has no Num_Doc&gt;0 filter, so a soft-deleted row that matches is also
    ''' updated and its negative NUM_DOC is returned.
    ''' </summary>
    Public Function UpdateInDbMinetra(SateliteInfo As eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo, ProjectId As String, ProjectKey As String, License As String) As Integer
        Try
            Dim Sentencia As New System.Text.StringBuilder
            Sentencia.AppendFormat("UPDATE {0} SET FHA_CAMBIO = GETDATE(), ", BookName)
            Sentencia.AppendFormat("{0} = '{1}',", "Name", SqlText(SateliteInfo.Name))
            Sentencia.AppendFormat("{0} = '{1}',", "Version", SqlText(SateliteInfo.Version))
            Sentencia.AppendFormat("{0} = '{1}',", "Description", SqlText(SateliteInfo.Description))
            Sentencia.AppendFormat("{0} = '{1}',", "URL", SqlText(SateliteInfo.URL))
            Sentencia.AppendFormat("{0} = '{1}',", "ExeFile", SqlText(SateliteInfo.ExeFile))
            Sentencia.AppendFormat("{0} = '{1}',", "Icon", SqlText(SateliteInfo.Icon))
            ' As in the insert, an unset date leaves the stored column unchanged rather than
            ' clearing it.
            If SateliteInfo.ExpirationDate <> Nothing Then
                Sentencia.AppendFormat("{0} = '{1}',", "ExpirationDate", SqlDate(SateliteInfo.ExpirationDate))
            End If
            If SateliteInfo.InstallationDate <> Nothing Then
                Sentencia.AppendFormat("{0} = '{1}',", "InstallationDate", SqlDate(SateliteInfo.InstallationDate))
            End If
            Sentencia.AppendFormat("PROJECT_ID = {0},", CInt(ProjectId))
            Sentencia.AppendFormat("LICENSE = '{0}',", SqlText(License))
            Sentencia.AppendFormat("{0} = '{1}' ", "ProductLicense", SqlText(SateliteInfo.License))
            Sentencia.AppendFormat("WHERE NAME = '{0}' AND PROJECTKEY = '{1}' AND LICENSE = '{2}'; ", SqlText(SateliteInfo.Name), SqlText(ProjectKey), SqlText(License))
            Sentencia.AppendFormat("SELECT NUM_DOC FROM {0} WHERE NAME = '{1}' AND PROJECTKEY = '{2}' AND LICENSE = '{3}'", BookName, SqlText(SateliteInfo.Name), SqlText(ProjectKey), SqlText(License))
            Return SqlHelper.ExecuteScalar(Sentencia.ToString(), ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("UpdateInDbMinetra: {0}", ex.Message))
        End Try
    End Function

    Public Function DeleteInDbMinetra(Id As Integer) As Integer
        Try
            Dim Sentencia As New System.Text.StringBuilder
            Sentencia.AppendFormat("Update {0} set num_doc = num_doc * -1 where num_doc = {1} select @@RowCount ", BookName, Id)
            Return SqlHelper.ExecuteScalar(Sentencia.ToString, ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("DeleteInDbMinetra: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing instead of an empty table when no live rows exist, so callers must check for
    ''' Nothing.
    ''' </summary>
    Public Function GetProductosTable() As DataTable
        Try
            Dim Query As String = String.Format("Select * from {0} where Num_Doc>0 ", BookName)
            Dim TableProductos As DataTable = SqlHelper.ExecuteDatatable(Query, ConnectionString)
            If TableProductos IsNot Nothing AndAlso TableProductos.Rows.Count > 0 Then
                Return TableProductos
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("GetProductos: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Uses the global connection string directly rather than ConnectionString, so a missing
    ''' CONFIG_CORP surfaces as the wrapped error. Status is an Object whose members are resolved by
    ''' late binding at run time. ProyectId is written without quotes, so it must render as a
    ''' number.
    ''' </summary>
    Public Shared Function SaveBitacora(Status As Object, ProjectKey As String) As Integer
        Try
            Dim Sentencia As New System.Text.StringBuilder
            Sentencia.Append("INSERT INTO BitacoraProductos ")
            Sentencia.Append("(FECHA, FECHA_UPDATE, USUARIO,PROJECT, PRODUCT, STATUS, STEP, MESSAGE, PROJECT_ID")
            Sentencia.Append(") VALUES (")
            ' Both timestamps take the local client clock, written as ISO 8601.
            Sentencia.AppendFormat("'{0}',", SqlDate(Now))
            Sentencia.AppendFormat("'{0}',", SqlDate(Now))
            ' The user column gets an empty string when no global user is set.
            Sentencia.AppendFormat("'{0}',", SqlText(If([GLOBAL].gUsuario IsNot Nothing, [GLOBAL].gUsuario.Iniciales, "")))
            Sentencia.AppendFormat("'{0}',", SqlText(ProjectKey))
            Sentencia.AppendFormat("'{0}',", SqlText(Status.ProductName))
            Sentencia.AppendFormat("'{0}',", SqlText(Status.Status))
            Sentencia.AppendFormat("'{0}',", SqlText(Status.CurrentStep))
            Sentencia.AppendFormat("'{0}',", SqlText(Status.Message))
            Sentencia.AppendFormat(" {0}  ", Status.ProyectId)
            Sentencia.Append(");")
            Return SqlHelper.ExecuteNonQuery(Sentencia.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveBitacora: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns only the first matching live row. The query has no ORDER BY, so with duplicates the
    ''' server's row order decides which one comes back. Returns Nothing when no row matches.
    ''' </summary>
    Public Function GetProductByName(ProjectId As Integer, Name As String, License As String) As eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
        Try
            Dim Query As String = String.Format("Select * from {0} where  Num_Doc>0 AND [{1}] = '{2}' AND [LICENSE] ='{3}' and PROJECT_ID={4}", BookName, "Name", SqlText(Name), SqlText(License), ProjectId)
            Dim TableProductos As DataTable = SqlHelper.ExecuteDatatable(Query, ConnectionString)
            If TableProductos IsNot Nothing AndAlso TableProductos.Rows.Count > 0 Then
                Return GetEntityObject(TableProductos.Rows.Item(0))
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("GetProductByName: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' A Nothing row yields an empty entity, not Nothing. A DBNull text column becomes an empty
    ''' string, because ToString of DBNull is empty.
    ''' </summary>
    Public Function GetEntityObject(Row As DataRow) As eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
        Try
            Dim Producto As New eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
            If Row IsNot Nothing Then
                With Producto
                    If Not IsDBNull(Row("NUM_DOC")) Then
                        .Id = CType(Row("NUM_DOC"), Integer)
                    End If
                    .Name = Row("Name").ToString.Trim
                    .Version = Row("Version").ToString.Trim
                    .Description = Row("Description").ToString.Trim
                    .URL = Row("URL").ToString.Trim
                    .ExeFile = Row("ExeFile").ToString.Trim
                    .Icon = Row("Icon").ToString.Trim
                    ' An empty date becomes the default Date, which the insert and update treat as
                    ' unset. Other values are parsed from their text form with CType, so the text
                    ' must be readable as a date by the current culture.
                    .ExpirationDate = If(String.IsNullOrEmpty(Row("ExpirationDate").ToString), Nothing, CType(Row("ExpirationDate").ToString.Trim, Date))
                    .InstallationDate = If(String.IsNullOrEmpty(Row("InstallationDate").ToString), Nothing, CType(Row("InstallationDate").ToString.Trim, Date))
                    ' ProductLicense is not trimmed, unlike the other text fields, and an empty
                    ' value becomes Nothing.
                    .License = If(String.IsNullOrEmpty(Row("ProductLicense").ToString), Nothing, Row("ProductLicense").ToString)
                End With
            End If
            Return Producto
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Sets VERSION on every DBSATELLITES row with that program code, on the connection the caller
    ''' passes.
    ''' </summary>
    Public Shared Function UpdateProductVersionInEbook(ByVal ProgramCode As String, ByVal Version As String, ByVal EbookConnectionString As String) As Object
        Try
            Dim Sql As String = String.Format("UPDATE DBSATELLITES SET VERSION = '{0}' WHERE PROGRAMCODE = '{1}'", SqlText(Version), SqlText(ProgramCode))
            Return SqlHelper.ExecuteNonQuery(Sql, EbookConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("UpdateProductVersionInEbook: {0}", ex.Message))
        End Try
    End Function

End Class

End Namespace
