' Stand-in support for Microsoft SQL Server: the SQL Server column types the stand-in reports and the value conversions.
Imports System.Globalization
Imports System.Text.RegularExpressions

#Region "Types"
''' <summary>Tipos de SQL Server que el sustituto devuelve en COLMETADATA.</summary>
Friend Enum SqlTipo
    Int
    BigInt
    Bit
    NVarChar
    DateTime
    [Decimal]
    Float
    VarBinary
End Enum

''' <summary>Un tipo de SQL Server con su longitud (caracteres; -1 = MAX), precisión y escala.</summary>
Friend Class TipoSql
    Public Tipo As SqlTipo
    Public Length As Integer = -1
    Public Precision As Integer = 18
    Public Scale As Integer = 0
    ''' <summary>Columna IDENTITY (se informa en COLMETADATA).</summary>
    Public Identity As Boolean

    Public Sub New(tipo As SqlTipo, Optional length As Integer = -1, Optional precision As Integer = 18, Optional scale As Integer = 0)
        Me.Tipo = tipo : Me.Length = length : Me.Precision = precision : Me.Scale = scale
    End Sub

    ''' <summary>Tipo declarado para una columna SQLite (conserva el nombre para los metadatos).</summary>
    Public Function DeclSqlite() As String
        Select Case Tipo
            Case SqlTipo.Int : Return "INT"
            Case SqlTipo.BigInt : Return "BIGINT"
            Case SqlTipo.Bit : Return "BIT"
            Case SqlTipo.NVarChar : Return If(Length > 0, $"NVARCHAR({Length}) COLLATE CI_AS", "NVARCHAR COLLATE CI_AS")
            Case SqlTipo.DateTime : Return "DATETIME"
            Case SqlTipo.Decimal : Return $"DECIMAL({Precision},{Scale})"
            Case SqlTipo.Float : Return "FLOAT"
            Case Else : Return "VARBINARY"
        End Select
    End Function

    ''' <summary>Nombre de tipo para CAST en SQLite.</summary>
    Public Function CastSqlite() As String
        Select Case Tipo
            Case SqlTipo.Int, SqlTipo.BigInt, SqlTipo.Bit : Return "INTEGER"
            Case SqlTipo.NVarChar, SqlTipo.DateTime : Return "TEXT"
            Case SqlTipo.Decimal : Return "NUMERIC"
            Case SqlTipo.Float : Return "REAL"
            Case Else : Return "BLOB"
        End Select
    End Function

    ''' <summary>Interpreta un nombre de tipo de T-SQL o un tipo declarado de SQLite ("NVARCHAR(50)", "DECIMAL(18,2)", "INTEGER"...).</summary>
    Public Shared Function FromName(nombre As String) As TipoSql
        If String.IsNullOrWhiteSpace(nombre) Then Return Nothing
        Dim m = Regex.Match(nombre.Trim(), "^\s*([A-Za-z_0-9 ]+?)\s*(?:\(\s*([0-9]+|MAX)\s*(?:,\s*([0-9]+)\s*)?\))?(?:\s+COLLATE.*)?$", RegexOptions.IgnoreCase)
        If Not m.Success Then Return Nothing
        Dim baseName = m.Groups(1).Value.ToUpperInvariant()
        Dim p1 = If(m.Groups(2).Success AndAlso m.Groups(2).Value.ToUpperInvariant() <> "MAX", CInt(m.Groups(2).Value), -1)
        Dim p2 = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 0)
        Return FromParts(baseName, p1, p2)
    End Function

    ''' <summary>Tipo a partir del nombre base y sus parámetros.</summary>
    Public Shared Function FromParts(baseName As String, p1 As Integer, p2 As Integer) As TipoSql
        ' Several SQL Server types fold into one reported type. SMALLINT and TINYINT report as
        ' INT. DATE, TIME, SMALLDATETIME and DATETIME2 report as DATETIME. UNIQUEIDENTIFIER
        ' reports as NVARCHAR(36), MONEY as DECIMAL(19,4), and VARCHAR, CHAR and TEXT as NVARCHAR.
        ' Clients therefore see other column metadata than SQL Server would send.
        Select Case baseName.ToUpperInvariant()
            Case "INT", "INTEGER", "SMALLINT", "TINYINT" : Return New TipoSql(SqlTipo.Int)
            Case "BIGINT" : Return New TipoSql(SqlTipo.BigInt)
            Case "BIT", "BOOLEAN" : Return New TipoSql(SqlTipo.Bit)
            Case "NVARCHAR", "VARCHAR", "CHAR", "NCHAR", "TEXT", "NTEXT", "SYSNAME", "CHARACTER VARYING"
                Return New TipoSql(SqlTipo.NVarChar, If(baseName.ToUpperInvariant() = "SYSNAME", 128, p1))
            Case "UNIQUEIDENTIFIER" : Return New TipoSql(SqlTipo.NVarChar, 36)
            Case "DATETIME", "DATE", "SMALLDATETIME", "DATETIME2", "TIME" : Return New TipoSql(SqlTipo.DateTime)
            Case "DECIMAL", "NUMERIC" : Return New TipoSql(SqlTipo.Decimal, -1, If(p1 > 0, p1, 18), p2)
            Case "MONEY", "SMALLMONEY" : Return New TipoSql(SqlTipo.Decimal, -1, 19, 4)
            Case "FLOAT", "REAL", "DOUBLE" : Return New TipoSql(SqlTipo.Float)
            Case "VARBINARY", "BINARY", "IMAGE", "BLOB", "TIMESTAMP", "ROWVERSION" : Return New TipoSql(SqlTipo.VarBinary, p1)
            Case Else : Return Nothing
        End Select
    End Function
End Class

''' <summary>Columna de un resultado: nombre y tipo de SQL Server.</summary>
Friend Class ColumnaSql
    Public Name As String
    Public Tipo As TipoSql
