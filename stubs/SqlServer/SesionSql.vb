' Stand-in support for Microsoft SQL Server: one login session (database, variables, @@IDENTITY, #temp tables) running T-SQL batches on SQLite.
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>Una variable de T-SQL (DECLARE o parámetro de sp_executesql).</summary>
Friend Class VariableSql
    Public Tipo As TipoSql
    Public Value As Object
End Class

''' <summary>
''' Sesión de un cliente: ejecuta lotes de T-SQL sentencia por sentencia sobre la base SQLite actual
''' y escribe los resultados, los DONE y los errores en la respuesta TDS.
''' </summary>
Friend Class SesionSql
    Implements IDisposable

#Region "Fields"
    Private ReadOnly _server As ServidorConfig
    Private ReadOnly _loginDatabase As String
    Private _db As SqliteDb
    Private _vars As New Dictionary(Of String, VariableSql)(StringComparer.OrdinalIgnoreCase)
    Private _identity As Object
    Private _scopeIdentity As Object
    Private _rowCount As Long
    Private _tranCount As Integer
    Public ReadOnly Property Database As String
    Private Shared ReadOnly _fechaIso As New Text.RegularExpressions.Regex("^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}\.\d{3}$")
#End Region

#Region "Constructor"
    Public Sub New(server As ServidorConfig, database As String)
        _server = server
        _loginDatabase = database
        Me.Database = database
        _db = New SqliteDb(server.Catalog.FilePath(database))
    End Sub
#End Region

