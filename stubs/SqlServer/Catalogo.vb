' Stand-in support for Microsoft SQL Server: the list of databases, one SQLite file each (<name>.sqlite) in the data folder.

''' <summary>
''' Catálogo de bases de datos: master siempre existe; CREATE/DROP DATABASE crean y borran archivos.
''' </summary>
Friend Class Catalogo

#Region "Fields"
    Private ReadOnly _dir As String
    Private ReadOnly _lock As New Object()
    Private Const Extension As String = ".sqlite"
#End Region

#Region "Constructor"
    Public Sub New(dataDir As String)
        _dir = dataDir
        Directory.CreateDirectory(_dir)
        If FindDatabase("master") Is Nothing Then CreateDatabase("master")
    End Sub
#End Region

#Region "Methods"
    ''' <summary>Nombre real (tal como se creó) de una base de datos, sin distinguir mayúsculas; Nothing si no existe.</summary>
    Public Function FindDatabase(nombre As String) As String
        For Each n In ListDatabases()
            If String.Equals(n, nombre, StringComparison.OrdinalIgnoreCase) Then Return n
        Next
        Return Nothing
    End Function

    ''' <summary>Bases de datos existentes: master primero y luego por fecha de creación.</summary>
    Public Function ListDatabases() As List(Of String)
        Return New DirectoryInfo(_dir).GetFiles("*" & Extension).
            Where(Function(f) f.Extension.Equals(Extension, StringComparison.OrdinalIgnoreCase)).
            OrderBy(Function(f) If(f.Name.Equals("master" & Extension, StringComparison.OrdinalIgnoreCase), 0, 1)).
            ThenBy(Function(f) f.CreationTimeUtc).ThenBy(Function(f) f.Name).
            Select(Function(f) Path.GetFileNameWithoutExtension(f.Name)).ToList()
    End Function

    ''' <summary>Ruta del archivo de una base de datos existente.</summary>
    Public Function FilePath(nombre As String) As String
        Return Path.Combine(_dir, nombre & Extension)
    End Function

    ''' <summary>CREATE DATABASE: error 1801 si ya existe.</summary>
    Public Sub CreateDatabase(nombre As String)
        SyncLock _lock
            If nombre.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse nombre.Trim() = "" Then
                Throw New SqlError(102, $"Incorrect syntax near '{nombre}'.", 15)
            End If
            If FindDatabase(nombre) IsNot Nothing Then
                Throw New SqlError(1801, $"Database '{nombre}' already exists. Choose a different database name.")
            End If
            Using db As New SqliteDb(FilePath(nombre))
                db.Execute("PRAGMA user_version = 1")
                db.Query("PRAGMA journal_mode = WAL", Nothing)
            End Using
        End SyncLock
    End Sub

    ''' <summary>DROP DATABASE: error 3701 si no existe.</summary>
    Public Sub DropDatabase(nombre As String, siExiste As Boolean)
        SyncLock _lock
            Dim real = FindDatabase(nombre)
            If real Is Nothing Then
                If siExiste Then Return
                Throw New SqlError(3701, $"Cannot drop the database '{nombre}', because it does not exist or you do not have permission.", 11)
            End If
            If real.Equals("master", StringComparison.OrdinalIgnoreCase) Then
                Throw New SqlError(3708, "Cannot drop the database 'master' because it is a system database.")
            End If
            For Each f In {FilePath(real), FilePath(real) & "-journal", FilePath(real) & "-wal", FilePath(real) & "-shm"}
                If File.Exists(f) Then File.Delete(f)
            Next
        End SyncLock
    End Sub
#End Region

End Class
