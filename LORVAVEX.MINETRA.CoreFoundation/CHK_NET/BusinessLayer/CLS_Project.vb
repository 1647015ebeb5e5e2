Imports System.Data.SqlClient
Imports System.IO
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.Components
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace CHK_NET.BusinessLayer
    ''' <summary>
    ''' Database work of one project: connection sets, creation and verification of its three
    ''' databases (Passwords, Estuder, eBook) with the scripts embedded in this library, backups,
    ''' the local copy of the licence and the local project file.
    ''' </summary>
    Public Class CLS_Project

#Region "Constantes"

        ''' <summary>Local project file, plain XML in the working directory.</summary>
        Public Const PROJECTS_FILE_NAME As String = "Projects.xml"

        ''' <summary>Folder (under the working directory) that receives the backups.</summary>
        Public Const BACKUP_FOLDER_NAME As String = "Respaldos"

        ''' <summary>Configuration file of the current project (LORVAVEX.sys).</summary>
        Private Const CONFIG_SYSTEM_NAME As String = "LORVAVEX"

        ''' <summary>Properties of CLS_ProjectInfo that hold credentials; they are encrypted in the project file.</summary>
        Private Shared ReadOnly CredentialProperties As String() = {
            "PasswordServer", "PasswordUser", "PasswordPassword", "PasswordDatabase",
            "EstuderServer", "EstuderUser", "EstuderPassword", "EstuderDatabase",
            "EbookServer", "EbookUser", "EbookPassword", "EbookDatabase",
            "MinetraServer", "MinetraUser", "MinetraPassword", "MinetraDatabase"}

#End Region

#Region "Conexiones"

        ''' <summary>
        ''' Builds the connection set (CLS_Config99, file LORVAVEX.sys) of a project: System =
        ''' eBook database, plus the Passwords and Estuder databases, the project id and serial.
        ''' </summary>
        ''' <param name="Project">Proyecto.</param>
        ''' <returns>Objeto de configuración con las tres conexiones del proyecto.</returns>
        Public Function GetConnectionStringsObject(ByVal Project As CLS_ProjectInfo) As CLS_Config99
            Try
                If Project Is Nothing Then Throw New Exception("No ha especificado una configuración válida de proyecto.")

                Dim Config As New CLS_Config99(CONFIG_SYSTEM_NAME)

                With Config
                    .Server = Project.EbookServer
                    .Username = Project.EbookUser
                    .Password = Project.EbookPassword
                    .DbSystem = Project.EbookDatabase

                    .ServerPassword = Project.PasswordServer
                    .UsernamePassword = Project.PasswordUser
                    .PasswordPassword = Project.PasswordPassword
                    .DbPass = Project.PasswordDatabase

                    .ServerEstuder = Project.EstuderServer
                    .UsernameEstuder = Project.EstuderUser
                    .PasswordEstuder = Project.EstuderPassword
                    .DbEstuder = Project.EstuderDatabase

                    .ProjectCode = CStr(Project.Id)
                    .LicenseSerial = Project.LicenseSerial
                End With

                Return Config
            Catch ex As Exception
                Throw New Exception($"GetConnectionStringsObject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Opens every database of the project once. Throws, naming the database, when one
        ''' cannot be opened.
        ''' </summary>
        ''' <returns>True cuando las tres bases de datos se pudieron abrir.</returns>
        Public Function VerifyConnectionToProjectDatabases(ByVal Project As CLS_ProjectInfo) As Boolean
            Try
                If Project Is Nothing Then Throw New Exception("No ha especificado una configuración válida de proyecto.")

                OpenDatabase(PassConnectionString(Project), Project.PasswordDatabase)
                OpenDatabase(EstuderConnectionString(Project), Project.EstuderDatabase)
                OpenDatabase(EbookConnectionString(Project), Project.EbookDatabase)

                Return True
            Catch ex As Exception
                Throw New Exception($"VerifyConnectionToProjectDatabases: {ex.Message}")
            End Try
        End Function

        Private Shared Sub OpenDatabase(ByVal ConnectionString As String, ByVal Database As String)
            Try
                Using Connection As New SqlConnection(ConnectionString)
                    Connection.Open()
                End Using
            Catch ex As Exception
                Throw New Exception($"No fue posible conectar con la base de datos [{Database}]: {ex.Message}")
            End Try
        End Sub

        Private Shared Function PassConnectionString(ByVal Project As CLS_ProjectInfo) As String
            Return SqlHelper.BuildSQLConnectionString(Project.PasswordServer, Project.PasswordUser, Project.PasswordPassword, Project.PasswordDatabase)
        End Function

        Private Shared Function EstuderConnectionString(ByVal Project As CLS_ProjectInfo) As String
            Return SqlHelper.BuildSQLConnectionString(Project.EstuderServer, Project.EstuderUser, Project.EstuderPassword, Project.EstuderDatabase)
        End Function

        Private Shared Function EbookConnectionString(ByVal Project As CLS_ProjectInfo) As String
            Return SqlHelper.BuildSQLConnectionString(Project.EbookServer, Project.EbookUser, Project.EbookPassword, Project.EbookDatabase)
        End Function

        ''' <summary>
        ''' The connection set of a CLS_Config99 or of a CLS_ProjectInfo.
        ''' </summary>
        Private Function GetConfig(ByVal Target As Object) As CLS_Config99
            If TypeOf Target Is CLS_Config99 Then Return DirectCast(Target, CLS_Config99)
            If TypeOf Target Is CLS_ProjectInfo Then Return Me.GetConnectionStringsObject(DirectCast(Target, CLS_ProjectInfo))
            Throw New Exception("No ha especificado una configuración válida de proyecto.")
        End Function

#End Region

#Region "Creación de bases de datos"

        ''' <summary>
        ''' Creates the Passwords database on its server (when it does not exist yet) and runs its
        ''' structure scripts.
        ''' </summary>
        Public Function CreatePassDatabase(ByVal Project As CLS_ProjectInfo) As Boolean
            Return RunScripts(NameOf(CreatePassDatabase), Function() CreateDatabase(Project.PasswordServer, Project.PasswordUser, Project.PasswordPassword, Project.PasswordDatabase), CLS_ProjectScripts.GetPasswordScripts())
        End Function

        ''' <summary>
        ''' Creates the Estuder database on its server (when it does not exist yet) and runs its
        ''' structure script.
        ''' </summary>
        Public Function CreateEstuderDatabase(ByVal Project As CLS_ProjectInfo) As Boolean
            Return RunScripts(NameOf(CreateEstuderDatabase), Function() CreateDatabase(Project.EstuderServer, Project.EstuderUser, Project.EstuderPassword, Project.EstuderDatabase), CLS_ProjectScripts.ESTUDER_SCRIPT)
        End Function

        ''' <summary>
        ''' Creates the eBook database on its server (when it does not exist yet) and runs its
        ''' structure script.
        ''' </summary>
        Public Function CreateEbookDatabase(ByVal Project As CLS_ProjectInfo) As Boolean
            Return RunScripts(NameOf(CreateEbookDatabase), Function() CreateDatabase(Project.EbookServer, Project.EbookUser, Project.EbookPassword, Project.EbookDatabase), CLS_ProjectScripts.EBOOK_SCRIPT)
        End Function

        ''' <summary>
        ''' CREATE DATABASE on the server's master database, unless sys.databases already lists
        ''' the name. Returns the connection string of the database.
        ''' </summary>
        Private Shared Function CreateDatabase(ByVal Server As String, ByVal User As String, ByVal Password As String, ByVal Database As String) As String
            If String.IsNullOrWhiteSpace(Database) Then Throw New Exception("No ha especificado el nombre de la base de datos.")

            Dim MasterConnectionString As String = SqlHelper.BuildSQLConnectionString(Server, User, Password, "master")

            Dim Count As Object = CLS_SqlCommandHelper.ExecuteScalar(
                "SELECT COUNT(*) FROM sys.databases WHERE name = @Name", MasterConnectionString,
                CLS_SqlCommandHelper.Param("@Name", Database))

            If Count Is Nothing OrElse CInt(Count) = 0 Then
                ' A database name cannot travel as a parameter; it goes as a bracketed
                ' identifier with any closing bracket doubled.
                CLS_SqlCommandHelper.ExecuteNonQuery($"CREATE DATABASE [{Database.Replace("]", "]]")}]", MasterConnectionString)
            End If

            Return SqlHelper.BuildSQLConnectionString(Server, User, Password, Database)
        End Function

#End Region

#Region "Verificación de estructura"

        ''' <summary>
        ''' Runs the Passwords structure scripts (idempotent) on the Passwords database of a
        ''' CLS_Config99 or CLS_ProjectInfo.
        ''' </summary>
        Public Function VerifyPasswordsDatabaseSchema(ByVal Target As Object) As Boolean
            Return RunScripts(NameOf(VerifyPasswordsDatabaseSchema), Function() Me.GetConfig(Target).PassConnectionString, CLS_ProjectScripts.GetPasswordScripts())
        End Function

        ''' <summary>
        ''' Runs the Estuder structure script (idempotent) on the Estuder database of a
        ''' CLS_Config99 or CLS_ProjectInfo.
        ''' </summary>
        Public Function VerifyEstuderDatabaseSchema(ByVal Target As Object) As Boolean
            Return RunScripts(NameOf(VerifyEstuderDatabaseSchema), Function() Me.GetConfig(Target).EstuderConnectionString, CLS_ProjectScripts.ESTUDER_SCRIPT)
        End Function

        ''' <summary>
        ''' Runs the eBook structure script (idempotent) on the eBook database of a CLS_Config99
        ''' or CLS_ProjectInfo.
        ''' </summary>
        Public Function VerifyEbookDatabaseSchema(ByVal Target As Object) As Boolean
            Return RunScripts(NameOf(VerifyEbookDatabaseSchema), Function() Me.GetConfig(Target).SystemConnectionString, CLS_ProjectScripts.EBOOK_SCRIPT)
        End Function

        ''' <summary>
        ''' Runs the Passwords structure scripts on the given connection.
        ''' </summary>
        Public Function PassDatabaseVerification(ByVal ConnectionString As String) As Boolean
            Return RunScripts(NameOf(PassDatabaseVerification), Function() ConnectionString, CLS_ProjectScripts.GetPasswordScripts())
        End Function

        ''' <summary>
        ''' Runs the Estuder structure script on the given connection.
        ''' </summary>
        Public Function EstuderDatabaseVerification(ByVal ConnectionString As String) As Boolean
            Return RunScripts(NameOf(EstuderDatabaseVerification), Function() ConnectionString, CLS_ProjectScripts.ESTUDER_SCRIPT)
        End Function

        ''' <summary>
        ''' Runs the eBook structure script on the given connection.
        ''' </summary>
        Public Function EbookDatabaseVerification(ByVal ConnectionString As String) As Boolean
            Return RunScripts(NameOf(EbookDatabaseVerification), Function() ConnectionString, CLS_ProjectScripts.EBOOK_SCRIPT)
        End Function

        ''' <summary>
        ''' Final pass on the eBook database after the internal-book verifications: the structure
        ''' script runs once more, so every table those steps rely on is in place.
        ''' </summary>
        Public Function FinaleBookVerificationStruct(ByVal ConnectionString As String) As Boolean
            Return RunScripts(NameOf(FinaleBookVerificationStruct), Function() ConnectionString, CLS_ProjectScripts.EBOOK_SCRIPT)
        End Function

        ''' <summary>
        ''' Runs the scripts on the connection that Connection gives; an error is reported under
        ''' the caller's name.
        ''' </summary>
        Private Shared Function RunScripts(ByVal Caller As String, ByVal Connection As Func(Of String), ByVal ParamArray FileNames As String()) As Boolean
            Try
                Return CLS_ProjectScripts.RunScripts(Connection(), FileNames)
            Catch ex As Exception
                Throw New Exception($"{Caller}: {ex.Message}")
            End Try
        End Function

