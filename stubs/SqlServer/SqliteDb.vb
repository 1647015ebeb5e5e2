' Stand-in support for Microsoft SQL Server: storage through the system SQLite library (libsqlite3), one file per database.
Imports System.Runtime.InteropServices

#Region "Native SQLite"
''' <summary>
''' Llamadas directas a libsqlite3 (la misma biblioteca que usa Mono.Data.Sqlite), sin conversiones automáticas de tipos.
''' </summary>
Friend Module SqliteNative
    Friend Const SQLITE_OK As Integer = 0
    Friend Const SQLITE_ROW As Integer = 100
    Friend Const SQLITE_DONE As Integer = 101
    Friend Const SQLITE_INTEGER As Integer = 1
    Friend Const SQLITE_FLOAT As Integer = 2
    Friend Const SQLITE_TEXT As Integer = 3
    Friend Const SQLITE_BLOB As Integer = 4
    Friend Const SQLITE_NULL As Integer = 5
    Friend ReadOnly SQLITE_TRANSIENT As New IntPtr(-1)

    <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
    Friend Delegate Function CollationCallback(arg As IntPtr, len1 As Integer, p1 As IntPtr, len2 As Integer, p2 As IntPtr) As Integer

    <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
    Friend Delegate Sub ScalarCallback(ctx As IntPtr, argc As Integer, argv As IntPtr)

    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_create_function_v2(db As IntPtr, name As Byte(), nArg As Integer, textRep As Integer, app As IntPtr, func As ScalarCallback, [step] As IntPtr, final As IntPtr, destroy As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_value_type(v As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_value_int64(v As IntPtr) As Long
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_value_double(v As IntPtr) As Double
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_value_text16(v As IntPtr) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_value_bytes16(v As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub sqlite3_result_int64(ctx As IntPtr, value As Long)
    End Sub
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub sqlite3_result_double(ctx As IntPtr, value As Double)
    End Sub
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub sqlite3_result_null(ctx As IntPtr)
    End Sub
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub sqlite3_result_text16(ctx As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> value As String, nBytes As Integer, destructor As IntPtr)
    End Sub
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub sqlite3_result_error16(ctx As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> value As String, nBytes As Integer)
    End Sub

    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_open_v2(filename As Byte(), ByRef db As IntPtr, flags As Integer, vfs As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_close_v2(db As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_busy_timeout(db As IntPtr, ms As Integer) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_db_config(db As IntPtr, op As Integer, value As Integer, result As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_create_collation16(db As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> name As String, textRep As Integer, arg As IntPtr, compare As CollationCallback) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_prepare16_v2(db As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> sql As String, nBytes As Integer, ByRef stmt As IntPtr, ByRef tail As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_step(stmt As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_finalize(stmt As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_errmsg16(db As IntPtr) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_changes(db As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_last_insert_rowid(db As IntPtr) As Long
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_count(stmt As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_name16(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_decltype16(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_type(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_int64(stmt As IntPtr, i As Integer) As Long
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_double(stmt As IntPtr, i As Integer) As Double
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_text16(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_bytes16(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_blob(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_column_bytes(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_bind_parameter_count(stmt As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_bind_parameter_name(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_bind_int64(stmt As IntPtr, i As Integer, value As Long) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_bind_double(stmt As IntPtr, i As Integer, value As Double) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_bind_text16(stmt As IntPtr, i As Integer, <MarshalAs(UnmanagedType.LPWStr)> value As String, nBytes As Integer, destructor As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_bind_blob(stmt As IntPtr, i As Integer, value As Byte(), nBytes As Integer, destructor As IntPtr) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_bind_null(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_backup_init(dest As IntPtr, destName As Byte(), source As IntPtr, sourceName As Byte()) As IntPtr
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_backup_step(backup As IntPtr, pages As Integer) As Integer
    End Function
    <DllImport("sqlite3", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function sqlite3_backup_finish(backup As IntPtr) As Integer
    End Function
End Module
#End Region

#Region "SqliteResult"
''' <summary>Filas crudas devueltas por SQLite: nombres, tipos declarados y valores (Long, Double, String, Byte() o Nothing).</summary>
Friend Class SqliteResult
    Public Names As New List(Of String)
    Public DeclTypes As New List(Of String)
    Public Rows As New List(Of Object())
    Public Changes As Integer