#Region "Session"
    ''' <summary>RESETCONNECTION: deshace la transacción, borra las tablas #temp y vuelve a la base del login.</summary>
    Public Sub Reset()
        _db.Dispose()
        Dim nombre = If(_server.Catalog.FindDatabase(_loginDatabase), "master")
        _Database = nombre
        _db = New SqliteDb(_server.Catalog.FilePath(nombre))
        _vars.Clear()
        _identity = Nothing
        _scopeIdentity = Nothing
        _rowCount = 0
        _tranCount = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _db IsNot Nothing Then _db.Dispose()
        _db = Nothing
    End Sub
#End Region

#Region "Batch"
    ''' <summary>Ejecuta un lote; False si terminó con error (ya escrito en la respuesta).</summary>
    Public Function ExecuteBatch(texto As String, variables As Dictionary(Of String, VariableSql), w As TdsWriter) As Boolean
        _vars = If(variables, New Dictionary(Of String, VariableSql)(StringComparer.OrdinalIgnoreCase))
        _scopeIdentity = Nothing
        Dim tranInicial = _tranCount
        Try
            Dim parser As New TSql160Parser(True)
            Dim errores As IList(Of ParseError) = Nothing
            Dim script = TryCast(parser.Parse(New StringReader(texto), errores), TSqlScript)
            If errores IsNot Nothing AndAlso errores.Count > 0 Then
                Throw New SqlError(102, errores(0).Message, 15)
            End If
            For Each lote In script.Batches
                For Each st In lote.Statements
                    RunStatement(st, w)
                Next
            Next
            If w.DoneCount = 0 Then w.Done(0, 0, False)
            Return True
        Catch ex As Exception
            Dim err = MapError(ex)
            ' Any error ends the whole batch here and rolls back a transaction that the batch
            ' began. SQL Server does this only under SET XACT_ABORT ON. With that setting off, SQL
            ' Server goes on with the next statement after most errors and leaves the transaction
            ' open.
            If _tranCount > 0 AndAlso tranInicial = 0 Then
                Try
                    _db.Execute("ROLLBACK")
                Catch
                End Try
                _tranCount = 0
            ElseIf _tranCount > tranInicial Then
                _tranCount = tranInicial
            End If
            w.Error(err.Number, err.Clase, err.Message)
            w.Done(0, 0, False, True)
            Return False
        End Try
    End Function

    ''' <summary>Convierte un error de SQLite (o cualquier otro) en un error de SQL Server.</summary>
    Private Function MapError(ex As Exception) As SqlError
        If TypeOf ex Is SqlError Then Return DirectCast(ex, SqlError)
        Dim m = ex.Message
        If TypeOf ex Is SqliteException Then
            Dim nombre = Function(prefijo As String) m.Substring(m.IndexOf(prefijo) + prefijo.Length).Trim()
            If m.Contains("no such table:") Then
                Dim t = nombre("no such table:")
                If t.StartsWith("main.") OrElse t.StartsWith("temp.") Then t = t.Substring(5)
                Return New SqlError(208, $"Invalid object name '{t}'.")
            End If
            If m.Contains("no such column:") Then
                Dim c = nombre("no such column:")
                If c.Contains(".") Then c = c.Substring(c.LastIndexOf("."c) + 1)
                Return New SqlError(207, $"Invalid column name '{c.Trim(""""c)}'.")
            End If
            If m.Contains("has no column named") Then Return New SqlError(207, $"Invalid column name '{nombre("has no column named")}'.")
            ' Every unique or primary key violation is reported as a PRIMARY KEY violation named
            ' PK_ plus the table. SQL Server names the actual constraint and says UNIQUE KEY for a
            ' unique one.
            If m.Contains("UNIQUE constraint failed:") OrElse m.Contains("PRIMARY KEY") Then
                Dim t = nombre("failed:").Split("."c)(0)
                Return New SqlError(2627, $"Violation of PRIMARY KEY constraint 'PK_{t}'. Cannot insert duplicate key in object 'dbo.{t}'. The statement has been terminated.", 14)
            End If
            If m.Contains("NOT NULL constraint failed:") Then
                Dim partes = nombre("failed:").Split("."c)
                Return New SqlError(515, $"Cannot insert the value NULL into column '{partes.Last()}', table '{partes(0)}'; column does not allow nulls. INSERT fails.")
            End If
            If m.Contains("already exists") Then Return New SqlError(2714, $"There is already an object named '{m.Split(" "c).Reverse().Skip(2).FirstOrDefault()}' in the database.")
            If m.Contains("duplicate column name:") Then Return New SqlError(2705, $"Column names in each table must be unique. Column name '{nombre("duplicate column name:")}' is specified more than once.")
            If m.Contains("syntax error") Then Return New SqlError(102, $"Incorrect syntax: {m}", 15)
            Return New SqlError(50000, m)
        End If
        Console.Error.WriteLine($"engine: {ex}")
        Return New SqlError(50000, m)
    End Function
#End Region

#Region "Statements"
    Private Sub RunStatement(st As TSqlStatement, w As TdsWriter)
        If TypeOf st Is SelectStatement Then
            RunSelect(DirectCast(st, SelectStatement), w)
        ElseIf TypeOf st Is InsertStatement OrElse TypeOf st Is UpdateStatement OrElse TypeOf st Is DeleteStatement Then
            RunDml(st, w)
        ElseIf TypeOf st Is DeclareVariableStatement Then
            For Each d In DirectCast(st, DeclareVariableStatement).Declarations
                Dim tipo = Traductor.TipoDe(d.DataType)
                _vars(d.VariableName.Value) = New VariableSql With {.Tipo = tipo, .Value = If(d.Value Is Nothing, Nothing, Evaluate(d.Value, tipo))}
            Next
        ElseIf TypeOf st Is SetVariableStatement Then
            Dim sv = DirectCast(st, SetVariableStatement)
            Dim v = GetVariable(sv.Variable.Name)
            v.Value = Evaluate(sv.Expression, v.Tipo)
        ElseIf TypeOf st Is IfStatement Then
            Dim si = DirectCast(st, IfStatement)
            Dim tr As New Traductor(Me)
            tr.Prepare(si.Predicate)
            Dim cond = tr.Predicate(si.Predicate)
            If tr.UsaSys Then RefreshSys()
            Dim res = _db.Query($"SELECT CASE WHEN {cond} THEN 1 ELSE 0 END", Params())
            If Convert.ToInt64(res.Rows(0)(0)) = 1 Then
                RunStatement(si.ThenStatement, w)
            ElseIf si.ElseStatement IsNot Nothing Then
                RunStatement(si.ElseStatement, w)
            End If
        ElseIf TypeOf st Is BeginEndBlockStatement Then
            For Each s In DirectCast(st, BeginEndBlockStatement).StatementList.Statements
                RunStatement(s, w)
            Next
        ElseIf TypeOf st Is BeginTransactionStatement Then
            If _tranCount = 0 Then _db.Execute("BEGIN IMMEDIATE")
            _tranCount += 1
        ElseIf TypeOf st Is CommitTransactionStatement Then
            If _tranCount = 0 Then Throw New SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
            _tranCount -= 1
            If _tranCount = 0 Then _db.Execute("COMMIT")
        ElseIf TypeOf st Is RollbackTransactionStatement Then
            If _tranCount = 0 Then Throw New SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
            _db.Execute("ROLLBACK")
            _tranCount = 0
        ElseIf TypeOf st Is CreateTableStatement Then
            RunCreateTable(DirectCast(st, CreateTableStatement))
            w.Done(0, 0, False)
        ElseIf TypeOf st Is AlterTableAddTableElementStatement Then
            RunAlterAdd(DirectCast(st, AlterTableAddTableElementStatement))
            w.Done(0, 0, False)
        ElseIf TypeOf st Is AlterTableDropTableElementStatement Then
            Dim ad = DirectCast(st, AlterTableDropTableElementStatement)
            For Each e In ad.AlterTableDropTableElements
                ' Only dropped columns reach SQLite. DROP CONSTRAINT and other elements are
                ' skipped without error, whereas SQL Server removes the constraint.
                If e.TableElementType = TableElementType.Column Then
                    _db.Execute($"ALTER TABLE {Traductor.Quote(ad.SchemaObjectName.BaseIdentifier.Value)} DROP COLUMN {Traductor.Quote(e.Name.Value)}")
                End If
            Next
            w.Done(0, 0, False)
        ElseIf TypeOf st Is DropTableStatement Then
            Dim dt = DirectCast(st, DropTableStatement)
            For Each o In dt.Objects
                _db.Execute($"DROP TABLE {If(dt.IsIfExists, "IF EXISTS ", "")}{Traductor.Quote(o.BaseIdentifier.Value)}")
            Next
            w.Done(0, 0, False)
        ElseIf TypeOf st Is CreateDatabaseStatement Then
            _server.Catalog.CreateDatabase(DirectCast(st, CreateDatabaseStatement).DatabaseName.Value)
            w.Done(0, 0, False)
        ElseIf TypeOf st Is DropDatabaseStatement Then
            Dim dd = DirectCast(st, DropDatabaseStatement)
            For Each d In dd.Databases
                If String.Equals(d.Value, Database, StringComparison.OrdinalIgnoreCase) Then
                    Throw New SqlError(3702, $"Cannot drop database ""{d.Value}"" because it is currently in use.")
                End If
                ' Only this session's own database counts as in use here. SQL Server also refuses
                ' with 3702 when another connection is using the database.
                _server.Catalog.DropDatabase(d.Value, dd.IsIfExists)
            Next
            w.Done(0, 0, False)
        ElseIf TypeOf st Is BackupDatabaseStatement Then
            ' BACKUP DATABASE [x] TO DISK = '...': the backup is a copy of the database file (WITH INIT: it replaces the file)
            Dim bd = DirectCast(st, BackupDatabaseStatement)
            Dim real = _server.Catalog.FindDatabase(bd.DatabaseName.Value)
            If real Is Nothing Then Throw New SqlError(911, $"Database '{bd.DatabaseName.Value}' does not exist. Make sure that the name is entered correctly.")
            Dim archivo = CStr(Evaluate(bd.Devices(0).PhysicalDevice, New TipoSql(SqlTipo.NVarChar)))
            ' The backup file is replaced even without WITH INIT. SQL Server's default, NOINIT,
            ' appends a new backup set to an existing file instead.
            If File.Exists(archivo) Then File.Delete(archivo)
            Using origen As New SqliteDb(_server.Catalog.FilePath(real))
                origen.Execute($"VACUUM INTO '{archivo.Replace("'", "''")}'")
            End Using
            w.Done(0, 0, False)
        ElseIf TypeOf st Is RestoreStatement Then
            ' RESTORE DATABASE [x] FROM DISK = '...': the database's content is replaced by the backup copy (created when missing)
            Dim rs = DirectCast(st, RestoreStatement)
            Dim archivo = CStr(Evaluate(rs.Devices(0).PhysicalDevice, New TipoSql(SqlTipo.NVarChar)))
            If Not File.Exists(archivo) Then Throw New SqlError(3201, $"Cannot open backup device '{archivo}'. Operating system error 2(The system cannot find the file specified.).", 16)
            Dim real = _server.Catalog.FindDatabase(rs.DatabaseName.Value)
            If real Is Nothing Then
                real = rs.DatabaseName.Value
                _server.Catalog.CreateDatabase(real)
            End If
            Using destino As New SqliteDb(_server.Catalog.FilePath(real))
                destino.CopyFrom(archivo)
            End Using
            w.Done(0, 0, False)
        ElseIf TypeOf st Is PredicateSetStatement Then
            ' SET XACT_ABORT ON and the like: an error already ends the batch and rolls back its transaction
        ElseIf TypeOf st Is SetIdentityInsertStatement Then
            ' SQLite accepts explicit values in an INTEGER PRIMARY KEY column
        Else
            ' Statement types not handled above, such as EXEC, WHILE or CREATE PROCEDURE, end the
            ' batch with error 50000, although SQL Server runs them.
            Throw New SqlError(50000, $"The SQL Server stand-in does not support the statement {st.GetType().Name}.")
        End If
    End Sub

    ''' <summary>SELECT: resultado, asignación de variables (SELECT @v = ...) o SELECT ... INTO.</summary>
    Private Sub RunSelect(st As SelectStatement, w As TdsWriter)
        Dim tr As New Traductor(Me)
        tr.Prepare(st)
        Dim qs = PrimeraConsulta(st.QueryExpression)
        If qs IsNot Nothing AndAlso qs.SelectElements.Count > 0 AndAlso qs.SelectElements.All(Function(e) TypeOf e Is SelectSetVariable) Then
            For Each e In qs.SelectElements
                Dim sv = DirectCast(e, SelectSetVariable)
                tr.Skip(sv.FirstTokenIndex, sv.Expression.FirstTokenIndex - 1)
            Next
            Dim sql = tr.Part(st)
            If tr.UsaSys Then RefreshSys()
            Dim raw = _db.Query(sql, Params())
            If raw.Rows.Count > 0 Then
                Dim ultima = raw.Rows.Last()
                For i = 0 To qs.SelectElements.Count - 1
                    Dim v = GetVariable(DirectCast(qs.SelectElements(i), SelectSetVariable).Variable.Name)
                    v.Value = ToSqlValue(ultima(i), v.Tipo)
                Next
            End If
            _rowCount = raw.Rows.Count
            w.Done(TdsWriter.CMD_SELECT, _rowCount, True)
            Return
        End If
        If st.Into IsNot Nothing Then
            tr.Skip(tr.PrevToken(st.Into.FirstTokenIndex), st.Into.LastTokenIndex)
            Dim rs = RunQuery(tr.Part(st), st.QueryExpression, tr)
            CreateTableFrom(st.Into.BaseIdentifier.Value, rs)
            _rowCount = rs.Rows.Count
            w.Done(TdsWriter.CMD_SELECT, _rowCount, True)
            Return
        End If
        Dim res = RunQuery(tr.Part(st), st.QueryExpression, tr)
        w.ResultSet(res)
        _rowCount = res.Rows.Count
        w.Done(TdsWriter.CMD_SELECT, _rowCount, True)
    End Sub

    ''' <summary>INSERT/UPDATE/DELETE: DONE con las filas afectadas; @@IDENTITY tras un INSERT en una tabla con identidad.</summary>
    Private Sub RunDml(st As TSqlStatement, w As TdsWriter)
        Dim tr As New Traductor(Me)
        Dim sql = tr.Translate(st)
        If tr.UsaSys Then RefreshSys()
        Dim raw = _db.Query(sql, Params())
        Dim cmd = TdsWriter.CMD_UPDATE
        If TypeOf st Is InsertStatement Then
            cmd = TdsWriter.CMD_INSERT
            Dim destino = TryCast(DirectCast(st, InsertStatement).InsertSpecification.Target, NamedTableReference)
            If raw.Changes > 0 AndAlso destino IsNot Nothing AndAlso TieneIdentidad(destino.SchemaObject.BaseIdentifier.Value) Then
                _identity = CDec(_db.LastInsertRowId)
                _scopeIdentity = _identity
            End If
        ElseIf TypeOf st Is DeleteStatement Then
            cmd = TdsWriter.CMD_DELETE
        End If
        _rowCount = raw.Changes
        w.Done(cmd, raw.Changes, True)
    End Sub

    ''' <summary>Ejecuta una consulta y arma el resultado con los tipos de SQL Server.</summary>
    Private Function RunQuery(sql As String, qe As QueryExpression, tr As Traductor) As ResultadoSql
        If tr.UsaSys Then RefreshSys()
        Dim raw = _db.Query(sql, Params())
        Dim n = raw.Names.Count
        Dim tipos(n - 1) As TipoSql
        Dim nombres = raw.Names.ToArray()
        Dim qs = PrimeraConsulta(qe)
        If qs IsNot Nothing Then
            Dim estrellas = qs.SelectElements.Where(Function(e) TypeOf e Is SelectStarExpression).Count()
            If estrellas <= 1 Then
                Dim expande = n - (qs.SelectElements.Count - estrellas)
                Dim pos = 0
                For Each e In qs.SelectElements
                    If TypeOf e Is SelectStarExpression Then pos += expande : Continue For
                    If pos >= n Then Exit For
                    Dim sse = TryCast(e, SelectScalarExpression)
                    If sse IsNot Nothing Then
                        tipos(pos) = TipoDeExpresion(sse.Expression)
                        Dim cr = TryCast(sse.Expression, ColumnReferenceExpression)
                        If sse.ColumnName Is Nothing AndAlso cr Is Nothing Then nombres(pos) = ""
                        If sse.ColumnName Is Nothing AndAlso cr IsNot Nothing AndAlso cr.MultiPartIdentifier IsNot Nothing Then nombres(pos) = cr.MultiPartIdentifier.Identifiers.Last().Value
                    End If
                    pos += 1
                Next
            End If
        End If
        Dim res As New ResultadoSql
        For i = 0 To n - 1
            Dim t = If(tipos(i), TipoSql.FromName(raw.DeclTypes(i)))
            ' only an IDENTITY column is declared INTEGER (INTEGER PRIMARY KEY AUTOINCREMENT); plain int columns are declared INT
            If tipos(i) Is Nothing AndAlso t IsNot Nothing AndAlso String.Equals(raw.DeclTypes(i), "INTEGER", StringComparison.OrdinalIgnoreCase) Then t.Identity = True
            If t Is Nothing Then
                Dim idx = i
                Dim muestra = raw.Rows.Select(Function(f) f(idx)).FirstOrDefault(Function(v) v IsNot Nothing)
                t = If(muestra Is Nothing, New TipoSql(SqlTipo.NVarChar), TipoDeValor(muestra))
                ' an expression over a datetime column comes back as the stored ISO text
                If muestra IsNot Nothing AndAlso t.Tipo = SqlTipo.NVarChar AndAlso
                   raw.Rows.All(Function(f) f(idx) Is Nothing OrElse (TypeOf f(idx) Is String AndAlso _fechaIso.IsMatch(CStr(f(idx))))) Then
                    t = New TipoSql(SqlTipo.DateTime)
                End If
            End If
            res.Columns.Add(New ColumnaSql With {.Name = nombres(i), .Tipo = t})
        Next
        For Each f In raw.Rows
            Dim fila(n - 1) As Object
            For i = 0 To n - 1
                fila(i) = ToSqlValue(f(i), res.Columns(i).Tipo)
            Next
            res.Rows.Add(fila)
        Next
        Return res
    End Function

    Private Shared Function PrimeraConsulta(qe As QueryExpression) As QuerySpecification
        While qe IsNot Nothing
            If TypeOf qe Is QuerySpecification Then Return DirectCast(qe, QuerySpecification)
            If TypeOf qe Is BinaryQueryExpression Then
                qe = DirectCast(qe, BinaryQueryExpression).FirstQueryExpression
            ElseIf TypeOf qe Is QueryParenthesisExpression Then
                qe = DirectCast(qe, QueryParenthesisExpression).QueryExpression
            Else
                Return Nothing
            End If
        End While
        Return Nothing
    End Function

    ''' <summary>Tipo de una expresión del SELECT cuando se puede saber sin ejecutarla (CAST, COUNT, GETDATE, @@IDENTITY, variables).</summary>
    Private Function TipoDeExpresion(e As ScalarExpression) As TipoSql
        If TypeOf e Is CastCall Then Return Traductor.TipoDe(DirectCast(e, CastCall).DataType)
        If TypeOf e Is ConvertCall Then Return Traductor.TipoDe(DirectCast(e, ConvertCall).DataType)
        If TypeOf e Is ParenthesisExpression Then Return TipoDeExpresion(DirectCast(e, ParenthesisExpression).Expression)
        If TypeOf e Is VariableReference Then
            Dim v As VariableSql = Nothing
            If _vars.TryGetValue(DirectCast(e, VariableReference).Name, v) Then Return v.Tipo
        End If
        If TypeOf e Is GlobalVariableExpression Then
            Dim n = DirectCast(e, GlobalVariableExpression).Name.ToUpperInvariant()
            If n = "@@IDENTITY" Then Return New TipoSql(SqlTipo.Decimal, -1, 38, 0)
            If n = "@@ROWCOUNT" Then Return New TipoSql(SqlTipo.Int)
        End If
        If TypeOf e Is FunctionCall Then
            Dim f = DirectCast(e, FunctionCall)
            Select Case f.FunctionName.Value.ToUpperInvariant()
                ' COL_LENGTH is typed int here, while SQL Server returns smallint. SQL Server also
                ' types LEN as bigint for a max-length argument, which is int here.
                Case "COUNT", "LEN", "OBJECT_ID", "COL_LENGTH" : Return New TipoSql(SqlTipo.Int)
                Case "GETDATE" : Return New TipoSql(SqlTipo.DateTime)
                Case "SCOPE_IDENTITY" : Return New TipoSql(SqlTipo.Decimal, -1, 38, 0)
                Case "ISNULL"
                    For Each p In f.Parameters
                        Dim t = TipoDeExpresion(p)
                        If t IsNot Nothing Then Return t
                    Next
            End Select
        End If
        Return Nothing
    End Function
#End Region

#Region "DDL"
    ''' <summary>CREATE TABLE: IDENTITY → INTEGER PRIMARY KEY AUTOINCREMENT; textos con intercalación CI_AS; DEFAULT traducido.</summary>
    Private Sub RunCreateTable(st As CreateTableStatement)
        Dim nombre = st.SchemaObjectName.BaseIdentifier.Value
        Dim partes As New List(Of String)
        Dim identidad As String = Nothing
        For Each c In st.Definition.ColumnDefinitions
            Dim def = DefinicionColumna(c, True)
            If c.IdentityOptions IsNot Nothing Then identidad = c.ColumnIdentifier.Value
            partes.Add(def)
        Next
        For Each k In st.Definition.TableConstraints
            Dim u = TryCast(k, UniqueConstraintDefinition)
            ' Only primary key and unique constraints are kept. FOREIGN KEY and CHECK constraints,
            ' whether on the table or on a column, are dropped without error, so they are not
            ' enforced as they are in SQL Server.
            If u Is Nothing Then Continue For
            Dim cols = u.Columns.Select(Function(x) x.Column.MultiPartIdentifier.Identifiers.Last().Value).ToList()
            If u.IsPrimaryKey AndAlso identidad IsNot Nothing AndAlso cols.Count = 1 AndAlso cols(0).Equals(identidad, StringComparison.OrdinalIgnoreCase) Then Continue For
            partes.Add($"{If(u.IsPrimaryKey, "PRIMARY KEY", "UNIQUE")} ({String.Join(",", cols.Select(Function(x) Traductor.Quote(x)))})")
        Next
        Dim temp = nombre.StartsWith("#")
        _db.Execute($"CREATE {If(temp, "TEMP ", "")}TABLE {Traductor.Quote(nombre)} ({String.Join(", ", partes)})")
        ' IDENTITY(seed, 1): the next AUTOINCREMENT value starts at the seed
        Dim conIdentidad = st.Definition.ColumnDefinitions.FirstOrDefault(Function(c) c.IdentityOptions IsNot Nothing AndAlso c.IdentityOptions.IdentitySeed IsNot Nothing)
        If conIdentidad IsNot Nothing Then
            Dim semilla As Long
            ' Only the seed is read. An increment other than 1 is ignored, so each new row still
            ' gets the highest value used so far plus one.
            If Long.TryParse(TryCast(conIdentidad.IdentityOptions.IdentitySeed, Literal)?.Value, semilla) AndAlso semilla <> 1 Then
                _db.Query($"INSERT INTO {If(temp, "temp", "main")}.sqlite_sequence (name, seq) VALUES (@t, @s)", New Dictionary(Of String, Object) From {{"@t", nombre}, {"@s", semilla - 1}})
            End If
        End If
    End Sub

    ''' <summary>ALTER TABLE ... ADD columna(s).</summary>
    Private Sub RunAlterAdd(st As AlterTableAddTableElementStatement)
        Dim nombre = Traductor.Quote(st.SchemaObjectName.BaseIdentifier.Value)
        For Each c In st.Definition.ColumnDefinitions
            _db.Execute($"ALTER TABLE {nombre} ADD COLUMN {DefinicionColumna(c, False)}")
            ' SQLite refuses a non-constant DEFAULT in ALTER TABLE ADD: new rows get it from a trigger instead
            Dim defecto = If(c.DefaultConstraint, c.Constraints.OfType(Of DefaultConstraintDefinition)().FirstOrDefault())
            If defecto IsNot Nothing Then
                Dim tr As New Traductor(Me)
                tr.Prepare(defecto.Expression)
                Dim texto = tr.Part(defecto.Expression)
                If texto.Contains("strftime") Then
                    Dim col = Traductor.Quote(c.ColumnIdentifier.Value)
                    Dim disparador = Traductor.Quote($"DF_{st.SchemaObjectName.BaseIdentifier.Value}_{c.ColumnIdentifier.Value}")
                    _db.Execute($"CREATE TRIGGER IF NOT EXISTS {disparador} AFTER INSERT ON {nombre} FOR EACH ROW WHEN NEW.{col} IS NULL BEGIN UPDATE {nombre} SET {col} = ({texto}) WHERE rowid = NEW.rowid; END")
                End If
            End If
        Next
    End Sub

    ''' <summary>Definición SQLite de una columna de T-SQL.</summary>
    Private Function DefinicionColumna(c As ColumnDefinition, crear As Boolean) As String
        Dim sb As New StringBuilder(Traductor.Quote(c.ColumnIdentifier.Value))
        Dim tipo = Traductor.TipoDe(c.DataType)
        Dim identidad = c.IdentityOptions IsNot Nothing AndAlso crear
        If identidad Then
            sb.Append(" INTEGER PRIMARY KEY AUTOINCREMENT")
        Else
            sb.Append(" ").Append(tipo.DeclSqlite())
        End If
        Dim defecto As String = Nothing
        Dim noNulo = False
        Dim defs As New List(Of DefaultConstraintDefinition)
        If c.DefaultConstraint IsNot Nothing Then defs.Add(c.DefaultConstraint)
        For Each k In c.Constraints
            If TypeOf k Is NullableConstraintDefinition Then
                noNulo = Not DirectCast(k, NullableConstraintDefinition).Nullable
            ElseIf TypeOf k Is UniqueConstraintDefinition Then
                If Not identidad Then sb.Append(If(DirectCast(k, UniqueConstraintDefinition).IsPrimaryKey, " PRIMARY KEY", " UNIQUE"))
            ElseIf TypeOf k Is DefaultConstraintDefinition Then
                defs.Add(DirectCast(k, DefaultConstraintDefinition))
            End If
        Next
        For Each d In defs
            Dim tr As New Traductor(Me)
            tr.Prepare(d.Expression)
            defecto = tr.Part(d.Expression)
        Next
        If defecto IsNot Nothing AndAlso Not crear AndAlso defecto.Contains("strftime") Then defecto = Nothing
        ' A column added by ALTER TABLE without a usable default gets no NOT NULL, even on an
        ' empty table where SQL Server would apply it.
        If noNulo AndAlso Not identidad AndAlso (crear OrElse defecto IsNot Nothing) Then sb.Append(" NOT NULL")
        If defecto IsNot Nothing Then sb.Append(" DEFAULT (").Append(defecto).Append(")")
        Return sb.ToString()
    End Function

    ''' <summary>SELECT ... INTO: crea la tabla con los tipos del resultado y copia las filas.</summary>
    Private Sub CreateTableFrom(nombre As String, rs As ResultadoSql)
        Dim vistos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each c In rs.Columns
            If c.Name = "" Then Throw New SqlError(1038, "An object or column name is missing or empty. For SELECT INTO statements, verify each column has a name.", 15)
            If Not vistos.Add(c.Name) Then Throw New SqlError(2705, $"Column names in each table must be unique. Column name '{c.Name}' in table '{nombre}' is specified more than once.")
        Next
        Dim temp = nombre.StartsWith("#")
        Dim cols = String.Join(", ", rs.Columns.Select(Function(c) Traductor.Quote(c.Name) & " " & c.Tipo.DeclSqlite()))
        _db.Execute($"CREATE {If(temp, "TEMP ", "")}TABLE {Traductor.Quote(nombre)} ({cols})")
        Dim sql = $"INSERT INTO {Traductor.Quote(nombre)} VALUES ({String.Join(",", Enumerable.Range(0, rs.Columns.Count).Select(Function(i) "@p" & i))})"
        For Each f In rs.Rows
            Dim p As New Dictionary(Of String, Object)
            For i = 0 To f.Length - 1
                p("@p" & i) = f(i)
            Next
            _db.Query(sql, p)
        Next
    End Sub

    ''' <summary>True si la tabla tiene una columna de identidad (INTEGER PRIMARY KEY AUTOINCREMENT).</summary>
    Private Function TieneIdentidad(tabla As String) As Boolean
        Dim p As New Dictionary(Of String, Object) From {{"@t", tabla}}
        Dim r = _db.Query("SELECT sql FROM sqlite_temp_master WHERE type='table' AND name = @t COLLATE NOCASE UNION ALL SELECT sql FROM sqlite_master WHERE type='table' AND name = @t COLLATE NOCASE", p)
        Return r.Rows.Count > 0 AndAlso CStr(r.Rows(0)(0)).IndexOf("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) >= 0
    End Function
#End Region

#Region "Catalog views"
    ''' <summary>Llena las tablas temporales que hacen de sys.databases, sys.database_files e INFORMATION_SCHEMA.TABLES.</summary>
    Private Sub RefreshSys()
        _db.Execute("CREATE TEMP TABLE IF NOT EXISTS ""sys_databases"" (name NVARCHAR(128) COLLATE CI_AS, database_id INT, collation_name NVARCHAR(128), state INT, state_desc NVARCHAR(60))")
        _db.Execute("CREATE TEMP TABLE IF NOT EXISTS ""information_schema_tables"" (TABLE_CATALOG NVARCHAR(128) COLLATE CI_AS, TABLE_SCHEMA NVARCHAR(128) COLLATE CI_AS, TABLE_NAME NVARCHAR(128) COLLATE CI_AS, TABLE_TYPE NVARCHAR(20))")
        _db.Execute("CREATE TEMP TABLE IF NOT EXISTS ""sys_database_files"" (file_id INT, type INT, name NVARCHAR(128) COLLATE CI_AS, physical_name NVARCHAR(260), size INT)")
        For Each t In {"sys_databases", "information_schema_tables", "sys_database_files"}
            _db.Execute($"DELETE FROM ""{t}""")
        Next
        ' sys.database_files: el archivo SQLite de la base de datos actual; size en páginas de 8 KB.
        Dim archivo As New FileInfo(_server.Catalog.FilePath(Database))
        ' Only the data file is listed. SQL Server also lists the log file, with type 1.
        _db.Query("INSERT INTO ""sys_database_files"" VALUES (1, 0, @n, @f, @s)",
                  New Dictionary(Of String, Object) From {{"@n", Database}, {"@f", archivo.FullName}, {"@s", CInt(Math.Ceiling(If(archivo.Exists, archivo.Length, 0) / 8192.0))}})
        ' tempdb, model and msdb are not listed, although SQL Server always has them.
        For Each nombre In _server.Catalog.ListDatabases()
            _db.Query("INSERT INTO ""sys_databases"" VALUES (@n, @id, 'SQL_Latin1_General_CP1_CI_AS', 0, 'ONLINE')",
                      New Dictionary(Of String, Object) From {{"@n", nombre}, {"@id", DatabaseId(nombre)}})
        Next
        Dim tablas = _db.Query("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%'", Nothing)
        For Each f In tablas.Rows
            _db.Query("INSERT INTO ""information_schema_tables"" VALUES (@db, 'dbo', @n, 'BASE TABLE')",
                      New Dictionary(Of String, Object) From {{"@n", f(0)}, {"@db", Database}})
        Next
    End Sub

    ''' <summary>database_id: master = 1, las demás desde 5 en orden de creación.</summary>
    Private Function DatabaseId(nombre As String) As Integer
        Dim lista = _server.Catalog.ListDatabases()
        Dim i = lista.FindIndex(Function(x) x.Equals(nombre, StringComparison.OrdinalIgnoreCase))
        If i < 0 Then Return -1
        ' Ids come from each database's current position in the list, so dropping a database
        ' lowers the ids of those created after it. In SQL Server a database keeps the same id.
        Return If(i = 0, 1, i + 4)
    End Function

    ''' <summary>OBJECT_ID('dbo.T' | 'tempdb..#t') como literal SQL (NULL si no existe).</summary>
    Public Function ObjectId(nombre As String) As String
        Dim parte = nombre.Split("."c).Last().Trim().Trim("["c, "]"c, """"c)
        Dim maestra = If(parte.StartsWith("#"), "sqlite_temp_master", "sqlite_master")
        Dim r = _db.Query($"SELECT rowid FROM {maestra} WHERE type IN ('table','view') AND name = @n COLLATE NOCASE", New Dictionary(Of String, Object) From {{"@n", parte}})
        Return If(r.Rows.Count = 0, "NULL", (CLng(r.Rows(0)(0)) + 1000).ToString())
    End Function

    ''' <summary>COL_LENGTH('T','C') como literal SQL (NULL si la tabla o la columna no existen).</summary>
    Public Function ColLength(tabla As String, columna As String) As String
        Dim t = tabla.Split("."c).Last().Trim().Trim("["c, "]"c, """"c)
        Dim esquema = If(t.StartsWith("#"), "temp", "main")
        Dim r = _db.Query($"SELECT type FROM pragma_table_info(@t, '{esquema}') WHERE name = @c COLLATE NOCASE",
                          New Dictionary(Of String, Object) From {{"@t", t}, {"@c", columna.Trim("["c, "]"c)}})
        If r.Rows.Count = 0 Then Return "NULL"
        Dim tipo = TipoSql.FromName(CStr(r.Rows(0)(0)))
        If tipo Is Nothing Then Return "4"
        ' A decimal always gives 9 whatever its precision, where SQL Server gives 5, 9, 13 or 17
        ' bytes.
        Select Case tipo.Tipo
            Case SqlTipo.NVarChar : Return If(tipo.Length > 0, (tipo.Length * 2).ToString(), "-1")
            Case SqlTipo.BigInt, SqlTipo.DateTime, SqlTipo.Float : Return "8"
            Case SqlTipo.Bit : Return "1"
            Case SqlTipo.Decimal : Return "9"
            Case SqlTipo.VarBinary : Return If(tipo.Length > 0, tipo.Length.ToString(), "-1")
            Case Else : Return "4"
        End Select
    End Function
#End Region

#Region "Variables"
    ''' <summary>Valores de las variables como parámetros de SQLite.</summary>
    Private Function Params() As Dictionary(Of String, Object)
        Dim p As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each kv In _vars
            p(kv.Key) = kv.Value.Value
        Next
        Return p
    End Function

    Private Function GetVariable(nombre As String) As VariableSql
        Dim v As VariableSql = Nothing
        If Not _vars.TryGetValue(nombre, v) Then Throw New SqlError(137, $"Must declare the scalar variable ""{nombre}"".", 15)
        Return v
    End Function

    ''' <summary>Falla con 137 si la variable no está declarada.</summary>
    Public Sub RequireVariable(nombre As String)
        GetVariable(nombre)
    End Sub

    Public Function VariableValue(nombre As String) As Object
        Return GetVariable(nombre).Value
    End Function

    ''' <summary>Evalúa una expresión escalar con SQLite y la convierte al tipo indicado.</summary>
    Private Function Evaluate(e As ScalarExpression, tipo As TipoSql) As Object
        Dim tr As New Traductor(Me)
        tr.Prepare(e)
        Dim texto = tr.Part(e)
        If tr.UsaSys Then RefreshSys()
        Dim r = _db.Query("SELECT " & texto, Params())
        Return ToSqlValue(r.Rows(0)(0), tipo)
    End Function

    ''' <summary>@@IDENTITY, SCOPE_IDENTITY(), @@ROWCOUNT... como literales SQL.</summary>
    Public Function GlobalVariable(nombre As String) As String
        Select Case nombre.ToUpperInvariant()
            Case "@@IDENTITY" : Return If(_identity Is Nothing, "NULL", CDec(_identity).ToString(Globalization.CultureInfo.InvariantCulture))
            Case "@@SCOPE_IDENTITY" : Return If(_scopeIdentity Is Nothing, "NULL", CDec(_scopeIdentity).ToString(Globalization.CultureInfo.InvariantCulture))
            ' Only SELECT and INSERT/UPDATE/DELETE update this value. A SET of a variable leaves
            ' it unchanged here, while SQL Server sets it to 1.
            Case "@@ROWCOUNT" : Return _rowCount.ToString()
            Case Else : Throw New SqlError(137, $"Must declare the scalar variable ""{nombre}"".", 15)
        End Select
    End Function
#End Region

End Class
