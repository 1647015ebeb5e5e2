' Stand-in support for Microsoft SQL Server: one client connection speaking TDS 7.4 (PRELOGIN, LOGIN7, SQLBatch, RPC, ATTENTION).
Imports System.Net.Sockets

''' <summary>
''' Atiende una conexión TCP de System.Data.SqlClient: lee mensajes TDS, los pasa a la sesión y devuelve la respuesta.
''' </summary>
Friend Class TdsConnection

#Region "Fields"
    Private ReadOnly _client As TcpClient
    Private ReadOnly _stream As NetworkStream
    Private ReadOnly _server As ServidorConfig
    Private _packetSize As Integer = 4096
    Private _session As SesionSql
    Private _packetId As Integer = 1
#End Region

#Region "Constructor"
    Public Sub New(client As TcpClient, server As ServidorConfig)
        _client = client
        _stream = client.GetStream()
        _server = server
    End Sub
#End Region

#Region "Main loop"
    ''' <summary>Bucle de la conexión hasta que el cliente la cierra.</summary>
    Public Sub Run()
        Try
            Do
                Dim tipo As Integer, status As Integer
                Dim datos = ReadMessage(tipo, status)
                If datos Is Nothing Then Exit Do
                Select Case tipo
                    Case &H12 : HandlePrelogin(datos)
                    Case &H10
                        If Not HandleLogin(datos) Then Exit Do
                    Case &H1, &H3
                        If _session Is Nothing Then Exit Do
                        If (status And &H18) <> 0 Then _session.Reset()
                        Dim w As New TdsWriter()
                        If tipo = &H1 Then HandleBatch(datos, w) Else HandleRpc(datos, w)
                        Send(&H4, w.ToArray())
                    Case &H6
                        Dim w As New TdsWriter()
                        w.DoneAttention()
                        Send(&H4, w.ToArray())
                    Case Else
                        Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As Exception
            Console.Error.WriteLine($"connection: {ex}")
        Finally
            If _session IsNot Nothing Then _session.Dispose()
            _client.Close()
        End Try
    End Sub
#End Region

#Region "Packets"
    ''' <summary>Lee paquetes hasta EOM; devuelve el contenido sin cabeceras (Nothing al cerrar).</summary>
    Private Function ReadMessage(ByRef tipo As Integer, ByRef status As Integer) As Byte()
        Dim cuerpo As New MemoryStream()
        Dim primero = True
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            If primero Then tipo = h(0) : status = h(1) : primero = False
            Dim largo = (CInt(h(2)) << 8) Or h(3)
            Dim resto = ReadExact(largo - 8)
            If resto Is Nothing Then Return Nothing
            cuerpo.Write(resto, 0, resto.Length)
            If (h(1) And &H1) <> 0 Then Exit Do
        Loop
        Return cuerpo.ToArray()
    End Function

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim leidos = 0
        While leidos < n
            Dim r = _stream.Read(b, leidos, n - leidos)
            If r <= 0 Then Return Nothing
            leidos += r
        End While
        Return b
    End Function

    ''' <summary>Envía un mensaje partido en paquetes del tamaño negociado.</summary>
    Private Sub Send(tipo As Integer, datos As Byte())
        Dim max = _packetSize - 8
        Dim pos = 0
        Do
            Dim n = Math.Min(max, datos.Length - pos)
            Dim ultimo = pos + n >= datos.Length
            Dim p(n + 7) As Byte
            p(0) = CByte(tipo) : p(1) = If(ultimo, CByte(1), CByte(0))
            p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And &HFF)
            ' The SPID field (header bytes 4 and 5) carries the same fixed value on every packet
            ' of every connection, while SQL Server puts each session's own id there.
            p(4) = 0 : p(5) = 51 : p(6) = CByte(_packetId And &HFF) : p(7) = 0
            _packetId += 1
            Array.Copy(datos, pos, p, 8, n)
            _stream.Write(p, 0, p.Length)
            pos += n
            If ultimo Then Exit Do
        Loop
        _stream.Flush()
    End Sub
#End Region