End Class

''' <summary>Un conjunto de resultados listo para enviarse (valores ya convertidos a tipos .NET).</summary>
Friend Class ResultadoSql
    Public Columns As New List(Of ColumnaSql)
    Public Rows As New List(Of Object())
End Class
#End Region

''' <summary>
''' Conversiones de valores entre SQLite (texto ISO para fechas, 0/1 para bit) y los tipos de SQL Server.
''' </summary>
Friend Module TdsValues

#Region "Dates"
    Private ReadOnly _formatos As String() = {"yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd",
        "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyyMMdd", "yyyyMMdd HH:mm:ss",
        "M/d/yyyy H:mm:ss", "M/d/yyyy H:mm", "M/d/yyyy", "M/d/yyyy H:mm:ss.fff", "H:mm:ss", "H:mm", "H:mm:ss.fff"}
    Private ReadOnly _mdy As New Regex("^\s*(\d{1,2})/(\d{1,2})/(\d{4})(?:\s+(\d{1,2}):(\d{2})(?::(\d{2})(?:\.(\d{1,3}))?)?)?\s*$")
    Private ReadOnly _hms As New Regex("^\s*(\d{1,2}):(\d{2})(?::(\d{2})(?:\.(\d{1,3}))?)?\s*$")
    Private ReadOnly _isoT As New Regex("^\s*\d{4}-\d{2}-\d{2}T\d{2}:\d{2}:\d{2}(?:\.\d{1,3})?\s*$")

    ''' <summary>Formato de almacenamiento de fechas (igual al de strftime('%Y-%m-%d %H:%M:%f')).</summary>
    Public Function FormatDate(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Interpreta el texto de una fecha (ISO, 'MM/dd/yyyy HH:mm:ss' o 'HH:mm:ss' sobre 1900-01-01).</summary>
    Public Function ParseDate(texto As String, ByRef resultado As DateTime) As Boolean
        Dim s = texto.Trim()
        If DateTime.TryParseExact(s, _formatos, CultureInfo.InvariantCulture, DateTimeStyles.None, resultado) Then
            If _hms.IsMatch(s) Then resultado = New DateTime(1900, 1, 1) + resultado.TimeOfDay
            Return True
        End If
        Return False
    End Function

    ''' <summary>Convierte un literal 'MM/dd/yyyy HH:mm:ss', 'yyyy-MM-ddTHH:mm:ss' o 'HH:mm:ss' a texto ISO; Nothing si no es una fecha.</summary>
    Public Function LiteralFecha(texto As String) As String
        If Not (_mdy.IsMatch(texto) OrElse _hms.IsMatch(texto) OrElse _isoT.IsMatch(texto)) Then Return Nothing
        Dim d As DateTime
        If ParseDate(texto, d) Then Return FormatDate(d)
        Return Nothing
    End Function
#End Region