End Class
#End Region

''' <summary>
''' Una conexión SQLite a un archivo de base de datos, con la intercalación CI_AS (sin distinguir mayúsculas ni espacios finales).
''' </summary>
Friend Class SqliteDb
    Implements IDisposable

#Region "Fields"
    Private _db As IntPtr
    Private Shared ReadOnly _collation As New CollationCallback(AddressOf CompareCiAs)
    Private Shared ReadOnly _plus As New ScalarCallback(AddressOf Plus)
    Private Shared ReadOnly _compare As Globalization.CompareInfo = Globalization.CultureInfo.InvariantCulture.CompareInfo
    ''' <summary>Con la variable de entorno SQLSTANDIN_LOG=1 se escribe en stderr cada sentencia enviada a SQLite.</summary>
    Private Shared ReadOnly _log As Boolean = Environment.GetEnvironmentVariable("SQLSTANDIN_LOG") = "1"
#End Region

#Region "Constructor"
    ''' <summary>Abre (o crea) el archivo de base de datos.</summary>
    Public Sub New(path As String)
        Dim nombre = Encoding.UTF8.GetBytes(path & ChrW(0))
        Dim rc = sqlite3_open_v2(nombre, _db, &H2 Or &H4, IntPtr.Zero)
        If rc <> SQLITE_OK Then Throw New Exception($"SqliteDb: cannot open {path} ({rc})")
        sqlite3_busy_timeout(_db, 15000)
        ' SQLITE_DBCONFIG_DQS_DML / DQS_DDL: "x" is always an identifier, never a string
        sqlite3_db_config(_db, 1013, 0, IntPtr.Zero)
        sqlite3_db_config(_db, 1014, 0, IntPtr.Zero)
        sqlite3_create_collation16(_db, "CI_AS", 2, IntPtr.Zero, _collation)
        sqlite3_create_function_v2(_db, Encoding.ASCII.GetBytes("tsql_plus" & ChrW(0)), 2, 1 Or &H800, IntPtr.Zero, _plus, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
    End Sub
#End Region

#Region "Collation"
    ''' <summary>SQL_Latin1_General_CP1_CI_AS: sin distinguir mayúsculas, ignorando los espacios finales.</summary>
    Private Shared Function CompareCiAs(arg As IntPtr, len1 As Integer, p1 As IntPtr, len2 As Integer, p2 As IntPtr) As Integer
        Dim a = If(len1 > 0, Marshal.PtrToStringUni(p1, len1 \ 2), "").TrimEnd(" "c)
        Dim b = If(len2 > 0, Marshal.PtrToStringUni(p2, len2 \ 2), "").TrimEnd(" "c)
        Return Math.Sign(_compare.Compare(a, b, Globalization.CompareOptions.IgnoreCase))
    End Function

    ''' <summary>El operador + de T-SQL: concatena si los dos lados son texto; si no, suma números.</summary>
    Private Shared Sub Plus(ctx As IntPtr, argc As Integer, argv As IntPtr)
        Dim a = Marshal.ReadIntPtr(argv, 0), b = Marshal.ReadIntPtr(argv, IntPtr.Size)
        Dim ta = sqlite3_value_type(a), tb = sqlite3_value_type(b)
        If ta = SQLITE_NULL OrElse tb = SQLITE_NULL Then
            sqlite3_result_null(ctx)
        ElseIf ta = SQLITE_TEXT AndAlso tb = SQLITE_TEXT Then
            Dim s = TextoDe(a) & TextoDe(b)
            sqlite3_result_text16(ctx, s, s.Length * 2, SQLITE_TRANSIENT)
        Else
            Dim x As Double, y As Double
            ' When one side is text and the other a number, the text is parsed as a Double, so
            ' '1.5' + 1 gives 2.5 here, whereas SQL Server converts the text to int by type
            ' precedence and fails. SQL Server's conversion error also names the value and the
            ' target type, which this message leaves out.
            If Not Numero(a, ta, x) OrElse Not Numero(b, tb, y) Then
                sqlite3_result_error16(ctx, "Conversion failed when converting a character string to a number.", -1)
            ElseIf ta <> SQLITE_FLOAT AndAlso tb <> SQLITE_FLOAT AndAlso x = Math.Truncate(x) AndAlso y = Math.Truncate(y) Then
                sqlite3_result_int64(ctx, CLng(x) + CLng(y))
            Else
                sqlite3_result_double(ctx, x + y)
            End If
        End If
    End Sub

    Private Shared Function TextoDe(v As IntPtr) As String
        Dim p = sqlite3_value_text16(v)
        Dim n = sqlite3_value_bytes16(v)
        Return If(n = 0, "", Marshal.PtrToStringUni(p, n \ 2))
    End Function

    Private Shared Function Numero(v As IntPtr, tipo As Integer, ByRef x As Double) As Boolean
        Select Case tipo
            Case SQLITE_INTEGER : x = sqlite3_value_int64(v) : Return True
            Case SQLITE_FLOAT : x = sqlite3_value_double(v) : Return True
            Case SQLITE_TEXT : Return Double.TryParse(TextoDe(v).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, x)
            Case Else : Return False
        End Select
    End Function
#End Region

#Region "Execution"
    ''' <summary>Ejecuta una sentencia SQLite con parámetros con nombre (@x) y devuelve sus filas.</summary>
    Public Function Query(sql As String, parametros As IDictionary(Of String, Object)) As SqliteResult
        If _log Then Console.Error.WriteLine($"sqlite> {sql}")
        Dim stmt As IntPtr, tail As IntPtr
        ' Only the first statement of sql is compiled and the tail pointer is never read, so any
        ' statements after the first are skipped without error, whereas SQL Server runs every
        ' statement in a batch.
        Dim rc = sqlite3_prepare16_v2(_db, sql, -1, stmt, tail)
        If rc <> SQLITE_OK Then Throw New SqliteException(LastError())
        Try
            Dim nParams = sqlite3_bind_parameter_count(stmt)
            For i = 1 To nParams
                Dim nombre = Marshal.PtrToStringAnsi(sqlite3_bind_parameter_name(stmt, i))
                Dim valor As Object = Nothing
                If nombre Is Nothing OrElse parametros Is Nothing OrElse Not parametros.TryGetValue(nombre, valor) Then
                    Throw New SqliteException($"Must declare the scalar variable ""{nombre}"".")
                End If
                Bind(stmt, i, valor)
            Next
            Dim res As New SqliteResult
            Dim nCols = sqlite3_column_count(stmt)
            For i = 0 To nCols - 1
                res.Names.Add(Marshal.PtrToStringUni(sqlite3_column_name16(stmt, i)))
                Dim decl = sqlite3_column_decltype16(stmt, i)
                res.DeclTypes.Add(If(decl = IntPtr.Zero, Nothing, Marshal.PtrToStringUni(decl)))
            Next
            Do
                rc = sqlite3_step(stmt)
                If rc = SQLITE_ROW Then
                    Dim fila(nCols - 1) As Object
                    For i = 0 To nCols - 1
                        fila(i) = ReadColumn(stmt, i)
                    Next
                    res.Rows.Add(fila)
                ElseIf rc = SQLITE_DONE Then
                    Exit Do
                Else
                    Throw New SqliteException(LastError())
                End If
            Loop
            ' sqlite3_changes reports rows touched by the most recent INSERT, UPDATE or DELETE, so
            ' after a SELECT it still holds the earlier statement's count. SQL Server's row count
            ' for a SELECT is the number of rows returned.
            res.Changes = sqlite3_changes(_db)
            Return res
        Finally
            sqlite3_finalize(stmt)
        End Try
    End Function

    ''' <summary>Ejecuta una sentencia sin parámetros.</summary>
    Public Function Execute(sql As String) As Integer
        Return Query(sql, Nothing).Changes
    End Function

    ''' <summary>Último rowid insertado en esta conexión.</summary>
    Public ReadOnly Property LastInsertRowId As Long
        Get
            Return sqlite3_last_insert_rowid(_db)
        End Get
    End Property

    Private Function LastError() As String
        Return Marshal.PtrToStringUni(sqlite3_errmsg16(_db))
    End Function

    Private Shared Function ReadColumn(stmt As IntPtr, i As Integer) As Object
        Select Case sqlite3_column_type(stmt, i)
            Case SQLITE_INTEGER : Return sqlite3_column_int64(stmt, i)
            Case SQLITE_FLOAT : Return sqlite3_column_double(stmt, i)
            Case SQLITE_TEXT
                Dim p = sqlite3_column_text16(stmt, i)
                Dim n = sqlite3_column_bytes16(stmt, i)
                Return If(n = 0, "", Marshal.PtrToStringUni(p, n \ 2))
            Case SQLITE_BLOB
                Dim n = sqlite3_column_bytes(stmt, i)
                Dim datos(n - 1) As Byte
                If n > 0 Then Marshal.Copy(sqlite3_column_blob(stmt, i), datos, 0, n)
                Return datos
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>Enlaza un valor .NET como el tipo SQLite más cercano.</summary>
    Private Shared Sub Bind(stmt As IntPtr, i As Integer, valor As Object)
        If valor Is Nothing OrElse TypeOf valor Is DBNull Then
            sqlite3_bind_null(stmt, i)
        ElseIf TypeOf valor Is Boolean Then
            sqlite3_bind_int64(stmt, i, If(CBool(valor), 1, 0))
        ElseIf TypeOf valor Is Integer OrElse TypeOf valor Is Long OrElse TypeOf valor Is Short OrElse TypeOf valor Is Byte Then
            sqlite3_bind_int64(stmt, i, Convert.ToInt64(valor))
        ElseIf TypeOf valor Is Decimal Then
            ' Non-integral decimals, and integral ones of magnitude 9e18 or more, are bound as
            ' Double, so 0.1D is stored with binary rounding instead of exactly, as a SQL Server
            ' decimal column would hold it.
            Dim d = CDec(valor)
            If d = Decimal.Truncate(d) AndAlso Math.Abs(d) < 9.0E+18D Then
                sqlite3_bind_int64(stmt, i, CLng(d))
            Else
                sqlite3_bind_double(stmt, i, CDbl(d))
            End If
        ElseIf TypeOf valor Is Double OrElse TypeOf valor Is Single Then
            sqlite3_bind_double(stmt, i, Convert.ToDouble(valor))
        ElseIf TypeOf valor Is DateTime Then
            Dim s = TdsValues.FormatDate(CDate(valor))
            sqlite3_bind_text16(stmt, i, s, s.Length * 2, SQLITE_TRANSIENT)
        ElseIf TypeOf valor Is Byte() Then
            Dim b = DirectCast(valor, Byte())
            sqlite3_bind_blob(stmt, i, b, b.Length, SQLITE_TRANSIENT)
        Else
            Dim s = Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture)
            sqlite3_bind_text16(stmt, i, s, s.Length * 2, SQLITE_TRANSIENT)
        End If
    End Sub

    ''' <summary>Reemplaza el contenido de esta base de datos por el de otro archivo SQLite (API de respaldo de SQLite).</summary>
    Public Sub CopyFrom(archivo As String)
        Using origen As New SqliteDb(archivo)
            Dim principal = Encoding.ASCII.GetBytes("main" & ChrW(0))
            Dim respaldo = sqlite3_backup_init(_db, principal, origen._db, principal)
            If respaldo = IntPtr.Zero Then Throw New SqliteException(LastError())
            sqlite3_backup_step(respaldo, -1)
            Dim rc = sqlite3_backup_finish(respaldo)
            If rc <> SQLITE_OK Then Throw New SqliteException(LastError())
        End Using
    End Sub
#End Region

#Region "IDisposable"
    Public Sub Dispose() Implements IDisposable.Dispose
        If _db <> IntPtr.Zero Then
            sqlite3_close_v2(_db)
            _db = IntPtr.Zero
        End If
    End Sub
#End Region

End Class

''' <summary>Error devuelto por SQLite; el motor lo convierte en un error de SQL Server.</summary>
Friend Class SqliteException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
