' Stand-in support for Microsoft SQL Server: the TDS 7.4 reply tokens (COLMETADATA, ROW, DONE, ERROR, ENVCHANGE, LOGINACK).

''' <summary>
''' Arma el flujo de tokens de una respuesta TDS en memoria; TdsConnection lo parte en paquetes.
''' </summary>
Friend Class TdsWriter

#Region "Fields"
    Private ReadOnly _ms As New MemoryStream()
    ''' <summary>SQL_Latin1_General_CP1_CI_AS.</summary>
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Public Const CMD_SELECT As Integer = &HC1
    Public Const CMD_INSERT As Integer = &HC3
    Public Const CMD_DELETE As Integer = &HC4
    Public Const CMD_UPDATE As Integer = &HC5
    ''' <summary>Dentro de un RPC los DONE son DONEINPROC.</summary>
    Public InProc As Boolean
    Private _pendingDone As Byte() = Nothing
    ''' <summary>Cuántos DONE se han escrito en esta respuesta.</summary>
    Public DoneCount As Integer
#End Region

#Region "Primitives"
    Public Sub WriteByte(b As Integer)
        _ms.WriteByte(CByte(b And &HFF))
    End Sub
    Public Sub WriteUShort(v As Integer)
        WriteByte(v) : WriteByte(v >> 8)
    End Sub
    Public Sub WriteInt(v As Integer)
        _ms.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub
    Public Sub WriteLong(v As Long)
        _ms.Write(BitConverter.GetBytes(v), 0, 8)
    End Sub
    Public Sub WriteBytes(b As Byte())
        _ms.Write(b, 0, b.Length)
    End Sub
    ''' <summary>B_VARCHAR: longitud en caracteres (1 byte) + UTF-16.</summary>
    Public Sub WriteBVarchar(s As String)
        s = If(s, "")
        WriteByte(s.Length) : WriteBytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>US_VARCHAR: longitud en caracteres (2 bytes) + UTF-16.</summary>
    Public Sub WriteUsVarchar(s As String)
        s = If(s, "")
        WriteUShort(s.Length) : WriteBytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Function ToArray() As Byte()
        FlushDone(True)
        Return _ms.ToArray()
    End Function
#End Region

#Region "Login tokens"
    ''' <summary>ENVCHANGE con valores de texto (1 base de datos, 2 idioma, 4 tamaño de paquete).</summary>
    Public Sub EnvChange(tipo As Integer, nuevo As String, viejo As String)
        Dim n = Encoding.Unicode.GetBytes(nuevo), v = Encoding.Unicode.GetBytes(viejo)
        WriteByte(&HE3) : WriteUShort(3 + n.Length + v.Length)
        WriteByte(tipo) : WriteByte(nuevo.Length) : WriteBytes(n) : WriteByte(viejo.Length) : WriteBytes(v)
    End Sub

    ''' <summary>ENVCHANGE 7: intercalación SQL.</summary>
    Public Sub EnvChangeCollation()
        WriteByte(&HE3) : WriteUShort(3 + Collation.Length)
        WriteByte(7) : WriteByte(Collation.Length) : WriteBytes(Collation) : WriteByte(0)
    End Sub

    ''' <summary>LOGINACK TDS 7.4, versión de servidor 12.0.</summary>
    Public Sub LoginAck()
        Dim nombre = "Microsoft SQL Server"
        WriteByte(&HAD) : WriteUShort(1 + 4 + 1 + nombre.Length * 2 + 4)
        WriteByte(1) : WriteBytes({&H74, &H0, &H0, &H4})
        WriteBVarchar(nombre)
        WriteBytes({12, 0, &H7, &HD0})
    End Sub
#End Region

