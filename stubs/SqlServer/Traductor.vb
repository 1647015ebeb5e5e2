' Stand-in support for Microsoft SQL Server: translation of T-SQL fragments (parsed by ScriptDom) into SQLite text.
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>
''' Recorre un fragmento de T-SQL y produce el texto equivalente para SQLite, token por token:
''' [x] → "x", #t → "#t", TOP n → LIMIT n, GETDATE() → hora local, CONVERT → CAST, @@IDENTITY/SCOPE_IDENTITY()/@@ROWCOUNT → valores de la sesión,
''' OBJECT_ID/COL_LENGTH → valores del catálogo, DELETE t → DELETE FROM t, literales 'MM/dd/yyyy HH:mm:ss', 'yyyy-MM-ddTHH:mm:ss' y 'HH:mm:ss' → texto ISO.
''' </summary>
Friend Class Traductor
    Inherits TSqlFragmentVisitor

#Region "Fields"
    Private ReadOnly _sesion As SesionSql
    Private _tokens As IList(Of TSqlParserToken)
    ''' <summary>Reemplazos de rangos de tokens: índice inicial → lista (de afuera hacia adentro) de (índice final, texto según el nivel).</summary>
    Private ReadOnly _replace As New Dictionary(Of Integer, List(Of Tuple(Of Integer, Func(Of Integer, String))))
    Private ReadOnly _prefix As New Dictionary(Of Integer, String)
    Private ReadOnly _suffix As New Dictionary(Of Integer, String)
    Private _profundidad As Integer
    ''' <summary>Tokens que son nombres de función (no se ponen entre comillas).</summary>
    Private ReadOnly _funciones As New HashSet(Of Integer)
    Public Const Ahora As String = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')"
    ''' <summary>True si el fragmento consulta sys.databases / sys.database_files / INFORMATION_SCHEMA.</summary>
    Public UsaSys As Boolean
#End Region

#Region "Constructor"
    Public Sub New(sesion As SesionSql)
        _sesion = sesion
    End Sub
#End Region

#Region "Public"
    ''' <summary>Traduce un fragmento completo.</summary>
    Public Function Translate(frag As TSqlFragment) As String
        _tokens = frag.ScriptTokenStream
        frag.Accept(Me)
        Return Limpiar(TranslateRange(frag.FirstTokenIndex, frag.LastTokenIndex))
    End Function

    ''' <summary>Prepara el traductor para un fragmento (para traducir luego partes de él).</summary>
    Public Sub Prepare(frag As TSqlFragment)
        _tokens = frag.ScriptTokenStream
        frag.Accept(Me)
    End Sub

    ''' <summary>Omite un rango de tokens (por ejemplo "INTO #t" o "@v =").</summary>
    Public Sub Skip(first As Integer, last As Integer)
        Lista(first).Insert(0, Tuple.Create(Of Integer, Func(Of Integer, String))(last, Function(n) ""))
    End Sub

    Private Function Lista(i As Integer) As List(Of Tuple(Of Integer, Func(Of Integer, String)))
        Dim l As List(Of Tuple(Of Integer, Func(Of Integer, String))) = Nothing
        If Not _replace.TryGetValue(i, l) Then
            l = New List(Of Tuple(Of Integer, Func(Of Integer, String)))
            _replace(i) = l
        End If
        Return l
    End Function

    ''' <summary>Traduce un fragmento ya preparado.</summary>
    Public Function Part(frag As TSqlFragment) As String
        If frag Is Nothing Then Return ""
        Return Limpiar(TranslateRange(frag.FirstTokenIndex, frag.LastTokenIndex))
    End Function

    ''' <summary>Traduce una condición; incluye la palabra EXISTS, que ScriptDom deja fuera del rango de ExistsPredicate.</summary>
    Public Function Predicate(frag As TSqlFragment) As String
        Dim desde = frag.FirstTokenIndex
        Dim p = PrevToken(desde)
        If TypeOf frag Is ExistsPredicate AndAlso p >= 0 AndAlso _tokens(p).TokenType = TSqlTokenType.Exists Then desde = p
        Return Limpiar(TranslateRange(desde, frag.LastTokenIndex))
    End Function

    Private Shared Function Limpiar(s As String) As String
        Return s.Trim().TrimEnd(";"c).Trim()
    End Function

    ''' <summary>Índice del token anterior (sin espacios ni comentarios) a una posición.</summary>
    Public Function PrevToken(i As Integer) As Integer
        Dim j = i - 1
        While j >= 0 AndAlso EsBlanco(_tokens(j))
            j -= 1
        End While
        Return j
    End Function

    Private Shared Function EsBlanco(t As TSqlParserToken) As Boolean
        Return t.TokenType = TSqlTokenType.WhiteSpace OrElse t.TokenType = TSqlTokenType.SingleLineComment OrElse t.TokenType = TSqlTokenType.MultilineComment
    End Function

    ''' <summary>Nombre SQLite entre comillas dobles.</summary>
    Public Shared Function Quote(nombre As String) As String
        Return """" & nombre.Replace("""", """""") & """"
    End Function