#End Region

#Region "Respaldos"

        ''' <summary>
        ''' True when the three databases can be opened on the server with the given login, so a
        ''' backup can read them.
        ''' </summary>
        Public Function BackupCanBeDone(ByVal Server As String, ByVal User As String, ByVal Password As String,
                                        ByVal EbookDatabase As String, ByVal PassDatabase As String, ByVal EstuderDatabase As String) As Boolean
            Try
                For Each Database As String In {EbookDatabase, PassDatabase, EstuderDatabase}
                    If String.IsNullOrWhiteSpace(Database) Then Return False
                    If Not SqlHelper.VerifyDatabaseConnection(Server, User, Password, Database) Then Return False
                Next
                Return True
            Catch ex As Exception
                Throw New Exception($"BackupCanBeDone: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Backs up the three databases of a project that share one server and login.
        ''' </summary>
        Public Function BackupProject(ByVal Server As String, ByVal User As String, ByVal Password As String,
                                      ByVal EbookDatabase As String, ByVal PassDatabase As String, ByVal EstuderDatabase As String) As Boolean
            Try
                Dim Folder As String = NewBackupFolder()

                BackupDatabase(SqlHelper.BuildSQLConnectionString(Server, User, Password, PassDatabase), PassDatabase, Folder)
                BackupDatabase(SqlHelper.BuildSQLConnectionString(Server, User, Password, EstuderDatabase), EstuderDatabase, Folder)
                BackupDatabase(SqlHelper.BuildSQLConnectionString(Server, User, Password, EbookDatabase), EbookDatabase, Folder)

                Return True
            Catch ex As Exception
                Throw New Exception($"BackupProject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Backs up the three databases of a connection set, each with its own server and login.
        ''' </summary>
        Public Function BackupProject(ByVal Config As CLS_Config99) As Boolean
            Try
                If Config Is Nothing Then Throw New Exception("No ha especificado una configuración válida de proyecto.")

                Dim Folder As String = NewBackupFolder()

                BackupDatabase(Config.PassConnectionString, Config.DbPass, Folder)
                BackupDatabase(Config.EstuderConnectionString, Config.DbEstuder, Folder)
                BackupDatabase(Config.SystemConnectionString, Config.DbSystem, Folder)

                Return True
            Catch ex As Exception
                Throw New Exception($"BackupProject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' A new folder Respaldos\yyyyMMdd_HHmmss under the working directory.
        ''' </summary>
        Private Shared Function NewBackupFolder() As String
            Dim Folder As String = Path.Combine(Directory.GetCurrentDirectory(), BACKUP_FOLDER_NAME, Date.Now.ToString("yyyyMMdd_HHmmss"))
            Directory.CreateDirectory(Folder)
            Return Folder
        End Function

        ''' <summary>
        ''' Backup of one database: BACKUP DATABASE ... TO DISK on its server, to
        ''' &lt;folder&gt;\&lt;database&gt;.bak (WITH INIT: an earlier file of that name is replaced).
        ''' </summary>
        Private Shared Sub BackupDatabase(ByVal ConnectionString As String, ByVal Database As String, ByVal Folder As String)
            ' A database name cannot travel as a parameter; it goes as a bracketed identifier.
            CLS_SqlCommandHelper.ExecuteNonQuery($"BACKUP DATABASE [{Database.Replace("]", "]]")}] TO DISK = @Path WITH INIT", ConnectionString,
                                                 CLS_SqlCommandHelper.Param("@Path", Path.Combine(Folder, Database & ".bak")))
        End Sub

#End Region

#Region "Licencia"

        ''' <summary>
        ''' Stores the licence it is given in the project's eBook database (table DBLICENSE, one
        ''' row per project id). It neither creates nor validates a licence.
        ''' </summary>
        Public Function SaveLicenseToLocalServer(ByVal Project As CLS_ProjectInfo, ByVal License As CLS_LicenseInfo) As Boolean
            Try
                If Project Is Nothing Then Throw New Exception("No ha especificado una configuración válida de proyecto.")
                If License Is Nothing Then Throw New Exception("No se especificó la información de la licencia.")

                Dim ConnectionString As String = EbookConnectionString(Project)

                Dim Affected As Integer = CLS_SqlCommandHelper.ExecuteNonQuery(
                    "UPDATE [DBLICENSE] SET [PROJECTKEY] = @ProjectKey, [LICENSEID] = @LicenseId, [CLIENTID] = @ClientId, " &
                    "[LICENSESERIAL] = @LicenseSerial, [LICENSEKEY] = @LicenseKey, [MAXIMUMPROJECTS] = @MaximumProjects, " &
                    "[MAXIMUMUSERS] = @MaximumUsers, [EXPIRATIONDATE] = @ExpirationDate, [FHA_CAMBIO] = GETDATE() " &
                    "WHERE [PROJECTID] = @ProjectId", ConnectionString, LicenseParameters(Project, License))

                If Affected <= 0 Then
                    CLS_SqlCommandHelper.ExecuteNonQuery(
                        "INSERT INTO [DBLICENSE] ([PROJECTID], [PROJECTKEY], [LICENSEID], [CLIENTID], [LICENSESERIAL], [LICENSEKEY], " &
                        "[MAXIMUMPROJECTS], [MAXIMUMUSERS], [EXPIRATIONDATE], [FHA_CAMBIO]) VALUES (@ProjectId, @ProjectKey, @LicenseId, " &
                        "@ClientId, @LicenseSerial, @LicenseKey, @MaximumProjects, @MaximumUsers, @ExpirationDate, GETDATE())",
                        ConnectionString, LicenseParameters(Project, License))
                End If

                Return True
            Catch ex As Exception
                Throw New Exception($"SaveLicenseToLocalServer: {ex.Message}")
            End Try
        End Function

        Private Shared Function LicenseParameters(ByVal Project As CLS_ProjectInfo, ByVal License As CLS_LicenseInfo) As SqlParameter()
            ' An unset expiry (Date.MinValue) is stored as NULL: datetime cannot hold year 1.
            Dim Expiration As Object = If(License.ExpirationDate = Date.MinValue, Nothing, CObj(License.ExpirationDate))

            Return {CLS_SqlCommandHelper.Param("@ProjectId", Project.Id),
                    CLS_SqlCommandHelper.Param("@ProjectKey", Project.ProjectKey),
                    CLS_SqlCommandHelper.Param("@LicenseId", License.Id),
                    CLS_SqlCommandHelper.Param("@ClientId", License.ClientId),
                    CLS_SqlCommandHelper.Param("@LicenseSerial", License.SerialKey),
                    CLS_SqlCommandHelper.Param("@LicenseKey", License.LicenseKey),
                    CLS_SqlCommandHelper.Param("@MaximumProjects", License.MaximumProjects),
                    CLS_SqlCommandHelper.Param("@MaximumUsers", License.MaximumUsers),
                    CLS_SqlCommandHelper.Param("@ExpirationDate", Expiration)}
        End Function

#End Region

#Region "Proyectos"

        ''' <summary>
        ''' Projects of a licence serial registered in the central database (dbPROJECTS), with
        ''' their credentials decrypted. Empty, never Nothing, when there are none.
        ''' </summary>
        Public Function GetProjects(ByVal SerialKey As String) As List(Of CLS_ProjectInfo)
            Try
                Dim Result As New List(Of CLS_ProjectInfo)

                Dim Projects As DataTable = CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT * FROM [dbPROJECTS] WHERE [LICENSESERIAL] = @LicenseSerial",
                    LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString,
                    CLS_SqlCommandHelper.Param("@LicenseSerial", SerialKey))

                For Each Row As DataRow In Projects.Rows
                    Result.Add(Me.GetEntityObjectDecrypt(Row))
                Next

                Return Result
            Catch ex As Exception
                Throw New Exception($"GetProjects: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Maps a dbPROJECTS row to CLS_ProjectInfo, credentials as stored (encrypted).
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_ProjectInfo
            Try
                Return MapProjectRow(Row, False)
            Catch ex As Exception
                Throw New Exception($"GetEntityObject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Maps a dbPROJECTS row to CLS_ProjectInfo, decrypting the credential columns (CLS_AES).
        ''' </summary>
        Public Function GetEntityObjectDecrypt(ByVal Row As DataRow) As CLS_ProjectInfo
            Try
                Return MapProjectRow(Row, True)
            Catch ex As Exception
                Throw New Exception($"GetEntityObjectDecrypt: {ex.Message}")
            End Try
        End Function

        Private Shared Function MapProjectRow(ByVal Row As DataRow, ByVal Decrypt As Boolean) As CLS_ProjectInfo
            If Row Is Nothing Then Throw New Exception("No se especificó el registro del proyecto.")

            ' The CONFIG* columns hold the Estuder database.
            Dim Credential = Function(Column As String) As String
                                 Dim Value As String = CLS_SqlCommandHelper.RowText(Row, Column)
                                 If Decrypt AndAlso Value <> "" Then Return CLS_AES.Decrypt(Value)
                                 Return Value
                             End Function

            Dim Result As New CLS_ProjectInfo
            With Result
                .Id = CLS_SqlCommandHelper.RowInteger(Row, "PROJECTID")
                .ProjectKey = CLS_SqlCommandHelper.RowText(Row, "PROJECTKEY")
                .ProjectName = CLS_SqlCommandHelper.RowText(Row, "PROJECTNAME")
                .ConfigurationName = .ProjectName
                .CreationDate = CLS_SqlCommandHelper.RowDate(Row, "FHA_ALTA")
                .Consecutivo = CLS_SqlCommandHelper.RowInteger(Row, "CONSECUTIVO")
                .Exe_Version = CLS_SqlCommandHelper.RowText(Row, "EXE_VERSION")
                .LicenseObjectId = CLS_SqlCommandHelper.RowText(Row, "LICENSEOBJECTID")
                .LicenseSerial = CLS_SqlCommandHelper.RowText(Row, "LICENSESERIAL")

                .EbookServer = Credential("EBOOKSERVER")
                .EbookUser = Credential("EBOOKUSER")
                .EbookPassword = Credential("EBOOKPASSWORD")
                .EbookDatabase = Credential("EBOOKDATABASE")

                .PasswordServer = Credential("PASSWORDSERVER")
                .PasswordUser = Credential("PASSWORDUSER")
                .PasswordPassword = Credential("PASSWORDPASSWORD")
                .PasswordDatabase = Credential("PASSWORDDATABASE")

                .EstuderServer = Credential("CONFIGSERVER")
                .EstuderUser = Credential("CONFIGUSER")
                .EstuderPassword = Credential("CONFIGPASSWORD")
                .EstuderDatabase = Credential("CONFIGDATABASE")

                .MinetraServer = Credential("MINETRASERVER")
                .MinetraUser = Credential("MINETRAUSER")
                .MinetraPassword = Credential("MINETRAPASSWORD")
                .MinetraDatabase = Credential("MINETRADATABASE")
            End With

            Return Result
        End Function

        ''' <summary>
        ''' Writes the project list to the local project file (Projects.xml in the working
        ''' directory, plain XML of one table), replacing it. Credentials are stored encrypted
        ''' (CLS_AES).
        ''' </summary>
        Public Sub SerializeProjects(ByVal Projects As List(Of CLS_ProjectInfo))
            Try
                If Projects Is Nothing Then Throw New Exception("No hay proyectos para guardar.")

                Dim Table As DataTable = NewProjectsTable()
                Dim Properties = GetType(CLS_ProjectInfo).GetProperties()

                For Each Project As CLS_ProjectInfo In Projects
                    Dim Row As DataRow = Table.NewRow()
                    For Each Prop In Properties
                        Dim Value As Object = Prop.GetValue(Project, Nothing)
                        If Value IsNot Nothing AndAlso IsCredential(Prop.Name) Then Value = CLS_AES.Encrypt(CStr(Value))
                        Row(Prop.Name) = If(Value Is Nothing, DBNull.Value, Value)
                    Next
                    Table.Rows.Add(Row)
                Next

                Table.WriteXml(Path.Combine(Directory.GetCurrentDirectory(), PROJECTS_FILE_NAME), XmlWriteMode.WriteSchema)
            Catch ex As Exception
                Throw New Exception($"SerializeProjects: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the local project file back. Empty list when the file does not exist.
        ''' </summary>
        Public Function DeserializeProjects() As List(Of CLS_ProjectInfo)
            Try
                Dim Result As New List(Of CLS_ProjectInfo)
                Dim FileName As String = Path.Combine(Directory.GetCurrentDirectory(), PROJECTS_FILE_NAME)

                If Not File.Exists(FileName) Then Return Result

                Dim Table As DataTable = NewProjectsTable()
                Table.ReadXml(FileName)

                Dim Properties = GetType(CLS_ProjectInfo).GetProperties()

                For Each Row As DataRow In Table.Rows
                    Dim Project As New CLS_ProjectInfo
                    For Each Prop In Properties
                        If Not Table.Columns.Contains(Prop.Name) OrElse IsDBNull(Row(Prop.Name)) Then Continue For
                        Dim Value As Object = Row(Prop.Name)
                        If IsCredential(Prop.Name) Then Value = CLS_AES.Decrypt(CStr(Value))
                        Prop.SetValue(Project, Value, Nothing)
                    Next
                    Result.Add(Project)
                Next

                Return Result
            Catch ex As Exception
                Throw New Exception($"DeserializeProjects: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Table "Project" with one column per property of CLS_ProjectInfo.
        ''' </summary>
        Private Shared Function NewProjectsTable() As DataTable
            Dim Table As New DataTable("Project")
            For Each Prop In GetType(CLS_ProjectInfo).GetProperties()
                Table.Columns.Add(Prop.Name, If(IsCredential(Prop.Name), GetType(String), Prop.PropertyType))
            Next
            Return Table
        End Function

        Private Shared Function IsCredential(ByVal PropertyName As String) As Boolean
            Return Array.IndexOf(CredentialProperties, PropertyName) >= 0
        End Function

#End Region

    End Class
End Namespace
