' Stores, updates, soft-deletes and reads rows of the ProductoSatelite table, and writes install
' log rows to BitacoraProductos. Each method builds its SQL text inline and runs it through
' SqlHelper, using the instance ConnectionString or, for the log and some reads, the global config
' directly. Writers and readers share conventions: a row is active while NUM_DOC is positive, and
' an unset date (Nothing) means the column is left out. GetEntityObject turns a fetched row back
' into the entity used by the insert and update methods.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.PROCNASA
Imports ProcLorvavexData = LORVAVEX.PROCNASA.DataAccess
Namespace DataLayer
Public Class CLS_Producto_DAL
    Public Const BookName As String = "ProductoSatelite"
    ''' <summary>
    ''' Filled from the global config when it has a non-empty string; otherwise stays Nothing until
    ''' a caller sets ConnectionString, and every query needs it.
    ''' </summary>
    Private m_connectionstring As String

    Public Sub New()
        If Not [GLOBAL].CONFIG_CORP Is Nothing AndAlso Not String.IsNullOrEmpty([GLOBAL].CONFIG_CORP.DbMinetraConnectionString) Then
            Me.m_connectionstring = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString
        End If
    End Sub

    Public Property ConnectionString() As String
        Get
            Return m_connectionstring
        End Get
        Set(ByVal value As String)
            m_connectionstring = value
        End Set
    End Property

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s; Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(Value As Object) As String
        If Value Is Nothing Then Return ""
        Return Value.ToString().Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns the NUM_DOC given to the new row, not a row count.
    ''' </summary>
    Public Function InsertInDbMinetra(SateliteInfo As EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo, ProjectId As Integer, ProjectKey As String, License As String) As Integer
        Try
            Dim strSQL As New System.Text.StringBuilder
            strSQL.AppendFormat("SELECT MAX(NUM_DOC) FROM {0} WHERE LICENSE='{1}'", BookName, SqlText(License))

            ' MAX(NUM_DOC) for this license; with no rows it comes back as DBNull.
            Dim lngNumDoc = ProcLorvavexData.SqlHelper.ExecuteScalar(strSQL.ToString(), Me.ConnectionString)
            ' Numbering is per license: a maximum of 7 gives 8, no rows gives 1.
            Dim NumDoc = If(IsDBNull(lngNumDoc), 1, lngNumDoc + 1)

            strSQL.Clear()
            strSQL.AppendFormat("INSERT INTO {0} (", BookName)
            strSQL.Append("FHA_ALTA,NUM_DOC,")
            strSQL.AppendFormat("{0},", "Name")
            strSQL.AppendFormat("{0},", "Version")
            strSQL.AppendFormat("{0},", "Description")
            strSQL.AppendFormat("{0},", "URL")
            strSQL.AppendFormat("{0},", "ExeFile")
            strSQL.AppendFormat("{0},", "Icon")
            ' The column list and the VALUES list must stay in the same order; each optional date
            ' is added to both under the same test, so an unset date omits both the column and its
            ' value.
            If Not SateliteInfo.ExpirationDate = Nothing Then _
            strSQL.AppendFormat("{0},", "ExpirationDate")
            If Not SateliteInfo.InstallationDate = Nothing Then _
            strSQL.AppendFormat("{0},", "InstallationDate")
            strSQL.Append("PROJECT_ID,PROJECTKEY,LICENSE,")
            strSQL.AppendFormat("{0}", "ProductLicense")
            strSQL.Append(" ) VALUES ( GETDATE(),")
            ' NUM_DOC is numeric, so it is written without quotes.
            strSQL.AppendFormat(" {0} ,", NumDoc)
            strSQL.AppendFormat("'{0}',", SqlText(SateliteInfo.Name))
            strSQL.AppendFormat("'{0}',", SqlText(SateliteInfo.Version))
            strSQL.AppendFormat("'{0}',", SqlText(SateliteInfo.Description))
            strSQL.AppendFormat("'{0}',", SqlText(SateliteInfo.URL))
            strSQL.AppendFormat("'{0}',", SqlText(SateliteInfo.ExeFile))
            strSQL.AppendFormat("'{0}',", SqlText(SateliteInfo.Icon))
            If Not SateliteInfo.ExpirationDate = Nothing Then _
            strSQL.AppendFormat("'{0}',", SateliteInfo.ExpirationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            If Not SateliteInfo.InstallationDate = Nothing Then _
            strSQL.AppendFormat("'{0}',", SateliteInfo.InstallationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            strSQL.AppendFormat(" {0} ,", ProjectId)
            strSQL.AppendFormat(" '{0}' ,", SqlText(ProjectKey))
            strSQL.AppendFormat("'{0}',", SqlText(License))
            strSQL.AppendFormat("'{0}'", SqlText(SateliteInfo.License))
            strSQL.Append(")")
            'ejecutamos
            ProcLorvavexData.SqlHelper.ExecuteScalar(strSQL.ToString(), Me.ConnectionString)
            'entregamos resultado
            Return NumDoc

        Catch ex As Exception
            ' Rewraps with the method name; only the message is kept, not the inner exception or
            ' its type.
            Throw New Exception(String.Format("InsertInDbMinetra: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Matches the row by NUM_DOC (the entity's Id), license and project key, and returns the
    ''' affected row count from ExecuteNonQuery.
    ''' </summary>
    Public Function UpdateInDbMinetra(SateliteInfo As EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo, ProjectId As String, ProjectKey As String, License As String) As Integer
        Try
            Dim strSQL As New System.Text.StringBuilder
            strSQL.AppendFormat("UPDATE {0} SET ", BookName)
            strSQL.AppendFormat("{0} = '{1}',", "Name", SqlText(SateliteInfo.Name))
            strSQL.AppendFormat("{0} = '{1}',", "Version", SqlText(SateliteInfo.Version))
            strSQL.AppendFormat("{0} = '{1}',", "Description", SqlText(SateliteInfo.Description))
            strSQL.AppendFormat("{0} = '{1}',", "URL", SqlText(SateliteInfo.URL))
            strSQL.AppendFormat("{0} = '{1}',", "ExeFile", SqlText(SateliteInfo.ExeFile))
            strSQL.AppendFormat("{0} = '{1}',", "Icon", SqlText(SateliteInfo.Icon))
            ' An unset date leaves the stored value untouched rather than clearing it.
            If Not SateliteInfo.ExpirationDate = Nothing Then _
            strSQL.AppendFormat("{0} = '{1}',", "ExpirationDate", SateliteInfo.ExpirationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            If Not SateliteInfo.InstallationDate = Nothing Then _
            strSQL.AppendFormat("{0} = '{1}',", "InstallationDate", SateliteInfo.InstallationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            ' ProjectId arrives as text; CInt throws on non-numeric input, which surfaces through
            ' the Catch below.
            strSQL.AppendFormat("PROJECT_ID = {0},", CInt(ProjectId))
            strSQL.AppendFormat("LICENSE = '{0}',", SqlText(License))
            strSQL.AppendFormat("{0} = '{1}'", "ProductLicense", SqlText(SateliteInfo.License))
            strSQL.AppendFormat(" WHERE NUM_DOC = {0} AND LICENSE = '{1}' AND PROJECTKEY = '{2}'", SateliteInfo.Id, SqlText(License), SqlText(ProjectKey))
            'Actualizamos
            Return ProcLorvavexData.SqlHelper.ExecuteNonQuery(strSQL.ToString(), Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("UpdateInDbMinetra: {0}", ex.Message))
        End Try
    End Function
    Public Function DeleteInDbMinetra(Id As Integer) As Integer
        Try
            Dim strSQL As New System.Text.StringBuilder
            ' Soft delete: NUM_DOC 5 becomes -5, and the readers below keep only Num_Doc>0. The
            ' filter is NUM_DOC alone, so a matching row under any license is affected; @@RowCount
            ' reports how many.
            strSQL.AppendFormat("Update {0} set num_doc = num_doc * -1 where num_doc = {1} select @@RowCount ", BookName, Id)
            Return ProcLorvavexData.SqlHelper.ExecuteScalar(strSQL.ToString, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("DeleteInDbMinetra: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing, not an empty table, when no active rows exist.
    ''' </summary>
    Public Function GetProductosTable() As DataTable
        Try
            Dim strSQL = String.Format("Select * from {0} where Num_Doc>0 ", BookName)
            Dim dtReturn = ProcLorvavexData.SqlHelper.ExecuteDatatable(strSQL, Me.ConnectionString)
            'validamos resultado()
            If Not dtReturn Is Nothing AndAlso dtReturn.Rows.Count > 0 Then Return dtReturn
            'sino hay productos entregamos nulo()
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetProductos: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Status is late-bound: it must expose InstallationDate, ProjectName, ProductName, Status,
    ''' CurrentStep and Message, or the call fails at run time.
    ''' </summary>
    Public Function SaveBitacora(Status As Object) As Integer
        Try
            Dim strSQL As New System.Text.StringBuilder
            strSQL.Append("INSERT INTO BitacoraProductos ")
            strSQL.Append("(FECHA,FECHA_INSTALL, FECHA_UPDATE, USUARIO, PROJECT, PRODUCT, STATUS, STEP, MESSAGE")
            strSQL.Append(") VALUES (")
            ' FECHA and FECHA_UPDATE both get the current local time.
            strSQL.AppendFormat("'{0}',", Date.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            ' CType throws if InstallationDate cannot convert to a Date.
            strSQL.AppendFormat("'{0}',", CType(Status.InstallationDate, Date).ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            strSQL.AppendFormat("'{0}',", Date.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            ' USUARIO is empty when no user is logged in.
            strSQL.AppendFormat("'{0}',", SqlText(If([GLOBAL].gUsuario Is Nothing, "", [GLOBAL].gUsuario.Iniciales)))
            strSQL.AppendFormat("'{0}',", SqlText(Status.ProjectName))
            strSQL.AppendFormat("'{0}',", SqlText(Status.ProductName))
            strSQL.AppendFormat("'{0}',", SqlText(Status.Status))
            strSQL.AppendFormat("'{0}',", SqlText(Status.CurrentStep))
            strSQL.AppendFormat("'{0}' ", SqlText(Status.Message))
            strSQL.Append(");")
            ' Uses the global connection string, not this instance's ConnectionString.
            Return ProcLorvavexData.SqlHelper.ExecuteNonQuery(strSQL.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveBitacora: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns the first active row for this name, license and project, or Nothing.
    ''' </summary>
    Public Function GetProductSatelliteInfo(ProjectId As Integer, Name As String, License As String) As EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
        Try
            Dim strSQL = String.Format("Select * from {0} where  Num_Doc>0 AND [{1}] = '{2}' AND [LICENSE] ='{3}' and PROJECT_ID={4}", BookName, "Name", SqlText(Name), SqlText(License), ProjectId)
            Dim dtReturn = ProcLorvavexData.SqlHelper.ExecuteDatatable(strSQL, Me.ConnectionString)
            'validamos resultado()
            If Not dtReturn Is Nothing AndAlso dtReturn.Rows.Count > 0 Then Return Me.GetEntityObject(dtReturn.Rows(0))
            'si no se entrega nada
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetProductSatelliteInfo: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' A Nothing row yields a blank entity rather than Nothing.
    ''' </summary>
    Public Function GetEntityObject(Row As DataRow) As EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
        Try
            Dim objReturn As New EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
            If Not Row Is Nothing Then
                With objReturn
                    ' Id keeps its default when NUM_DOC is null.
                    If Not IsDBNull(Row("NUM_DOC")) Then .Id = Row("NUM_DOC")
                    .Name = Row("Name").ToString.Trim
                    .Version = Row("Version").ToString.Trim
                    .Description = Row("Description").ToString.Trim
                    .URL = Row("URL").ToString.Trim
                    .ExeFile = Row("ExeFile").ToString.Trim
                    .Icon = Row("Icon").ToString.Trim
                    ' A null column gives an empty string and so the Nothing date; insert and
                    ' update treat that date as unset, so it stays unset through a round trip.
                    .ExpirationDate = If(String.IsNullOrEmpty(Row("ExpirationDate").ToString()), Nothing, CType(Row("ExpirationDate").ToString.Trim, Date))
                    .InstallationDate = If(String.IsNullOrEmpty(Row("InstallationDate").ToString()), Nothing, CType(Row("InstallationDate").ToString.Trim, Date))
                End With
            End If
            'retornamos resultado()
            Return objReturn
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