#End Region

#Region "Token translation"
    Private Function TranslateRange(first As Integer, last As Integer, Optional nivel As Integer = 0) As String
        Dim sb As New StringBuilder()
        Dim i = first
        While i <= last AndAlso i < _tokens.Count
            Dim pre As String = Nothing
            If _prefix.TryGetValue(i, pre) AndAlso (i <> first OrElse nivel = 0) Then sb.Append(pre)
            Dim lista As List(Of Tuple(Of Integer, Func(Of Integer, String))) = Nothing
            Dim n = If(i = first, nivel, 0)
            Dim fin = i
            If _replace.TryGetValue(i, lista) AndAlso n < lista.Count Then
                Dim rep = lista(n)
                _profundidad += 1
                Try
                    sb.Append(rep.Item2.Invoke(n))
                Finally
                    _profundidad -= 1
                End Try
                fin = rep.Item1
            Else
                sb.Append(TranslateToken(i))
            End If
            If _profundidad = 0 Then
                For k = i To fin
                    Dim suf As String = Nothing
                    If _suffix.TryGetValue(k, suf) Then sb.Append(suf)
                Next
            End If
            i = fin + 1
        End While
        Return sb.ToString()
    End Function

    Private Function TranslateToken(i As Integer) As String
        Dim t = _tokens(i)
        Select Case t.TokenType
            Case TSqlTokenType.QuotedIdentifier
                If t.Text.StartsWith("[") Then Return Quote(t.Text.Substring(1, t.Text.Length - 2).Replace("]]", "]"))
                Return t.Text
            Case TSqlTokenType.Identifier
                If _funciones.Contains(i) Then Return t.Text
                Return Quote(t.Text)
            Case TSqlTokenType.AsciiStringLiteral, TSqlTokenType.UnicodeStringLiteral
                Dim texto = If(t.TokenType = TSqlTokenType.UnicodeStringLiteral, t.Text.Substring(1), t.Text)
                Dim p = PrevToken(i)
                If p >= 0 AndAlso _tokens(p).TokenType = TSqlTokenType.As Then
                    Return Quote(texto.Substring(1, texto.Length - 2).Replace("''", "'"))
                End If
                Dim fecha = TdsValues.LiteralFecha(texto.Substring(1, texto.Length - 2))
                If fecha IsNot Nothing Then Return "'" & fecha & "'"
                Return texto
            Case TSqlTokenType.Variable
                If t.Text.StartsWith("@@") Then Return _sesion.GlobalVariable(t.Text)
                _sesion.RequireVariable(t.Text)
                Return t.Text
            Case Else
                Return t.Text
        End Select
    End Function
#End Region

