' Reads and writes product records in the ProductoSatelite table, using a connection string taken
' from CONFIG_CORP when the object is built. It also writes log rows to BitacoraProductos and sets
' versions in DBSATELLITES in another database. Every statement is built as SQL text: string
' values pass through EscapeSql, and dates are written as invariant ISO 8601. NUM_DOC is the key
' callers see. The insert sets it to the identity value, the delete negates it, and both reads
' skip rows where it is not positive. GetEntityObject turns a result row back into a
' CLS_ProductoSatelliteInfo; empty dates become Nothing, so a later insert or update leaves those
' columns out.
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL
Imports System.Text
Namespace DataLayer
    Public Class CLS_Producto_DAL

        ''' <summary>
        ''' Table name used by the instance statements; the log and version statements name their
        ''' own tables.
        ''' </summary>
        Public Const BookName As String = "ProductoSatelite"
        Private m_connectionstring As String
        Public Property ConnectionString() As String
            Get
                Return m_connectionstring
            End Get
            Set(value As String)
                m_connectionstring = value
            End Set
        End Property

        ''' <summary>
        ''' The connection string stays unset when CONFIG_CORP is Nothing or its connection string
        ''' is empty, so the ConnectionString property must then be set before any instance query
        ''' runs.
        ''' </summary>
        Public Sub New()
            If CONFIG_CORP IsNot Nothing Then
                If Not String.IsNullOrEmpty(CONFIG_CORP.DbMinetraConnectionString) Then
                    m_connectionstring = CONFIG_CORP.DbMinetraConnectionString
                End If
            End If
        End Sub

        ''' <summary>
        ''' Doubles each single quote so the value can sit inside a '...' literal, e.g. it's becomes
        ''' it''s; Nothing becomes an empty string, so a missing value is stored as '' rather than
        ''' NULL.
        ''' </summary>
        Private Shared Function EscapeSql(Value As Object) As String
            If Value Is Nothing Then Return ""
            Return Value.ToString().Replace("'", "''")
        End Function

        ''' <summary>
        ''' Inserts one product row and returns its new identity, which also becomes its NUM_DOC.
        ''' The column list and the value list are built in the same order, so any column added or
        ''' made conditional in one must change the same way in the other.
        ''' </summary>
        Public Function InsertInDbMinetra(SateliteInfo As CLS_ProductoSatelliteInfo, ProjectId As Integer, ProjectKey As String, License As String) As Integer
            Try
                Dim strSQL As New StringBuilder()
                Dim Id As Integer
                strSQL.AppendFormat("INSERT INTO {0} (", BookName)
                strSQL.Append("FHA_ALTA,NUM_DOC,")
                strSQL.AppendFormat("{0},", "Name")
                strSQL.AppendFormat("{0},", "Version")
                strSQL.AppendFormat("{0},", "Description")
                strSQL.AppendFormat("{0},", "URL")
                strSQL.AppendFormat("{0},", "ExeFile")
                strSQL.AppendFormat("{0},", "Icon")
                ' A date equal to Nothing (the default Date) leaves the column out of the
                ' statement altogether; the matching test in the values list must stay identical
                ' or the columns and values misalign.
                If SateliteInfo.ExpirationDate <> Nothing Then
                    strSQL.AppendFormat("{0},", "ExpirationDate")
                End If
                If SateliteInfo.InstallationDate <> Nothing Then
                    strSQL.AppendFormat("{0},", "InstallationDate")
                End If
                strSQL.Append("PROJECT_ID,PROJECTKEY,LICENSE,")
                strSQL.AppendFormat("{0}", "ProductLicense")
                strSQL.Append(" ) VALUES ( GETDATE(),")
                ' NUM_DOC starts at 0 and is replaced with the identity by the UPDATE further down
                ' in the same batch.
                strSQL.AppendFormat(" {0} ,", 0)
                strSQL.AppendFormat("'{0}',", EscapeSql(SateliteInfo.Name))
                strSQL.AppendFormat("'{0}',", EscapeSql(SateliteInfo.Version))
                strSQL.AppendFormat("'{0}',", EscapeSql(SateliteInfo.Description))
                strSQL.AppendFormat("'{0}',", EscapeSql(SateliteInfo.URL))
                strSQL.AppendFormat("'{0}',", EscapeSql(SateliteInfo.ExeFile))
                strSQL.AppendFormat("'{0}',", EscapeSql(SateliteInfo.Icon))
                If SateliteInfo.ExpirationDate <> Nothing Then
                    ' The text is ISO 8601 with a 24-hour clock, so the server reads it the same
                    ' way whatever its language.
                    strSQL.AppendFormat("'{0}',", SateliteInfo.ExpirationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
                End If
                If SateliteInfo.InstallationDate <> Nothing Then
                    strSQL.AppendFormat("'{0}',", SateliteInfo.InstallationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
                End If
                strSQL.AppendFormat(" {0} ,", ProjectId)
                strSQL.AppendFormat(" '{0}' ,", EscapeSql(ProjectKey))
                strSQL.AppendFormat("'{0}',", EscapeSql(License))
                strSQL.AppendFormat("'{0}'", EscapeSql(SateliteInfo.License))
                strSQL.Append("); ")
                ' Runs in the same batch as the INSERT, so SCOPE_IDENTITY() still refers to the
                ' row just added; copying CVE_ENC into NUM_DOC is what lets the Num_Doc>0 reads
                ' see the row.
                strSQL.AppendFormat("UPDATE {0} SET NUM_DOC = CVE_ENC WHERE CVE_ENC = SCOPE_IDENTITY(); ", BookName)
                ' This final SELECT supplies the scalar that ExecuteScalar returns and that is
                ' stored in Id.
                strSQL.Append("SELECT SCOPE_IDENTITY() as NUM_DOC;")

                Id = SqlHelper.ExecuteScalar(strSQL.ToString(), ConnectionString)
                Return Id

            Catch ex As Exception
                ' Only the message is kept, prefixed with the method name; every method in both
                ' classes wraps errors this way.
                Throw New Exception(String.Format("InsertInDbMinetra: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Updates the row found by name, project key and license and returns that row's NUM_DOC.
        ''' Name is both set and used in the WHERE clause, so this method cannot rename a product.
        ''' </summary>
        Public Function UpdateInDbMinetra(SateliteInfo As CLS_ProductoSatelliteInfo, ProjectId As String, ProjectKey As String, License As String) As Integer
            Try
                Dim strSQL As New StringBuilder()
                Dim Id As Integer
                strSQL.AppendFormat("UPDATE {0} SET FHA_CAMBIO = GETDATE(), ", BookName)
                strSQL.AppendFormat("{0} = '{1}',", "Name", EscapeSql(SateliteInfo.Name))
                strSQL.AppendFormat("{0} = '{1}',", "Version", EscapeSql(SateliteInfo.Version))
                strSQL.AppendFormat("{0} = '{1}',", "Description", EscapeSql(SateliteInfo.Description))
                strSQL.AppendFormat("{0} = '{1}',", "URL", EscapeSql(SateliteInfo.URL))
                strSQL.AppendFormat("{0} = '{1}',", "ExeFile", EscapeSql(SateliteInfo.ExeFile))
                strSQL.AppendFormat("{0} = '{1}',", "Icon", EscapeSql(SateliteInfo.Icon))
                ' Same rule as the insert: a default date leaves the stored value unchanged
                ' instead of overwriting it.
                If SateliteInfo.ExpirationDate <> Nothing Then strSQL.AppendFormat("{0} = '{1}',", "ExpirationDate", SateliteInfo.ExpirationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
                If SateliteInfo.InstallationDate <> Nothing Then strSQL.AppendFormat("{0} = '{1}',", "InstallationDate", SateliteInfo.InstallationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
                ' ProjectId is a String here and is written as a quoted literal, whereas the
                ' insert writes an unquoted integer.
                strSQL.AppendFormat("PROJECT_ID = '{0}',", EscapeSql(ProjectId))
                strSQL.AppendFormat("LICENSE = '{0}',", EscapeSql(License))
                strSQL.AppendFormat("{0} = '{1}' ", "ProductLicense", EscapeSql(SateliteInfo.License))
                strSQL.AppendFormat("WHERE NAME = '{0}' AND PROJECTKEY = '{1}' AND LICENSE = '{2}'; ", EscapeSql(SateliteInfo.Name), EscapeSql(ProjectKey), EscapeSql(License))
                ' Uses the same filter as the UPDATE, so the scalar is the NUM_DOC of the row just
                ' changed.
                strSQL.AppendFormat("SELECT NUM_DOC FROM {0} WHERE NAME = '{1}' AND PROJECTKEY = '{2}' AND LICENSE = '{3}'", BookName, EscapeSql(SateliteInfo.Name), EscapeSql(ProjectKey), EscapeSql(License))

                Id = SqlHelper.ExecuteScalar(strSQL.ToString(), ConnectionString)
                Return Id

            Catch ex As Exception
                Throw New Exception(String.Format("UpdateInDbMinetra: {0}", ex.Message))
            End Try
        End Function
        Public Function DeleteInDbMinetra(Id As Integer) As Integer
            Try
                Dim strSQL As New StringBuilder()
                strSQL.AppendFormat("Update {0} set num_doc = num_doc * -1 where num_doc = {1} select @@RowCount ", BookName, Id)

                Return SqlHelper.ExecuteScalar(strSQL.ToString(), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("DeleteInDbMinetra: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Returns Nothing rather than an empty table when no live rows exist, so callers must test
        ''' for Nothing.
        ''' </summary>
        Public Function GetProductosTable() As DataTable
            Try
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("Select * from {0} where Num_Doc>0 ", BookName), ConnectionString)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("GetProductos: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Writes one log row for a product step. Status is late-bound: its ProductName, Status,
        ''' CurrentStep, Message and ProyectId members are looked up at run time, so an object
        ''' lacking any of them fails here. Being Shared, it uses CONFIG_CORP's connection string,
        ''' not an instance's ConnectionString.
        ''' </summary>
        Public Shared Function SaveBitacora(Status As Object, ProjectKey As String) As Integer
            Try
                Dim strSQL As New StringBuilder()
                strSQL.Append("INSERT INTO BitacoraProductos ")
                strSQL.Append("(FECHA, FECHA_UPDATE, USUARIO,PROJECT, PRODUCT, STATUS, STEP, MESSAGE, PROJECT_ID")
                strSQL.Append(") VALUES (")
                ' FECHA and FECHA_UPDATE come from two separate reads of Now, so they can differ
                ' by a second if the clock crosses a boundary between them.
                strSQL.AppendFormat("'{0}',", Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
                strSQL.AppendFormat("'{0}',", Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
                ' An empty string is logged as the user when gUsuario is not set.
                strSQL.AppendFormat("'{0}',", EscapeSql(If(gUsuario IsNot Nothing, gUsuario.Iniciales, "")))
                strSQL.AppendFormat("'{0}',", EscapeSql(ProjectKey))
                strSQL.AppendFormat("'{0}',", EscapeSql(Status.ProductName))
                strSQL.AppendFormat("'{0}',", EscapeSql(Status.Status))
                strSQL.AppendFormat("'{0}',", EscapeSql(Status.CurrentStep))
                strSQL.AppendFormat("'{0}',", EscapeSql(Status.Message))
                strSQL.AppendFormat(" '{0}'  ", EscapeSql(Status.ProyectId))
                strSQL.Append(");")

                Return SqlHelper.ExecuteNonQuery(strSQL.ToString(), CONFIG_CORP.DbMinetraConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("SaveBitacora: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Returns the first live row matching name, license and project, or Nothing when none
        ''' matches; negated rows are excluded by Num_Doc&gt;0.
        ''' </summary>
        Public Function GetProductByName(ProjectId As Integer, Name As String, License As String) As CLS_ProductoSatelliteInfo
            Try
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("Select * from {0} where  Num_Doc>0 AND [{1}] = '{2}' AND [LICENSE] ='{3}' and PROJECT_ID={4}", BookName, "Name", EscapeSql(Name), EscapeSql(License), ProjectId), ConnectionString)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return GetEntityObject(dt.Rows(0))
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("GetProductByName: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' A Nothing row yields an empty object rather than Nothing.
        ''' </summary>
        Public Function GetEntityObject(Row As DataRow) As CLS_ProductoSatelliteInfo
            Try
                Dim oInfo As New CLS_ProductoSatelliteInfo
                If Row IsNot Nothing Then
                    With oInfo
                        ' A NULL NUM_DOC leaves Id at its default.
                        If Not IsDBNull(Row("NUM_DOC")) Then .Id = CInt(Row("NUM_DOC"))
                        .Name = Row("Name").ToString().Trim()
                        .Version = Row("Version").ToString().Trim()
                        .Description = Row("Description").ToString().Trim()
                        .URL = Row("URL").ToString().Trim()
                        .ExeFile = Row("ExeFile").ToString().Trim()
                        .Icon = Row("Icon").ToString().Trim()
                        ' DBNull.ToString() is empty, so a NULL date becomes Nothing (the default
                        ' Date), which the insert and update then skip; a non-empty value is
                        ' parsed by CDate under the current culture.
                        .ExpirationDate = If(String.IsNullOrEmpty(Row("ExpirationDate").ToString()), Nothing, CDate(Row("ExpirationDate").ToString().Trim()))
                        .InstallationDate = If(String.IsNullOrEmpty(Row("InstallationDate").ToString()), Nothing, CDate(Row("InstallationDate").ToString().Trim()))
                        ' Unlike the other text fields, the license is not trimmed, and an empty
                        ' value becomes Nothing.
                        .License = If(String.IsNullOrEmpty(Row("ProductLicense").ToString()), Nothing, Row("ProductLicense").ToString())
                    End With
                End If
                Return oInfo
            Catch ex As Exception
                Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Sets the version on every DBSATELLITES row with this program code, in the database named
        ''' by the given connection string rather than this class's. No return type is declared, so
        ''' the ExecuteNonQuery result comes back as Object.
        ''' </summary>
        Public Shared Function UpdateProductVersionInEbook(ProgramCode As String, Version As String, EbookConnectionString As String)
            Try
                Return SqlHelper.ExecuteNonQuery(String.Format("UPDATE DBSATELLITES SET VERSION = '{0}' WHERE PROGRAMCODE = '{1}'", EscapeSql(Version), EscapeSql(ProgramCode)), EbookConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("UpdateProductVersionInEbook: {0}", ex.Message))
            End Try
        End Function

    End Class
End Namespace