#Region "Result tokens"
    ''' <summary>ERROR (y marca el DONE siguiente con el bit de error).</summary>
    Public Sub [Error](numero As Integer, clase As Integer, mensaje As String, Optional estado As Integer = 1)
        FlushDone(False)
        Dim m = If(mensaje, "")
        If m.Length > 4000 Then m = m.Substring(0, 4000)
        ' The server name is fixed, the procedure name is always empty and the line number is
        ' always 1, whereas SQL Server reports its own instance name, the failing procedure and
        ' the line within the batch.
        Dim servidor = "SQLSTANDIN"
        WriteByte(&HAA) : WriteUShort(4 + 1 + 1 + 2 + m.Length * 2 + 1 + servidor.Length * 2 + 1 + 4)
        WriteInt(numero) : WriteByte(estado) : WriteByte(clase)
        WriteUsVarchar(m) : WriteBVarchar(servidor) : WriteBVarchar("") : WriteInt(1)
    End Sub

    ''' <summary>DONE (o DONEINPROC) de una sentencia; se escribe cuando se sabe si sigue otro.</summary>
    Public Sub Done(curCmd As Integer, count As Long, hasCount As Boolean, Optional isError As Boolean = False)
        FlushDone(False)
        DoneCount += 1
        Dim b As New MemoryStream()
        Dim status = If(hasCount, &H10, 0) Or If(isError, &H2, 0)
        b.WriteByte(If(InProc, CByte(&HFF), CByte(&HFD)))
        b.WriteByte(CByte(status And &HFF)) : b.WriteByte(CByte(status >> 8))
        b.WriteByte(CByte(curCmd And &HFF)) : b.WriteByte(CByte(curCmd >> 8))
        b.Write(BitConverter.GetBytes(count), 0, 8)
        _pendingDone = b.ToArray()
    End Sub

    ''' <summary>Escribe el DONE pendiente; con MORE si no es el último.</summary>
    Private Sub FlushDone(ultimo As Boolean)
        If _pendingDone Is Nothing Then Return
        If Not ultimo OrElse InProc Then _pendingDone(1) = CByte(_pendingDone(1) Or &H1)
        WriteBytes(_pendingDone)
        _pendingDone = Nothing
    End Sub

    ''' <summary>Cierra un RPC: RETURNSTATUS y DONEPROC.</summary>
    Public Sub EndProc(isError As Boolean)
        FlushDone(False)
        ' The return status is always -6 on error and 0 otherwise, whereas SQL Server sends the
        ' value the procedure actually returned.
        WriteByte(&H79) : WriteInt(If(isError, -6, 0))
        WriteByte(&HFE) : WriteUShort(If(isError, &H2, 0)) : WriteUShort(&HE0) : WriteLong(0)
    End Sub

    ''' <summary>DONE final con el bit ATTN (respuesta a ATTENTION).</summary>
    Public Sub DoneAttention()
        WriteByte(&HFD) : WriteUShort(&H20) : WriteUShort(0) : WriteLong(0)
    End Sub

    ''' <summary>COLMETADATA y las filas (ROW) de un resultado.</summary>
    Public Sub ResultSet(res As ResultadoSql)
        FlushDone(False)
        WriteByte(&H81) : WriteUShort(res.Columns.Count)
        For Each c In res.Columns
            WriteInt(0) : WriteUShort(If(c.Tipo.Identity, &H11, &H1))
            WriteTypeInfo(c.Tipo)
            WriteBVarchar(c.Name)
        Next
        For Each fila In res.Rows
            WriteByte(&HD1)
            For i = 0 To res.Columns.Count - 1
                WriteValue(res.Columns(i).Tipo, fila(i))
            Next
        Next
    End Sub

    Private Sub WriteTypeInfo(t As TipoSql)
        Select Case t.Tipo
            Case SqlTipo.Int : WriteByte(&H26) : WriteByte(4)
            Case SqlTipo.BigInt : WriteByte(&H26) : WriteByte(8)
            Case SqlTipo.Bit : WriteByte(&H68) : WriteByte(1)
            Case SqlTipo.NVarChar
                ' Every nvarchar column carries the same fixed collation, whereas SQL Server sends
                ' each column's own collation.
                WriteByte(&HE7) : WriteUShort(If(EsMax(t), &HFFFF, t.Length * 2)) : WriteBytes(Collation)
            Case SqlTipo.DateTime : WriteByte(&H6F) : WriteByte(8)
            Case SqlTipo.Decimal : WriteByte(&H6A) : WriteByte(17) : WriteByte(Math.Min(38, Math.Max(1, t.Precision))) : WriteByte(Math.Min(28, t.Scale))
            Case SqlTipo.Float : WriteByte(&H6D) : WriteByte(8)
            ' Any other type is described to the client as varbinary, and its values must be byte
            ' arrays; SQL Server instead describes each column with its own type.
            Case Else : WriteByte(&HA5) : WriteUShort(If(EsMax(t), &HFFFF, t.Length))
        End Select
    End Sub

    ''' <summary>nvarchar(max) / varbinary(max): los valores van en formato PLP.</summary>
    Private Shared Function EsMax(t As TipoSql) As Boolean
        If t.Tipo = SqlTipo.NVarChar Then Return t.Length <= 0 OrElse t.Length > 4000
        Return t.Length <= 0 OrElse t.Length > 8000
    End Function

    ''' <summary>Valor PLP: longitud total, un trozo y el terminador; NULL = 0xFFFFFFFFFFFFFFFF.</summary>
    Private Sub WritePlp(b As Byte())
        If b Is Nothing Then
            WriteLong(-1)
            Return
        End If
        WriteLong(b.Length)
        If b.Length > 0 Then WriteInt(b.Length) : WriteBytes(b)
        WriteInt(0)
    End Sub

    Private Sub WriteValue(t As TipoSql, v As Object)
        Dim nulo = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case t.Tipo
            Case SqlTipo.Int
                If nulo Then WriteByte(0) Else WriteByte(4) : WriteInt(CInt(v))
            Case SqlTipo.BigInt
                If nulo Then WriteByte(0) Else WriteByte(8) : WriteLong(CLng(v))
            Case SqlTipo.Bit
                If nulo Then WriteByte(0) Else WriteByte(1) : WriteByte(If(CBool(v), 1, 0))
            Case SqlTipo.NVarChar
                If EsMax(t) Then
                    WritePlp(If(nulo, Nothing, Encoding.Unicode.GetBytes(CStr(v))))
                ElseIf nulo Then
                    WriteUShort(&HFFFF)
                Else
                    Dim b = Encoding.Unicode.GetBytes(CStr(v))
                    WriteUShort(b.Length) : WriteBytes(b)
                End If
            Case SqlTipo.DateTime
                If nulo Then
                    WriteByte(0)
                Else
                    Dim d = CDate(v)
                    Dim dias = CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)
                    Dim ticks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                    If ticks >= 25920000 Then dias += 1 : ticks = 0
                    WriteByte(8) : WriteInt(dias) : WriteInt(CInt(ticks))
                End If
            Case SqlTipo.Decimal
                If nulo Then
                    WriteByte(0)
                Else
                    Dim d = Math.Round(CDec(v), Math.Min(28, t.Scale))
                    Dim escalado = Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, Math.Min(28, t.Scale))))
                    Dim bits = Decimal.GetBits(escalado)
                    WriteByte(17) : WriteByte(If(d < 0, 0, 1))
                    WriteInt(bits(0)) : WriteInt(bits(1)) : WriteInt(bits(2)) : WriteInt(0)
                End If
            Case SqlTipo.Float
                If nulo Then WriteByte(0) Else WriteByte(8) : WriteBytes(BitConverter.GetBytes(CDbl(v)))
            Case Else
                If EsMax(t) Then
                    WritePlp(If(nulo, Nothing, DirectCast(v, Byte())))
                ElseIf nulo Then
                    WriteUShort(&HFFFF)
                Else
                    Dim b = DirectCast(v, Byte())
                    WriteUShort(b.Length) : WriteBytes(b)
                End If
        End Select
    End Sub
#End Region

End Class