#Region "Visitors"
    ''' <summary>Registra el reemplazo de un fragmento; los fragmentos que empiezan en el mismo token se anidan por nivel.</summary>
    Private Sub Replace(frag As TSqlFragment, f As Func(Of Integer, String))
        Lista(frag.FirstTokenIndex).Add(Tuple.Create(frag.LastTokenIndex, f))
    End Sub

    ''' <summary>Traduce un sub-fragmento; si empieza en el mismo token que el reemplazo actual, usa el nivel siguiente.</summary>
    Private Function TranslateChild(frag As TSqlFragment, padre As TSqlFragment, nivel As Integer) As String
        Return TranslateRange(frag.FirstTokenIndex, frag.LastTokenIndex, If(frag.FirstTokenIndex = padre.FirstTokenIndex, nivel + 1, 0))
    End Function

    Public Overrides Sub Visit(node As QuerySpecification)
        If node.TopRowFilter IsNot Nothing Then
            Dim top = node.TopRowFilter
            Replace(top, Function(n) "")
            Dim prev As String = Nothing
            _suffix.TryGetValue(node.LastTokenIndex, prev)
            ' Only the row-count expression is kept and a PERCENT or WITH TIES option is dropped,
            ' so TOP 10 PERCENT becomes LIMIT (10), unlike SQL Server.
            _suffix(node.LastTokenIndex) = prev & " LIMIT " & "(" & TranslateRange(top.Expression.FirstTokenIndex, top.Expression.LastTokenIndex) & ")"
        End If
    End Sub

    Public Overrides Sub Visit(node As BinaryExpression)
        If node.BinaryExpressionType = BinaryExpressionType.Add Then
            Replace(node, Function(n) $"tsql_plus({TranslateChild(node.FirstExpression, node, n)}, {TranslateChild(node.SecondExpression, node, n)})")
        End If
    End Sub

    Public Overrides Sub Visit(node As ConvertCall)
        Replace(node, Function(n) $"CAST({TranslateChild(node.Parameter, node, n)} AS {TipoDe(node.DataType).CastSqlite()})")
    End Sub

    Public Overrides Sub Visit(node As CastCall)
        Replace(node, Function(n) $"CAST({TranslateChild(node.Parameter, node, n)} AS {TipoDe(node.DataType).CastSqlite()})")
    End Sub

    Public Overrides Sub Visit(node As FunctionCall)
        _funciones.Add(node.FunctionName.FirstTokenIndex)
        Dim nombre = node.FunctionName.Value.ToUpperInvariant()
        Select Case nombre
            Case "GETDATE"
                ' GETDATE becomes a local-time text value rather than a datetime value as in SQL
                ' Server.
                Replace(node, Function(n) Ahora)
            Case "SCOPE_IDENTITY"
                Replace(node, Function(n) _sesion.GlobalVariable("@@SCOPE_IDENTITY"))
            Case "ISNULL"
                ' SQL Server's ISNULL converts its result to the type of the first argument, while
                ' SQLite's IFNULL does not.
                Replace(node.FunctionName, Function(n) "IFNULL")
            Case "LEN"
                ' SQLite's LENGTH counts trailing spaces, while SQL Server's LEN ignores them, so
                ' 'ab  ' gives 4 here and 2 in SQL Server.
                Replace(node.FunctionName, Function(n) "LENGTH")
            Case "OBJECT_ID"
                ' Only the first argument is read, so an object-type second argument is ignored.
                ' An argument that is neither a literal nor a variable is taken as an empty name,
                ' whereas SQL Server evaluates any expression.
                Replace(node, Function(n) _sesion.ObjectId(LiteralDe(node.Parameters(0))))
            Case "COL_LENGTH"
                Replace(node, Function(n) _sesion.ColLength(LiteralDe(node.Parameters(0)), LiteralDe(node.Parameters(1))))
        End Select
    End Sub

    Public Overrides Sub Visit(node As SchemaObjectName)
        Dim schema = If(node.SchemaIdentifier IsNot Nothing, node.SchemaIdentifier.Value, "")
        Dim baseName = node.BaseIdentifier.Value
        If schema.Equals("sys", StringComparison.OrdinalIgnoreCase) OrElse schema.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase) Then
            UsaSys = True
            Replace(node, Function(n) Quote(schema.ToLowerInvariant() & "_" & baseName.ToLowerInvariant()))
        ElseIf node.Identifiers.Count > 1 Then
            ' Schema, database and server parts are dropped, so dbo.t and x.t name the same table,
            ' whereas SQL Server keeps them apart.
            Replace(node, Function(n) Quote(baseName))
        End If
    End Sub

    Public Overrides Sub Visit(node As DeleteSpecification)
        Dim target = node.Target
        If target Is Nothing Then Return
        Dim p = PrevToken(target.FirstTokenIndex)
        If p >= 0 AndAlso _tokens(p).TokenType <> TSqlTokenType.From Then _prefix(target.FirstTokenIndex) = "FROM "
    End Sub

    Public Overrides Sub Visit(node As InsertSpecification)
        If node.InsertOption <> InsertOption.Into AndAlso node.Target IsNot Nothing Then _prefix(node.Target.FirstTokenIndex) = "INTO "
    End Sub
#End Region

#Region "Helpers"
    ''' <summary>Texto de un literal de cadena (o de una variable).</summary>
    Public Function LiteralDe(e As ScalarExpression) As String
        If TypeOf e Is StringLiteral Then Return DirectCast(e, StringLiteral).Value
        If TypeOf e Is Literal Then Return DirectCast(e, Literal).Value
        If TypeOf e Is VariableReference Then Return Convert.ToString(_sesion.VariableValue(DirectCast(e, VariableReference).Name))
        Return ""
    End Function

    ''' <summary>Tipo SQL de una referencia de tipo de ScriptDom.</summary>
    Public Shared Function TipoDe(dt As DataTypeReference) As TipoSql
        Dim nombre = dt.Name.BaseIdentifier.Value
        Dim p1 = -1, p2 = 0
        Dim parametrizado = TryCast(dt, ParameterizedDataTypeReference)
        If parametrizado IsNot Nothing AndAlso parametrizado.Parameters.Count > 0 Then
            If TypeOf parametrizado.Parameters(0) Is MaxLiteral Then p1 = -1 Else p1 = CInt(parametrizado.Parameters(0).Value)
            If parametrizado.Parameters.Count > 1 Then p2 = CInt(parametrizado.Parameters(1).Value)
        ElseIf nombre.Equals("char", StringComparison.OrdinalIgnoreCase) OrElse nombre.Equals("nchar", StringComparison.OrdinalIgnoreCase) OrElse
               nombre.Equals("varchar", StringComparison.OrdinalIgnoreCase) OrElse nombre.Equals("nvarchar", StringComparison.OrdinalIgnoreCase) Then
            p1 = 30
        End If
        Dim t = TipoSql.FromParts(nombre, p1, p2)
        If t Is Nothing Then Throw New SqlError(2715, $"Column, parameter, or variable: Cannot find data type {nombre}.")
        Return t
    End Function
#End Region

End Class