#Region "Conversion"
    ''' <summary>Convierte un valor crudo (de SQLite o de un parámetro) al tipo .NET del tipo SQL indicado.</summary>
    Public Function ToSqlValue(valor As Object, tipo As TipoSql) As Object
        If valor Is Nothing OrElse TypeOf valor Is DBNull Then Return Nothing
        Dim inv = CultureInfo.InvariantCulture
        Try
            Select Case tipo.Tipo
                Case SqlTipo.Int, SqlTipo.BigInt
                    Dim n As Long
                    If TypeOf valor Is String Then
                        Dim d As Decimal
                        ' A string such as '1.5' is parsed as a decimal and truncated to 1 here,
                        ' whereas SQL Server rejects converting that string to int with error 245.
                        If Not Decimal.TryParse(CStr(valor).Trim(), NumberStyles.Float, inv, d) Then Throw New SqlError(245, $"Conversion failed when converting the nvarchar value '{valor}' to data type int.")
                        n = CLng(Decimal.Truncate(d))
                    ElseIf TypeOf valor Is Boolean Then
                        n = If(CBool(valor), 1, 0)
                    ElseIf TypeOf valor Is Double OrElse TypeOf valor Is Decimal Then
                        n = CLng(Math.Truncate(Convert.ToDouble(valor)))
                    ElseIf TypeOf valor Is DateTime Then
                        n = CLng((CDate(valor) - New DateTime(1900, 1, 1)).TotalDays)
                    Else
                        n = Convert.ToInt64(valor)
                    End If
                    ' A value outside the int range makes CInt throw, and the catch below turns
                    ' that into error 245; SQL Server reports the same case as arithmetic
                    ' overflow, error 8115.
                    If tipo.Tipo = SqlTipo.Int Then Return CInt(n)
                    Return n
                Case SqlTipo.Bit
                    If TypeOf valor Is String Then
                        Dim s = CStr(valor).Trim()
                        If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return True
                        If s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return False
                        Return Convert.ToDouble(s, inv) <> 0
                    End If
                    If TypeOf valor Is Boolean Then Return valor
                    Return Convert.ToDouble(valor) <> 0
                Case SqlTipo.NVarChar
                    Dim s As String
                    If TypeOf valor Is String Then
                        s = CStr(valor)
                    ElseIf TypeOf valor Is Byte() Then
                        s = Encoding.UTF8.GetString(DirectCast(valor, Byte()))
                    ElseIf TypeOf valor Is DateTime Then
                        s = CDate(valor).ToString("MMM d yyyy h:mmtt", inv)
                    ElseIf TypeOf valor Is Boolean Then
                        s = If(CBool(valor), "1", "0")
                    Else
                        s = Convert.ToString(valor, inv)
                    End If
                    If tipo.Length > 0 AndAlso s.Length > tipo.Length Then s = s.Substring(0, tipo.Length)
                    Return s
                Case SqlTipo.DateTime
                    If TypeOf valor Is DateTime Then Return valor
                    If TypeOf valor Is String Then
                        Dim d As DateTime
                        If ParseDate(CStr(valor), d) Then Return d
                        Throw New SqlError(241, "Conversion failed when converting date and/or time from character string.")
                    End If
                    If TypeOf valor Is Long OrElse TypeOf valor Is Double OrElse TypeOf valor Is Integer Then Return New DateTime(1900, 1, 1).AddDays(Convert.ToDouble(valor))
                    Return Nothing
                Case SqlTipo.Decimal
                    Dim d As Decimal
                    If TypeOf valor Is String Then
                        d = Decimal.Parse(CStr(valor).Trim(), NumberStyles.Float, inv)
                    ElseIf TypeOf valor Is Boolean Then
                        d = If(CBool(valor), 1D, 0D)
                    Else
                        d = Convert.ToDecimal(valor)
                    End If
                    ' Math.Round rounds halves to even, so 2.5 at scale 0 gives 2 where SQL Server
                    ' gives 3. A value with more digits than Precision is also not rejected here,
                    ' while SQL Server raises arithmetic overflow.
                    Return Math.Round(d, Math.Min(tipo.Scale, 28))
                Case SqlTipo.Float
                    If TypeOf valor Is String Then Return Double.Parse(CStr(valor).Trim(), NumberStyles.Float, inv)
                    If TypeOf valor Is Boolean Then Return If(CBool(valor), 1.0, 0.0)
                    Return Convert.ToDouble(valor)
                Case Else
                    If TypeOf valor Is Byte() Then Return valor
                    Return Encoding.UTF8.GetBytes(Convert.ToString(valor, inv))
            End Select
        Catch ex As SqlError
            Throw
        Catch ex As Exception
            Throw New SqlError(245, $"Conversion failed when converting the value '{valor}' to data type {tipo.Tipo.ToString().ToLowerInvariant()}.")
        End Try
    End Function

    ''' <summary>Tipo que corresponde a un valor crudo cuando no hay otro dato.</summary>
    Public Function TipoDeValor(valor As Object) As TipoSql
        If TypeOf valor Is Long Then
            Dim n = CLng(valor)
            Return If(n >= Integer.MinValue AndAlso n <= Integer.MaxValue, New TipoSql(SqlTipo.Int), New TipoSql(SqlTipo.BigInt))
        End If
        If TypeOf valor Is Integer Then Return New TipoSql(SqlTipo.Int)
        If TypeOf valor Is Double Then Return New TipoSql(SqlTipo.Float)
        If TypeOf valor Is Byte() Then Return New TipoSql(SqlTipo.VarBinary)
        If TypeOf valor Is Boolean Then Return New TipoSql(SqlTipo.Bit)
        If TypeOf valor Is DateTime Then Return New TipoSql(SqlTipo.DateTime)
        If TypeOf valor Is Decimal Then Return New TipoSql(SqlTipo.Decimal, -1, 38, Math.Min(28, CInt((Decimal.GetBits(CDec(valor))(3) >> 16) And &HFF)))
        Return New TipoSql(SqlTipo.NVarChar)
    End Function
#End Region

End Module

''' <summary>Un error de SQL Server (número, clase y mensaje) que termina el lote.</summary>
Friend Class SqlError
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Clase As Byte

    Public Sub New(number As Integer, message As String, Optional clase As Byte = 16)
        MyBase.New(message)
        Me.Number = number
        Me.Clase = clase
    End Sub
End Class
