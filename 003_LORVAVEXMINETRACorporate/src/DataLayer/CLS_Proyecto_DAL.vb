' Keeps a registry of projects in the dbPROJECTS table, reached through
' EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString, and offers SQL Server helpers that create,
' check and drop the databases a project points to. Reads run a SELECT through
' SQLHelper.ExecuteDatatable and turn each row into a CLS_ProjectInfo with GetEntityObjectDecrypt,
' which decrypts the sixteen server, database, user and password columns with CLS_AES.Decrypt.
' Insert, InsertProject and Update encrypt those same sixteen values with CLS_AES.Encrypt before
' writing, so the columns only round-trip through these paired calls. All SQL is built as text:
' caller strings go through SqlText, and the database name in CREATE DATABASE goes through
' SqlName. Database creation first runs CREATE DATABASE on master, then polls the new database
' until it accepts a connection, and only then runs an optional initial script.
Imports System.Globalization
Imports System.Text
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Namespace DataLayer
''' <summary>
''' Declares no fields, so an instance carries no state between calls; every member works only from
''' its arguments, the shared connection string in EVRERA.GLOBAL.CONFIG_CORP and the helper classes.
''' </summary>
Public Class CLS_Proyecto_DAL
    ''' <summary>
    ''' Crea la base de datos del administrador
    ''' </summary>
    Public Function CreateProjectDatabase(ByVal Server As String, ByVal Database As String, ByVal UserName As String, ByVal Password As String, ByVal InitialScript As String) As Boolean
        ' A completed call always returns True. Any failure, including the tenth failed open of
        ' the new database, comes back as an exception whose message starts with
        ' 'CreateProjectDatabase:', so callers never see False from this method.
        Dim result As Boolean = False
        Dim cn_check As New SqlClient.SqlConnection
        Dim cn_create As New SqlClient.SqlConnection
        Dim cn_createCheck As New SqlClient.SqlConnection
        ' An empty UserName selects Windows integrated security, and so does Nothing, because VB
        ' compares Nothing equal to "". A non-empty UserName builds SQL-login strings through
        ' LoginConnectionString. Both branches make one connection to master, where CREATE
        ' DATABASE runs, and one to the new database, where the script runs.
        If UserName <> "" Then
            cn_check.ConnectionString = LoginConnectionString(Server, UserName, Password, "master")
            cn_create.ConnectionString = LoginConnectionString(Server, UserName, Password, Database)
        Else
            cn_check.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog=master; Server={0}", Server)
            cn_create.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}", Database, Server)
        End If
        Try
            Dim cmd_check As New SqlClient.SqlCommand
            cmd_check.Connection = cn_check
            cmd_check.Connection.Open()
            ' SqlName brackets the name and doubles any ']', so my]db becomes [my]]db]. The fixed
            ' collation makes the new database case-insensitive and accent-sensitive. If a
            ' database with that name already exists, the server rejects the statement and the
            ' outer Catch wraps the error.
            cmd_check.CommandText = String.Format("CREATE DATABASE {0} COLLATE SQL_Latin1_General_CP1_CI_AS", SqlName(Database))
            cmd_check.ExecuteNonQuery()
            cmd_check.Connection.Close()
            If UserName <> "" Then
                ' Gets the same target string as cn_create but is a separate connection object,
                ' used only to poll whether the new database is reachable yet.
                cn_createCheck.ConnectionString = LoginConnectionString(Server, UserName, Password, Database)
            Else
                cn_createCheck.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}", Database, Server)
            End If
            ' Keeps trying to open a connection to the new database and leaves the loop only after
            ' an open succeeds, so the initial script below never runs before the database accepts
            ' connections. A failed open is retried a second later, ten times in all; the last
            ' failure is thrown.
            Dim Attempts As Integer = 0
            While True
                Try
                    cn_createCheck.Open()
                    cn_createCheck.Close()
                    Exit While
                Catch ex As Exception
                    cn_createCheck.Close()
                    Attempts += 1
                    ' Throw with no argument rethrows the open error itself, which the outer Catch
                    ' then wraps. In the worst case the loop waits through nine one-second sleeps,
                    ' about nine seconds, before it gives up on the tenth failure.
                    If Attempts = 10 Then Throw
                    Threading.Thread.Sleep(1000)
                Finally
                    If cn_createCheck.State = ConnectionState.Open Then
                        cn_createCheck.Close()
                    End If
                End Try
            End While
            cn_createCheck.Close()

            ' An empty or Nothing script skips this step, and the method still returns True. The
            ' script is sent as a single batch through ExecuteNonQuery, so client-tool batch
            ' separators such as GO would make it fail.
            If Not String.IsNullOrEmpty(InitialScript) Then
                ' Reuses the same command object and switches it to the connection on the new
                ' database, so the script runs inside that database rather than in master.
                cmd_check.Connection = cn_create
                cmd_check.Connection.Open()
                cmd_check.CommandText = InitialScript
                cmd_check.ExecuteNonQuery()
                cmd_check.Connection.Close()
            End If

            result = True
        Catch ex As Exception
            ' Only the message text of the original error is kept in the new exception.
            Throw New Exception(String.Format("CreateProjectDatabase: {0}", ex.Message))
        Finally
            ' Closes a connection that a step opened but could not close because it threw.
            ' cn_createCheck needs no handling here, since the polling loop closes it on every
            ' path.
            If cn_check.State = ConnectionState.Open Then
                cn_check.Close()
            End If
            If cn_create.State = ConnectionState.Open Then
                cn_create.Close()
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Crea la base de datos del administrador
    ''' </summary>
    Public Function CreateProjectDatabaseWithWindowsAuth(ByVal Server As String, ByVal Database As String, ByVal InitialScript As String) As Boolean
        ' Runs the same steps as the integrated-security branch of CreateProjectDatabase. The
        ' difference is error handling: any failure is shown in a warning MessageBox and turned
        ' into False, so callers must check the return value instead of catching an exception.
        Dim cn_check As New SqlClient.SqlConnection
        Dim cn_create As New SqlClient.SqlConnection
        Dim cn_createCheck As New SqlClient.SqlConnection
        cn_check.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog=master; Server={0}", Server)
        cn_create.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}", Database, Server)
        Try
            Dim cmd_check As New SqlClient.SqlCommand
            cmd_check.Connection = cn_check
            cmd_check.Connection.Open()
            ' Creates the database from master with the same bracketed name and fixed collation as
            ' CreateProjectDatabase; an existing name makes this statement fail and ends in False.
            cmd_check.CommandText = String.Format("CREATE DATABASE {0} COLLATE SQL_Latin1_General_CP1_CI_AS", SqlName(Database))
            cmd_check.ExecuteNonQuery()
            cmd_check.Connection.Close()

            ' Windows authentication only. The check connection targets the new database, so the
            ' loop below retries, up to ten times, until that database accepts the current Windows
            ' identity.
            cn_createCheck.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}", Database, Server)
            Dim Attempts As Integer = 0
            While True
                Try
                    cn_createCheck.Open()
                    cn_createCheck.Close()
                    Exit While
                Catch ex As Exception
                    cn_createCheck.Close()
                    Attempts += 1
                    If Attempts = 10 Then Throw
                    Threading.Thread.Sleep(1000)
                Finally
                    If cn_createCheck.State = ConnectionState.Open Then
                        cn_createCheck.Close()
                    End If
                End Try
            End While
            cn_createCheck.Close()

            ' The script runs as one batch on the new database only when it is non-empty; without
            ' it the method returns True as soon as the database accepts a connection.
            If Not String.IsNullOrEmpty(InitialScript) Then
                cmd_check.Connection = cn_create
                cmd_check.Connection.Open()
                cmd_check.CommandText = InitialScript
                cmd_check.ExecuteNonQuery()
                cmd_check.Connection.Close()
            End If

            Return True
        Catch ex As Exception
            ' Blocks until the user closes the dialog, then reports False. The message is the raw
            ' error text, with no method-name prefix.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Finally
            If cn_check.State = ConnectionState.Open Then
                cn_check.Close()
            End If
            If cn_create.State = ConnectionState.Open Then
                cn_create.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Construye el string de conexion y ejecuta el script de verificación
    ''' </summary>
    ''' <param name="Server"></param>
    ''' <param name="Database"></param>
    Public Function MinetraVerificationScript(ByVal Server As String, ByVal Database As String, ByVal UserName As String, ByVal Password As String) As Boolean
        ' Builds the connection string with sqlHelper.BuildSQLConnectionString and hands it to the
        ' one-argument overload. That overload already wraps its errors, so a failure here carries
        ' both prefixes, for example 'CLS_ProjectConfiguration.PassVerificationScript:
        ' CLS_ProjectConfiguration.MinetraVerificationScript: ' followed by the server's message.
        Try
            MinetraVerificationScript(sqlHelper.BuildSQLConnectionString(Server, UserName, Password, Database))
            Return True
        Catch ex As Exception
            Dim Fullmessage As String = String.Format("CLS_ProjectConfiguration.PassVerificationScript: {0}", ex.Message)
            ' The wrapped message is also written to the console before being thrown, so it is
            ' logged even if a caller swallows the exception.
            Console.WriteLine(Fullmessage)
            Throw New Exception(Fullmessage)
        End Try
    End Function

    ''' <summary>
    ''' Esta función genera un error
    ''' si es que hay problemas con la base de datos.
    ''' </summary>
    ''' <param name="ConnectionString"></param>
    Public Function MinetraVerificationScript(ByVal ConnectionString As String) As Boolean
        Try
            ' The verification script comes from the embedded resource SCRIPTGENERAL_dbMINETRA and
            ' runs against the given connection. Any error from it is raised to the caller instead
            ' of returning False.
            SQLDisconectedSchema.ExecuteNonQuery(My.Resources.SCRIPTGENERAL_dbMINETRA, ConnectionString)
            Return True
        Catch ex As Exception
            Dim Fullmessage As String = String.Format("CLS_ProjectConfiguration.MinetraVerificationScript: {0}", ex.Message)
            Console.WriteLine(Fullmessage)
            Throw New Exception(Fullmessage)
        End Try
    End Function

    Public Function UpdateVersion(ProjectId As Integer, Version As String) As Integer
        ' Returns the number of rows the UPDATE changed, read back with SELECT @@ROWCOUNT in the
        ' same batch. A result of 0 means no dbPROJECTS row has that PROJECTID; a result above 1
        ' means several rows share it.
        Try
            Dim strSQL As New StringBuilder
            strSQL.Append("UPDATE dbPROJECTS SET ")
            ' SqlText doubles single quotes, so a version of 1.0'b is sent as '1.0''b'. A Nothing
            ' version is written as an empty string, not NULL.
            strSQL.AppendFormat("EXE_VERSION = '{0}' ", SqlText(Version))
            strSQL.AppendFormat("WHERE PROJECTID = {0}; SELECT @@ROWCOUNT;", ProjectId)
            Dim nuResult As Integer = SQLHelper.ExecuteScalar(strSQL.ToString, EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Return nuResult
        Catch ex As Exception
            Throw New Exception("UpdateVersion: " & ex.Message)
        End Try
    End Function

    Public Function DropDbMinetraDatabase(Server As String,
                                         User As String,
                                         Password As String,
                                         Database As String) As Boolean
        ' Returns True whenever sqlHelper.DropDatabase comes back without throwing. There is no
        ' Try here, so any exception from the helper reaches the caller as it was raised.
        sqlHelper.DropDatabase(Server, User, Password, Database)
        Return True
    End Function

    Public Function GetProjects(SerialKey As String) As List(Of CLS_ProjectInfo)
        Try
            Dim Projects As New List(Of CLS_ProjectInfo)

            Dim strSQL As New StringBuilder
            ' Only SerialKey comes from the caller, and it passes through SqlText; the column name
            ' is a fixed literal formatted into the text.
            strSQL.AppendFormat("SELECT * FROM dbPROJECTS WHERE {0} = '{1}'", "LICENSESERIAL", SqlText(SerialKey))
            Dim dtResult As DataTable = SQLHelper.ExecuteDatatable(strSQL.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            ' A Nothing table or a table with no rows gives an empty list, never Nothing. Every
            ' row is decrypted by GetEntityObjectDecrypt, so a single row that fails to map makes
            ' the whole call throw.
            If Not dtResult Is Nothing AndAlso dtResult.Rows.Count > 0 Then
                For Each row As DataRow In dtResult.Rows
                    Projects.Add(GetEntityObjectDecrypt(row))
                Next
            End If

            Return Projects

        Catch ex As Exception
            Throw New Exception(String.Format("GetProjects: {0}", ex.Message))
        End Try
    End Function


    Public Function GetProjectsTable(SerialKey As String) As DataTable
        Try

            Dim strSQL As New StringBuilder
            strSQL.AppendFormat("SELECT * FROM dbPROJECTS WHERE {0} = '{1}'", "LICENSESERIAL", SqlText(SerialKey))
            Dim dtResult As DataTable = SQLHelper.ExecuteDatatable(strSQL.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            ' Unlike GetProjects, the rows come back as stored, still encrypted. When a CVE_ENC
            ' column is present it becomes the primary key, so callers can use Rows.Find on it.
            ' Setting that key throws if CVE_ENC holds duplicate or null values.
            If Not dtResult Is Nothing Then
                If dtResult.Columns.Contains("CVE_ENC") Then dtResult.PrimaryKey = {dtResult.Columns("CVE_ENC")}
                Return dtResult
            End If

            ' Nothing is returned only when the helper itself returns no table; an empty result
            ' still comes back as a table with zero rows.
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjects: {0}", ex.Message))
        End Try
    End Function
    Public Function GetProjects() As List(Of CLS_ProjectInfo)
        Try
            Dim Projects As New List(Of CLS_ProjectInfo)

            Dim strSQL As New StringBuilder
            ' Uses the same row mapping as the overload that takes a serial key, but with no
            ' filter, so the list holds the projects of every license.
            strSQL.AppendFormat("SELECT * FROM dbPROJECTS")
            Dim dtResult As DataTable = SQLHelper.ExecuteDatatable(strSQL.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            If Not dtResult Is Nothing AndAlso dtResult.Rows.Count > 0 Then
                For Each row As DataRow In dtResult.Rows
                    Projects.Add(GetEntityObjectDecrypt(row))
                Next
            End If

            Return Projects

        Catch ex As Exception
            Throw New Exception(String.Format("GetProjects: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function GetEntityObjectDecrypt(row As DataRow) As CLS_ProjectInfo
        ' Shared, so callers such as GetProjectByClave can map a row without an instance. The
        ' sixteen credential columns are decrypted one by one, and any error while reading or
        ' converting a column surfaces with the prefix 'GetEntityObject:'.
        Dim CLS_ProjectInfo As New CLS_ProjectInfo
        Try
            CLS_ProjectInfo.Id = row("PROJECTID")
            ' ConfigurationName and ProjectName are both filled from PROJECTNAME, so the two
            ' properties start out equal.
            CLS_ProjectInfo.ConfigurationName = row("PROJECTNAME")
            CLS_ProjectInfo.ProjectName = row("PROJECTNAME")
            CLS_ProjectInfo.ProjectKey = row("PROJECTKEY")
            CLS_ProjectInfo.CreationDate = row("FHA_ALTA")
            CLS_ProjectInfo.EbookDatabase = EVRERA.Components.CLS_AES.Decrypt(row("EBOOKDATABASE"))
            CLS_ProjectInfo.EbookPassword = EVRERA.Components.CLS_AES.Decrypt(row("EBOOKPASSWORD"))
            CLS_ProjectInfo.EbookServer = EVRERA.Components.CLS_AES.Decrypt(row("EBOOKSERVER"))
            CLS_ProjectInfo.EbookUser = EVRERA.Components.CLS_AES.Decrypt(row("EBOOKUSER"))

            CLS_ProjectInfo.PasswordDatabase = EVRERA.Components.CLS_AES.Decrypt(row("PASSWORDDATABASE"))
            CLS_ProjectInfo.PasswordPassword = EVRERA.Components.CLS_AES.Decrypt(row("PASSWORDPASSWORD"))
            CLS_ProjectInfo.PasswordServer = EVRERA.Components.CLS_AES.Decrypt(row("PASSWORDSERVER"))
            CLS_ProjectInfo.PasswordUser = EVRERA.Components.CLS_AES.Decrypt(row("PASSWORDUSER"))

            ' The CONFIG* columns feed the Estuder* properties; Insert, InsertProject and Update
            ' write the Estuder* values back into the same CONFIG* columns.
            CLS_ProjectInfo.EstuderDatabase = EVRERA.Components.CLS_AES.Decrypt(row("CONFIGDATABASE"))
            CLS_ProjectInfo.EstuderPassword = EVRERA.Components.CLS_AES.Decrypt(row("CONFIGPASSWORD"))
            CLS_ProjectInfo.EstuderServer = EVRERA.Components.CLS_AES.Decrypt(row("CONFIGSERVER"))
            CLS_ProjectInfo.EstuderUser = EVRERA.Components.CLS_AES.Decrypt(row("CONFIGUSER"))

            CLS_ProjectInfo.MinetraDatabase = EVRERA.Components.CLS_AES.Decrypt(row("MINETRADATABASE"))
            CLS_ProjectInfo.MinetraPassword = EVRERA.Components.CLS_AES.Decrypt(row("MINETRAPASSWORD"))
            CLS_ProjectInfo.MinetraServer = EVRERA.Components.CLS_AES.Decrypt(row("MINETRASERVER"))
            CLS_ProjectInfo.MinetraUser = EVRERA.Components.CLS_AES.Decrypt(row("MINETRAUSER"))

            CLS_ProjectInfo.LicenseSerial = row("LICENSESERIAL")
            ' LICENSEOBJECTID is the only column checked for DBNull; a null there becomes an empty
            ' string.
            CLS_ProjectInfo.LicenseObjectId = If(row("LICENSEOBJECTID") Is DBNull.Value, "", row("LICENSEOBJECTID"))
            CLS_ProjectInfo.Exe_Version = row("EXE_VERSION")
            CLS_ProjectInfo.Consecutivo = row("CONSECUTIVO")
            Return CLS_ProjectInfo
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
        End Try
    End Function


    Public Function GetEntityObject(row As DataRow) As CLS_ProjectInfo
        ' Maps the same columns as GetEntityObjectDecrypt but copies the credential values as
        ' stored, without decrypting them. It leaves ProjectName unset and has no DBNull check on
        ' LICENSEOBJECTID.
        Dim CLS_ProjectInfo As New CLS_ProjectInfo
        Try
            CLS_ProjectInfo.Id = row("PROJECTID")
            CLS_ProjectInfo.ConfigurationName = row("PROJECTNAME")
            CLS_ProjectInfo.ProjectKey = row("PROJECTKEY")
            CLS_ProjectInfo.CreationDate = row("FHA_ALTA")
            CLS_ProjectInfo.EbookDatabase = row("EBOOKDATABASE")
            CLS_ProjectInfo.EbookPassword = row("EBOOKPASSWORD")
            CLS_ProjectInfo.EbookServer = row("EBOOKSERVER")
            CLS_ProjectInfo.EbookUser = row("EBOOKUSER")

            CLS_ProjectInfo.PasswordDatabase = row("PASSWORDDATABASE")
            CLS_ProjectInfo.PasswordPassword = row("PASSWORDPASSWORD")
            CLS_ProjectInfo.PasswordServer = row("PASSWORDSERVER")
            CLS_ProjectInfo.PasswordUser = row("PASSWORDUSER")

            CLS_ProjectInfo.EstuderDatabase = row("CONFIGDATABASE")
            CLS_ProjectInfo.EstuderPassword = row("CONFIGPASSWORD")
            CLS_ProjectInfo.EstuderServer = row("CONFIGSERVER")
            CLS_ProjectInfo.EstuderUser = row("CONFIGUSER")

            CLS_ProjectInfo.MinetraDatabase = row("MINETRADATABASE")
            CLS_ProjectInfo.MinetraPassword = row("MINETRAPASSWORD")
            CLS_ProjectInfo.MinetraServer = row("MINETRASERVER")
            CLS_ProjectInfo.MinetraUser = row("MINETRAUSER")

            CLS_ProjectInfo.LicenseSerial = row("LICENSESERIAL")
            CLS_ProjectInfo.LicenseObjectId = row("LICENSEOBJECTID")
            CLS_ProjectInfo.Exe_Version = row("EXE_VERSION")
            CLS_ProjectInfo.Consecutivo = row("CONSECUTIVO")
            Return CLS_ProjectInfo
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    Public Function InsertProject(ProjectInfo As CLS_ProjectInfo, License As String) As Integer
        Dim sql As StringBuilder = New StringBuilder()
        Try
            sql.Clear()
            ' The new CONSECUTIVO is the largest CVE_ENC in the whole table plus one. On an empty
            ' table MAX gives NULL, which is read as DBNull and treated as 0, so the first row
            ' gets 1. A highest CVE_ENC of 41 gives CONSECUTIVO 42.
            sql.AppendFormat("SELECT MAX(CVE_ENC) FROM dbPROJECTS")
            Dim response As Object = SQLHelper.ExecuteScalar(sql.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Dim nu_Consecutivo As Integer = If(IsDBNull(response), 0, response)

            sql.Clear()
            sql.Append("INSERT INTO dbPROJECTS ")
            sql.Append("(")
            sql.Append("FHA_ALTA,")
            sql.Append("PROJECTID, PROJECTKEY, PROJECTNAME, ")
            sql.Append("EBOOKDATABASE, EBOOKPASSWORD, EBOOKSERVER,EBOOKUSER,")
            sql.Append("CONFIGDATABASE,CONFIGPASSWORD,CONFIGSERVER,CONFIGUSER,")
            sql.Append("PASSWORDDATABASE,PASSWORDPASSWORD,PASSWORDSERVER,PASSWORDUSER,")
            sql.Append("MINETRADATABASE,MINETRAPASSWORD,MINETRASERVER,MINETRAUSER,")
            sql.Append("LICENSEOBJECTID,LICENSESERIAL,CONSECUTIVO, EXE_VERSION")
            sql.Append(") VALUES ")
            sql.AppendLine()
            With ProjectInfo
                sql.Append("(")
                ' The date is sent as ISO 8601 text (yyyy-MM-ddTHH:mm:ss) with no check on its
                ' range.
                sql.AppendFormat("'{0}',", .CreationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture))
                ' Id is an Integer and is written as a bare number; text fields such as ProjectKey
                ' and ConfigurationName go through SqlText inside quotes.
                sql.AppendFormat("{0},", .Id.ToString())
                sql.AppendFormat("'{0}',", SqlText(.ProjectKey))
                sql.AppendFormat("'{0}',", SqlText(.ConfigurationName))

                ' Each credential value is encrypted with CLS_AES.Encrypt before it is placed
                ' inside quotes; GetEntityObjectDecrypt reverses this when the row is read back.
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookUser))

                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderUser))

                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordUser))

                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraUser))

                sql.AppendFormat("'{0}',", SqlText(.LicenseObjectId))
                sql.AppendFormat("'{0}',", SqlText(.LicenseSerial))
                sql.AppendFormat("{0},", nu_Consecutivo + 1)
                sql.AppendFormat("'{0}'", SqlText(.Exe_Version))
                ' @@IDENTITY gives the last identity value made in the session; ExecuteScalar
                ' reads it and it is converted to the Integer result.
                sql.Append(");SELECT @@IDENTITY As 'Identity';")
            End With
            Dim id As Integer = SQLHelper.ExecuteScalar(sql.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Return id
        Catch ex As Exception
            ' On error the caller gets the exception, as from Insert, and no id.
            Throw New Exception(String.Format("InsertProject: {0}", ex.Message))
        End Try
    End Function

    Public Function Insert(License As String, ProjectInfo As CLS_ProjectInfo) As Integer
        Dim sql As StringBuilder = New StringBuilder()
        Try
            Dim minDate As New DateTime(1900, 1, 1)
            sql.Clear()
            ' Unlike InsertProject, the maximum CVE_ENC is taken only among rows whose
            ' LICENSESERIAL equals the License argument. A license whose rows have CVE_ENC 3 and
            ' 10 gets CONSECUTIVO 11, and a license with no rows gets 1. The inserted
            ' LICENSESERIAL itself comes from ProjectInfo.LicenseSerial, not from License.
            sql.AppendFormat("SELECT MAX(CVE_ENC) FROM dbPROJECTS WHERE LICENSESERIAL = '{0}'", SqlText(License))
            Dim response As Object = SQLHelper.ExecuteScalar(sql.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Dim nu_Consecutivo As Integer = If(IsDBNull(response), 0, response)

            sql.Clear()
            sql.Append("INSERT INTO dbPROJECTS ")
            sql.Append("(")
            sql.Append("FHA_ALTA,")
            sql.Append("PROJECTID, PROJECTKEY, PROJECTNAME, ")
            sql.Append("EBOOKDATABASE, EBOOKPASSWORD, EBOOKSERVER,EBOOKUSER,")
            sql.Append("CONFIGDATABASE,CONFIGPASSWORD,CONFIGSERVER,CONFIGUSER,")
            sql.Append("PASSWORDDATABASE,PASSWORDPASSWORD,PASSWORDSERVER,PASSWORDUSER,")
            sql.Append("MINETRADATABASE,MINETRAPASSWORD,MINETRASERVER,MINETRAUSER,")
            sql.Append("LICENSEOBJECTID,LICENSESERIAL,CONSECUTIVO, EXE_VERSION")
            sql.Append(") VALUES (")
            sql.AppendLine()
            With ProjectInfo
                ' A CreationDate before 1900-01-01, such as an unset DateTime, falls back to the
                ' server's GETDATE(). Any later date is sent as literal text in ISO 8601
                ' (yyyy-MM-ddTHH:mm:ss) format.
                If .CreationDate >= minDate Then
                    sql.AppendFormat("'{0}',", .CreationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture))
                Else
                    sql.Append("GETDATE(),")
                End If

                ' From here on, the values follow the column list above in order. Each string is
                ' either passed through SqlText or encrypted, and the numbers are written bare.
                sql.AppendFormat("{0},", .Id.ToString())
                sql.AppendFormat("'{0}',", SqlText(.ProjectKey))
                sql.AppendFormat("'{0}',", SqlText(.ConfigurationName))

                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookUser))

                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderUser))

                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordUser))

                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraDatabase))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraPassword))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraServer))
                sql.AppendFormat("'{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraUser))

                sql.AppendFormat("'{0}',", SqlText(.LicenseObjectId))
                sql.AppendFormat("'{0}',", SqlText(.LicenseSerial))
                sql.AppendFormat("{0},", nu_Consecutivo + 1)
                sql.AppendFormat("'{0}'); ", SqlText(.Exe_Version))
                ' SCOPE_IDENTITY() returns the identity value from this batch's INSERT. The UPDATE
                ' copies CVE_ENC into NUM_DOC on the row whose CVE_ENC equals that value, and the
                ' final SELECT returns the same value as the method's result.
                sql.Append("UPDATE dbPROJECTS SET NUM_DOC = CVE_ENC WHERE CVE_ENC = SCOPE_IDENTITY(); ")
                sql.Append("SELECT SCOPE_IDENTITY() as NUM_DOC;")
            End With

            Dim id As Integer = SQLHelper.ExecuteScalar(sql.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Return id
        Catch ex As Exception
            Throw New Exception(String.Format("Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <param name="License"></param>
    ''' <param name="ProjectInfo"></param>
    Public Function Update(License As String, ProjectInfo As CLS_ProjectInfo) As Integer
        ' Rewrites every listed column on the rows matched by ProjectInfo.ProjectKey and the
        ' License argument, and stamps FHA_CAMBIO with the server's time. FHA_ALTA, CVE_ENC and
        ' NUM_DOC are not in the SET list, so they keep their values. PROJECTKEY and LICENSESERIAL
        ' are also set from ProjectInfo.
        Try
            Dim sql As StringBuilder = New StringBuilder()
            sql.Append("UPDATE dbPROJECTS SET ")
            sql.AppendLine()
            With ProjectInfo
                sql.Append("FHA_CAMBIO = GETDATE(),")
                sql.AppendFormat("PROJECTID = {0},", .Id.ToString())
                sql.AppendFormat("PROJECTKEY = '{0}',", SqlText(.ProjectKey))
                sql.AppendFormat("PROJECTNAME = '{0}',", SqlText(.ConfigurationName))

                sql.AppendFormat("EBOOKDATABASE = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookDatabase))
                sql.AppendFormat("EBOOKPASSWORD = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookPassword))
                sql.AppendFormat("EBOOKSERVER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookServer))
                sql.AppendFormat("EBOOKUSER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EbookUser))

                sql.AppendFormat("CONFIGDATABASE = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderDatabase))
                sql.AppendFormat("CONFIGPASSWORD = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderPassword))
                sql.AppendFormat("CONFIGSERVER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderServer))
                sql.AppendFormat("CONFIGUSER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.EstuderUser))

                sql.AppendFormat("PASSWORDDATABASE = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordDatabase))
                sql.AppendFormat("PASSWORDPASSWORD = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordPassword))
                sql.AppendFormat("PASSWORDSERVER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordServer))
                sql.AppendFormat("PASSWORDUSER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.PasswordUser))

                sql.AppendFormat("MINETRADATABASE = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraDatabase))
                sql.AppendFormat("MINETRAPASSWORD = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraPassword))
                sql.AppendFormat("MINETRASERVER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraServer))
                sql.AppendFormat("MINETRAUSER = '{0}',", EVRERA.Components.CLS_AES.Encrypt(.MinetraUser))

                sql.AppendFormat("LICENSEOBJECTID = '{0}',", SqlText(.LicenseObjectId))
                sql.AppendFormat("LICENSESERIAL = '{0}',", SqlText(.LicenseSerial))
                ' CONSECUTIVO is taken as given from ProjectInfo rather than recomputed, so an
                ' unchanged project keeps its number.
                sql.AppendFormat("CONSECUTIVO = {0},", .Consecutivo)
                sql.AppendFormat("EXE_VERSION = '{0}' ", SqlText(.Exe_Version))
                sql.AppendFormat("WHERE PROJECTKEY = '{0}' AND LICENSESERIAL = '{1}'; ", SqlText(.ProjectKey), SqlText(License))
                ' Runs after the UPDATE with the same ProjectKey and License filter and returns
                ' NUM_DOC of the first matching row as the method's result. For rows made by
                ' Insert, that value equals the row's CVE_ENC.
                sql.AppendFormat("SELECT TOP 1 NUM_DOC FROM dbPROJECTS WHERE PROJECTKEY = '{0}' AND LICENSESERIAL = '{1}';", SqlText(.ProjectKey), SqlText(License))

            End With
            Dim Id As Integer = SQLHelper.ExecuteScalar(sql.ToString(), EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Return Id
        Catch ex As Exception
            Throw New Exception(String.Format("Update: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Return [true] when the connectionstring is valid opening a connection
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Shared Function VerifyConnection(ByVal Servidor As String, ByVal Usuario As String, ByVal Password As String, ByVal Database As String) As Boolean
        ' Checks in three steps, each needing the one before. First the server must answer on
        ' master with these credentials, then the database must be listed in sys.databases, and
        ' finally the same credentials must open the database itself. An unreachable server or a
        ' missing database gives False; an error thrown by any step is wrapped with
        ' 'VerifyConnection:'.
        Try
            Dim SqlMasterConnectionString As String = SqlHelper.BuildSQLConnectionString(Servidor, Usuario, Password, "master")
            If SqlHelper.VerifyDatabaseConnection(SqlMasterConnectionString) Then
                If ExistDatabase(Database, SqlMasterConnectionString) Then
                    Return SqlHelper.VerifyDatabaseConnection(Servidor, Usuario, Password, Database)
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("VerifyConnection: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function ExistDatabase(ByVal Database As String, ConnectionString As String) As Boolean
        Try
            ' Looks the name up in sys.databases through whatever connection is passed in;
            ' VerifyConnection and CheckDataBase pass one to master. Any single quote in the name
            ' is doubled by SqlText.
            Dim dt_Result As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT NAME FROM SYS.DATABASES WHERE NAME = '{0}'", SqlText(Database)), ConnectionString)

            ' A Nothing table is treated the same as no matching row, so the result is False.
            If Not dt_Result Is Nothing AndAlso dt_Result.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("ExistDatabase: {0}", ex.Message))
        End Try

    End Function

    Public Shared Function GetProjectByClave(ByVal Clave As String) As CLS_ProjectInfo
        Try
            ' PROJECTKEY is matched across all licenses. When more than one row has the key, TOP 1
            ' with no ORDER BY leaves it to the server which row is returned.
            Dim dt_result As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT TOP 1 * FROM dbPROJECTS WHERE PROJECTKEY = '{0}'", SqlText(Clave)).ToString, EVRERA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            If Not dt_result Is Nothing AndAlso dt_result.Rows.Count > 0 Then
                Return GetEntityObjectDecrypt(dt_result.Rows(0))
            End If

            ' No matching row gives Nothing rather than an exception, so callers must test the
            ' result before using it.
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjectByClave: {0}", ex.Message))
        End Try
    End Function

    Public Shared Sub CheckDataBase(ByVal IsNew As Boolean, ByVal Server As String, ByVal User As String, ByVal Password As String, ByVal DataBase As String)
        ' Reports problems only by throwing, with fixed Spanish messages; returning normally means
        ' the check passed. The server must answer on master first. Then IsNew=True requires that
        ' the database name does not exist yet, and IsNew=False requires that it exists and opens
        ' with the same credentials.
        Dim bExist As Boolean = False
        Dim strConexionMaster As String = SqlHelper.BuildSQLConnectionString(Server, User, Password, "master")
        If SqlHelper.VerifyDatabaseConnection(strConexionMaster) Then
            If IsNew Then
                Try
                    ' A failed existence lookup is treated as "does not exist", so with IsNew=True
                    ' such a failure lets the caller go on rather than stopping it.
                    bExist = ExistDatabase(DataBase, strConexionMaster)
                Catch ex As Exception
                    bExist = False
                End Try
                If bExist Then
                    Throw New Exception(String.Format("La base de datos especificada [{0}] ya existe. Favor de especificar otro nombre de base de datos.", DataBase))
                End If
            Else
                Try
                    If ExistDatabase(DataBase, strConexionMaster) Then
                        If Not SqlHelper.VerifyDatabaseConnection(Server, User, Password, DataBase) Then
                            ' These exceptions have empty messages and only move control to the
                            ' Catch below. That Catch replaces them with one message naming the
                            ' database, whether the database is missing, refuses the login, or the
                            ' lookup itself failed.
                            Throw New Exception(String.Empty)
                        End If
                    Else
                        Throw New Exception(String.Empty)
                    End If
                Catch ex As Exception
                    Throw New Exception(String.Format("No fue posible conectarse a la base de datos [{0}]", DataBase))
                End Try
            End If
        Else
            Throw New Exception(String.Format("No fue posible conectarse al servidor [{0}]", Server))
        End If
    End Sub

    Private Shared Function SqlText(ByVal Value As String) As String
        ' Doubles each single quote so the value can sit inside a quoted T-SQL literal: O'Brien
        ' becomes O''Brien. Nothing becomes an empty string, so such values are stored as ''
        ' rather than NULL.
        If Value Is Nothing Then Return String.Empty
        Return Value.Replace("'", "''")
    End Function

    Private Shared Function SqlName(ByVal Value As String) As String
        ' Turns a name into a bracketed T-SQL identifier and doubles any closing bracket: sales]2
        ' becomes [sales]]2]. Nothing gives an empty string, which leaves CREATE DATABASE with no
        ' name, so the server rejects it.
        If Value Is Nothing Then Return String.Empty
        Return "[" & Value.Replace("]", "]]") & "]"
    End Function

    Private Shared Function LoginConnectionString(ByVal Server As String, ByVal UserName As String, ByVal Password As String, ByVal Database As String) As String
        ' SqlConnectionStringBuilder quotes values that contain ';' or '=' instead of letting them
        ' split the string. Integrated Security is left at its default, so the given SQL login is
        ' used.
        Dim csb As New SqlClient.SqlConnectionStringBuilder()
        ' A Nothing server, password or database becomes an empty string. UserName is set as
        ' given; its only caller, CreateProjectDatabase, reaches here only with a non-empty
        ' UserName.
        csb.DataSource = If(Server, "")
        csb.UserID = UserName
        csb.Password = If(Password, "")
        csb.InitialCatalog = If(Database, "")
        Return csb.ConnectionString
    End Function
End Class
End Namespace