#Region "Prelogin and login"
    ''' <summary>PRELOGIN: versión 12.0, cifrado no soportado (ENCRYPT_NOT_SUP).</summary>
    Private Sub HandlePrelogin(datos As Byte())
        ' The client's PRELOGIN payload is ignored and this same reply is sent every time, whereas
        ' SQL Server reads the client's options, such as its encryption request, to build its
        ' answer.
        Dim valores As New List(Of Byte()) From {
            New Byte() {12, 0, &H7, &HD0, 0, 0},
            New Byte() {2},
            New Byte() {0},
            New Byte() {0, 0, 0, 0},
            New Byte() {0}}
        Dim w As New MemoryStream()
        Dim offset = 5 * 5 + 1
        For i = 0 To valores.Count - 1
            w.WriteByte(CByte(i))
            w.WriteByte(CByte(offset >> 8)) : w.WriteByte(CByte(offset And &HFF))
            w.WriteByte(0) : w.WriteByte(CByte(valores(i).Length))
            offset += valores(i).Length
        Next
        w.WriteByte(&HFF)
        For Each v In valores
            w.Write(v, 0, v.Length)
        Next
        Send(&H4, w.ToArray())
    End Sub

    ''' <summary>LOGIN7 con autenticación SQL; 18456 si el usuario o la contraseña no coinciden, 4060 si la base no existe.</summary>
    Private Function HandleLogin(d As Byte()) As Boolean
        Dim leer = Function(pos As Integer) As String
                       Dim off = BitConverter.ToUInt16(d, pos), n = BitConverter.ToUInt16(d, pos + 2)
                       If n = 0 Then Return ""
                       Return Encoding.Unicode.GetString(d, off, n * 2)
                   End Function
        Dim tamano = BitConverter.ToInt32(d, 8)
        Dim usuario = leer(40)
        Dim pOff = BitConverter.ToUInt16(d, 44), pLen = BitConverter.ToUInt16(d, 46)
        Dim pw(pLen * 2 - 1) As Byte
        For i = 0 To pLen * 2 - 1
            Dim b = d(pOff + i) Xor &HA5
            pw(i) = CByte(((b << 4) And &HF0) Or ((b >> 4) And &HF))
        Next
        Dim password = Encoding.Unicode.GetString(pw)
        Dim baseDatos = leer(68)
        If baseDatos = "" Then baseDatos = "master"

        Dim w As New TdsWriter()
        ' Only the SQL login name and password from LOGIN7 are checked, so a client using
        ' integrated (Windows) authentication gets 18456 here, while SQL Server accepts that kind
        ' of login too.
        If Not String.Equals(usuario, _server.Login, StringComparison.OrdinalIgnoreCase) OrElse password <> _server.Password Then
            w.Error(18456, 14, $"Login failed for user '{usuario}'.")
            w.Done(0, 0, False, True)
            Send(&H4, w.ToArray())
            Return False
        End If
        Dim nombreReal = _server.Catalog.FindDatabase(baseDatos)
        If nombreReal Is Nothing Then
            w.Error(4060, 11, $"Cannot open database ""{baseDatos}"" requested by the login. The login failed.")
            w.Done(0, 0, False, True)
            Send(&H4, w.ToArray())
            Return False
        End If
        _session = New SesionSql(_server, nombreReal)
        If tamano >= 512 AndAlso tamano <= 32767 Then _packetSize = tamano
        w.EnvChange(1, nombreReal, "master")
        w.EnvChangeCollation()
        w.EnvChange(2, "us_english", "")
        w.EnvChange(4, _packetSize.ToString(), "4096")
        w.LoginAck()
        w.Done(0, 0, False)
        Send(&H4, w.ToArray())
        Return True
    End Function
#End Region

