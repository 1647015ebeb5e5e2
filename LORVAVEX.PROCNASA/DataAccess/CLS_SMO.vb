Imports System.Data.SqlClient
Imports System.Text
Imports LORVAVEX.PROCNASA.DataAccess.EntityObjects

Namespace DataAccess
    ''' <summary>
    ''' Copia de bases de datos completas. En lugar de SQL Server Management Objects se usa
    ''' SqlClient: se crea la base de datos destino, y por cada tabla del origen se crea la tabla
    ''' con las mismas columnas y se copian sus renglones (respetando los valores de identidad).
    ''' </summary>
    Public Class CLS_SMO

#Region "   METHODS"
        ''' <summary>
        ''' Copia la base de datos origen en la destino. Devuelve True al terminar; lanza una
        ''' excepción si algún paso falla.
        ''' </summary>
        Public Function CopyDatabase(ByVal source As CLS_SQLConnectionInfo, ByVal target As CLS_SQLConnectionInfo) As Boolean
            ' Every step runs under this one Try, so a failure in any table stops the copy and
            ' comes out with the message prefixed by "CopyDatabase:".
            Try
                ' Base de datos destino: se crea si todavía no acepta conexiones.
                If Not SqlHelper.VerifyDatabaseConnection(target.ConnectionString) Then
                    ' Runs only when the connection check on the target returns False. It connects
                    ' to master with the target's server and credentials, because the database
                    ' itself can't be opened yet.
                    SqlHelper.ExecuteNonQuery($"CREATE DATABASE {SqlHelper.QuoteName(target.Database)}",
                                              SqlHelper.BuildSQLConnectionString(target.Server, target.UserName, target.Password, "master"))
                End If

                ' BASE TABLE leaves views out. The list is read before the copy connections open,
                ' and it has no ORDER BY, so tables are copied in whatever order the server
                ' returns.
                Dim dtTables As DataTable = SqlHelper.ExecuteDatatable("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE'", source.ConnectionString)

                ' One connection per side stays open for all tables. This matters because SET
                ' IDENTITY_INSERT only applies to the session that issued it, and the inserts must
                ' run on that same session.
                Using cnSource As New SqlConnection(source.ConnectionString)
                    cnSource.Open()
                    Using cnTarget As New SqlConnection(target.ConnectionString)
                        cnTarget.Open()
                        For Each rowTable As DataRow In dtTables.Rows
                            CopyTable(CStr(rowTable("TABLE_NAME")), cnSource, cnTarget)
                        Next
                    End Using
                End Using

                ' The only return. Every failure throws, so callers never receive False.
                Return True
            Catch ex As Exception
                Throw New Exception($"CopyDatabase: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Crea la tabla en el destino (si no existe) con las columnas del origen y copia los renglones.
        ''' </summary>
        Private Sub CopyTable(ByVal tableName As String, ByVal cnSource As SqlConnection, ByVal cnTarget As SqlConnection)
            Dim schema As DataTable
            Dim data As New DataTable(tableName)

            ' Loads the whole table into memory. GetSchemaTable has to run before Load, because
            ' Load consumes and closes the reader.
            Using cmd As New SqlCommand($"SELECT * FROM {SqlHelper.QuoteName(tableName)}", cnSource)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    schema = reader.GetSchemaTable()
                    data.Load(reader)
                End Using
            End Using

            Dim columns As New List(Of String)
            Dim hasIdentity As Boolean = False
            Dim sbCreate As New StringBuilder
            ' The target table is always placed in dbo, whatever schema the source table is in.
            sbCreate.AppendFormat("CREATE TABLE [dbo].{0} (", SqlHelper.QuoteName(tableName))
            For Each col As DataRow In schema.Rows
                Dim colName As String = CStr(col("ColumnName"))
                ' A DBNull in IsIdentity counts as not identity, and a DBNull in AllowDBNull
                ' counts as nullable.
                Dim isIdentity As Boolean = Not IsDBNull(col("IsIdentity")) AndAlso CBool(col("IsIdentity"))
                Dim allowNull As Boolean = IsDBNull(col("AllowDBNull")) OrElse CBool(col("AllowDBNull"))
                ' columns.Count doubles as the "not first column" test, so a comma goes before
                ' every column except the first.
                If columns.Count > 0 Then sbCreate.Append(", ")
                sbCreate.AppendFormat("{0} {1}", SqlHelper.QuoteName(colName), GetColumnType(col))
                If isIdentity Then
                    hasIdentity = True
                    ' An identity column is rebuilt with seed 1, step 1 and as primary key. This
                    ' builder writes no other keys, indexes, defaults or constraints.
                    sbCreate.Append(" IDENTITY(1,1) NOT NULL PRIMARY KEY")
                Else
                    sbCreate.Append(If(allowNull, " NULL", " NOT NULL"))
                End If
                columns.Add(colName)
            Next
            sbCreate.Append(")")

            Dim exists As Object
            ' Existence is checked by table name through a parameter; COUNT gives 0 when no table
            ' has that name.
            Using cmd As New SqlCommand("SELECT COUNT(1) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @TableName", cnTarget)
                cmd.Parameters.AddWithValue("@TableName", tableName)
                exists = cmd.ExecuteScalar()
            End Using
            ' An existing table is left as it is, and the source rows are then inserted into it.
            If exists Is Nothing OrElse IsDBNull(exists) OrElse CInt(exists) = 0 Then
                Using cmd As New SqlCommand(sbCreate.ToString(), cnTarget)
                    cmd.ExecuteNonQuery()
                End Using
            End If

            ' An empty source table still gets created, but no INSERT or IDENTITY_INSERT
            ' statements run.
            If data.Rows.Count = 0 Then Exit Sub

            Dim sbInsert As New StringBuilder
            sbInsert.AppendFormat("INSERT INTO {0} (", SqlHelper.QuoteName(tableName))
            sbInsert.Append(String.Join(", ", columns.Select(Function(c) SqlHelper.QuoteName(c))))
            sbInsert.Append(") VALUES (")
            ' Parameters are named by position: 3 columns give "@p0, @p1, @p2". row(i) lines up
            ' with columns(i) because both the schema and the DataTable come from the same reader.
            sbInsert.Append(String.Join(", ", Enumerable.Range(0, columns.Count).Select(Function(i) $"@p{i}")))
            sbInsert.Append(")")

            ' With IDENTITY_INSERT ON, explicit identity values can be inserted, so copied key
            ' values match the source.
            If hasIdentity Then ExecuteOn(cnTarget, $"SET IDENTITY_INSERT {SqlHelper.QuoteName(tableName)} ON")
            Try
                For Each row As DataRow In data.Rows
                    Using cmd As New SqlCommand(sbInsert.ToString(), cnTarget)
                        For i As Integer = 0 To columns.Count - 1
                            ' AddWithValue infers the SQL type from each value; DBNull values are
                            ' sent as NULL.
                            cmd.Parameters.AddWithValue($"@p{i}", row(i))
                        Next
                        ' One statement per row with no transaction, so a failure partway leaves
                        ' the earlier rows of this table inserted.
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            Finally
                ' Turned OFF even on failure, because SQL Server lets only one table per session
                ' have IDENTITY_INSERT ON, and the next table would otherwise be refused.
                If hasIdentity Then ExecuteOn(cnTarget, $"SET IDENTITY_INSERT {SqlHelper.QuoteName(tableName)} OFF")
            End Try
        End Sub

        ''' <summary>
        ''' Uses the caller's open connection so the setting lands in the same session as the
        ''' inserts.
        ''' </summary>
        Private Shared Sub ExecuteOn(ByVal cn As SqlConnection, ByVal sql As String)
            Using cmd As New SqlCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Tipo de SQL Server de una columna a partir del esquema del lector (DataTypeName, ColumnSize,
        ''' NumericPrecision, NumericScale).
        ''' </summary>
        Private Shared Function GetColumnType(ByVal col As DataRow) As String
            ' Upper-cased so the Select Case matches no matter how the server capitalizes the type
            ' name.
            Dim typeName As String = CStr(col("DataTypeName")).ToUpperInvariant()
            Dim size As Integer = If(IsDBNull(col("ColumnSize")), 0, CInt(col("ColumnSize")))
            Select Case typeName
                Case "NVARCHAR", "VARCHAR", "VARBINARY"
                    ' Sizes that are out of range become MAX: NVARCHAR 5000 gives NVARCHAR(MAX),
                    ' while VARCHAR 5000 stays VARCHAR(5000), and a size of 0 or less also becomes
                    ' MAX.
                    If size <= 0 OrElse size > 8000 OrElse (typeName = "NVARCHAR" AndAlso size > 4000) Then Return $"{typeName}(MAX)"
                    Return $"{typeName}({size})"
                Case "NCHAR", "CHAR", "BINARY"
                    ' A missing or zero size becomes 1, since these types need a length of at
                    ' least 1.
                    Return $"{typeName}({Math.Max(1, size)})"
                Case "DECIMAL", "NUMERIC"
                    ' Precision and scale are copied from the source, e.g. DECIMAL(18,2).
                    Return $"{typeName}({col("NumericPrecision")},{col("NumericScale")})"
                Case "NTEXT"
                    ' NTEXT, TEXT and IMAGE are rewritten as their MAX counterparts.
                    Return "NVARCHAR(MAX)"
                Case "TEXT"
                    Return "VARCHAR(MAX)"
                Case "IMAGE"
                    Return "VARBINARY(MAX)"
                Case Else
                    ' Every other type is written by name only, with no length, precision or
                    ' scale.
                    Return typeName
            End Select
        End Function
#End Region

    End Class
End Namespace