#Region "Requests"
    ''' <summary>Salta ALL_HEADERS y devuelve la posición del contenido.</summary>
    Private Shared Function SkipHeaders(d As Byte()) As Integer
        If d.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(d, 0)
        If total < 4 OrElse total > d.Length Then Return 0
        Return total
    End Function

    ''' <summary>SQLBatch: texto UTF-16 después de ALL_HEADERS.</summary>
    Private Sub HandleBatch(d As Byte(), w As TdsWriter)
        Dim pos = SkipHeaders(d)
        Dim texto = Encoding.Unicode.GetString(d, pos, d.Length - pos)
        _session.ExecuteBatch(texto, Nothing, w)
    End Sub

    ''' <summary>RPC sp_executesql: @stmt, @params y los valores de los parámetros.</summary>
    Private Sub HandleRpc(d As Byte(), w As TdsWriter)
        Dim r As New TdsReader(d, SkipHeaders(d))
        Dim nameLen = r.U16()
        Dim procId As Integer = -1
        Dim procName As String = Nothing
        If nameLen = &HFFFF Then procId = r.U16() Else procName = r.Chars(nameLen)
        r.U16() ' option flags
        Dim parametros As New List(Of Tuple(Of String, TipoSql, Object))
        While r.Position < d.Length
            If d(r.Position) = &H80 OrElse d(r.Position) = &HFF Then Exit While
            Dim nombre = r.Chars(r.Byte())
            r.Byte() ' status flags
            Dim tipo As TipoSql = Nothing
            Dim valor = r.TypedValue(tipo)
            parametros.Add(Tuple.Create(nombre, tipo, valor))
        End While
        w.InProc = True
        ' Only sp_executesql is run in this stub, and any other procedure, by name or by id, gets
        ' error 2812, where SQL Server would execute any stored procedure that exists.
        If procId <> 10 AndAlso Not String.Equals(procName, "sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            w.Error(2812, 16, $"Could not find stored procedure '{If(procName, procId.ToString())}'.")
            w.EndProc(True)
            Return
        End If
        Dim texto = CStr(If(parametros.Count > 0, parametros(0).Item3, ""))
        Dim variables As New Dictionary(Of String, VariableSql)(StringComparer.OrdinalIgnoreCase)
        Dim declarados As String() = {}
        If parametros.Count > 1 AndAlso parametros(1).Item3 IsNot Nothing Then
            declarados = CStr(parametros(1).Item3).Split(","c).Select(Function(x) x.Trim().Split(" "c)(0)).ToArray()
        End If
        For i = 2 To parametros.Count - 1
            Dim nombre = parametros(i).Item1
            If nombre = "" AndAlso i - 2 < declarados.Length Then nombre = declarados(i - 2)
            If Not nombre.StartsWith("@") Then nombre = "@" & nombre
            variables(nombre) = New VariableSql With {.Tipo = parametros(i).Item2, .Value = parametros(i).Item3}
        Next
        Dim ok = _session.ExecuteBatch(texto, variables, w)
        w.EndProc(Not ok)
    End Sub

#End Region

End Class

''' <summary>Lector de los valores tipados de TDS (parámetros RPC).</summary>
Friend Class TdsReader
    Private ReadOnly _d As Byte()
    Public Position As Integer

    Public Sub New(d As Byte(), pos As Integer)
        _d = d : Position = pos
    End Sub

    Public Function [Byte]() As Integer
        Position += 1 : Return _d(Position - 1)
    End Function
    Public Function U16() As Integer
        Position += 2 : Return BitConverter.ToUInt16(_d, Position - 2)
    End Function
    Public Function Int() As Integer
        Position += 4 : Return BitConverter.ToInt32(_d, Position - 4)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(_d, Position, b, 0, n)
        Position += n
        Return b
    End Function
    Public Function Chars(n As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(n * 2))
    End Function

    ''' <summary>Lee un valor PLP (tipos MAX); Nothing si es NULL.</summary>
    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(_d, Position) : Position += 8
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n = Int()
            If n = 0 Then Exit Do
            ms.Write(_d, Position, n) : Position += n
        Loop
        Return ms.ToArray()
    End Function

    ''' <summary>Lee TYPE_INFO y el valor de un parámetro; devuelve el valor .NET y el tipo SQL.</summary>
    Public Function TypedValue(ByRef tipo As TipoSql) As Object
        Dim t = [Byte]()
        Select Case t
            Case &H26, &H30, &H34, &H38, &H7F ' INTN, INT1, INT2, INT4, INT8
                Dim largo = If(t = &H26, [Byte](), If(t = &H30, 1, If(t = &H34, 2, If(t = &H38, 4, 8))))
                tipo = New TipoSql(If(largo = 8, SqlTipo.BigInt, SqlTipo.Int))
                Dim n = If(t = &H26, [Byte](), largo)
                If n = 0 Then Return Nothing
                Dim b = Bytes(n)
                Select Case n
                    Case 1 : Return CInt(b(0))
                    Case 2 : Return CInt(BitConverter.ToInt16(b, 0))
                    Case 4 : Return BitConverter.ToInt32(b, 0)
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case &H68, &H32 ' BITN, BIT
                tipo = New TipoSql(SqlTipo.Bit)
                If t = &H68 Then [Byte]()
                Dim n = If(t = &H68, [Byte](), 1)
                If n = 0 Then Return Nothing
                Return [Byte]() <> 0
            Case &H6D, &H3E, &H3B ' FLTN, FLT8, FLT4
                tipo = New TipoSql(SqlTipo.Float)
                If t = &H6D Then [Byte]()
                Dim n = If(t = &H6D, [Byte](), If(t = &H3E, 8, 4))
                If n = 0 Then Return Nothing
                Dim b = Bytes(n)
                Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H6F, &H3D ' DATETIMEN, DATETIME
                tipo = New TipoSql(SqlTipo.DateTime)
                If t = &H6F Then [Byte]()
                Dim n = If(t = &H6F, [Byte](), 8)
                If n = 0 Then Return Nothing
                If n = 4 Then
                    Dim dias = U16(), minutos = U16()
                    Return New DateTime(1900, 1, 1).AddDays(dias).AddMinutes(minutos)
                End If
                Dim dd = Int(), ticks = CUInt(Int())
                Return New DateTime(1900, 1, 1).AddDays(dd).AddMilliseconds(Math.Round(ticks / 0.3))
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                [Byte]()
                Dim prec = [Byte](), esc = [Byte]()
                tipo = New TipoSql(SqlTipo.Decimal, -1, prec, esc)
                Dim largo = [Byte]()
                If largo = 0 Then Return Nothing
                Dim signo = [Byte]()
                Dim b = Bytes(largo - 1)
                Dim partes(3) As Integer
                For i = 0 To Math.Min(3, b.Length \ 4 - 1)
                    partes(i) = BitConverter.ToInt32(b, i * 4)
                Next
                Return New Decimal(partes(0), partes(1), partes(2), signo = 0, CByte(Math.Min(28, esc)))
            Case &HE7, &HA7, &HEF, &HAF ' NVARCHAR, VARCHAR, NCHAR, CHAR
                Dim maxLen = U16()
                ' The five collation bytes are read and dropped, and VARCHAR, CHAR and TEXT data
                ' is always decoded as code page 1252, whereas SQL Server decodes it with the code
                ' page of the collation sent with the value.
                Bytes(5)
                Dim unicode = (t = &HE7 OrElse t = &HEF)
                tipo = New TipoSql(SqlTipo.NVarChar, If(maxLen = &HFFFF, -1, If(unicode, maxLen \ 2, maxLen)))
                Dim b As Byte()
                If maxLen = &HFFFF Then
                    b = Plp()
                Else
                    Dim n = U16()
                    If n = &HFFFF Then Return Nothing
                    b = Bytes(n)
                End If
                If b Is Nothing Then Return Nothing
                Return If(unicode, Encoding.Unicode.GetString(b), Encoding.GetEncoding(1252).GetString(b))
            Case &HA5, &HAD ' VARBINARY, BINARY
                Dim maxLen = U16()
                tipo = New TipoSql(SqlTipo.VarBinary)
                If maxLen = &HFFFF Then Return Plp()
                Dim n = U16()
                If n = &HFFFF Then Return Nothing
                Return Bytes(n)
            Case &H24 ' GUID
                ' A uniqueidentifier parameter comes back as its text form typed NVARCHAR(36),
                ' unlike SQL Server, which keeps it as uniqueidentifier.
                tipo = New TipoSql(SqlTipo.NVarChar, 36)
                [Byte]()
                Dim n = [Byte]()
                If n = 0 Then Return Nothing
                Return New Guid(Bytes(16)).ToString()
            Case &H63, &H23, &H22 ' NTEXT, TEXT, IMAGE
                Int()
                If t <> &H22 Then Bytes(5)
                tipo = If(t = &H22, New TipoSql(SqlTipo.VarBinary), New TipoSql(SqlTipo.NVarChar))
                Dim n = Int()
                If n = -1 Then Return Nothing
                Dim b = Bytes(n)
                If t = &H22 Then Return b
                Return If(t = &H63, Encoding.Unicode.GetString(b), Encoding.GetEncoding(1252).GetString(b))
            Case Else
                ' Parameter types without a case above, such as date, time, datetime2 or money,
                ' fail with error 8009 in this stub, while SQL Server accepts them.
                Throw New SqlError(8009, $"The incoming RPC parameter type 0x{t:X2} is not supported by this server.")
        End Select
    End Function
End Class
