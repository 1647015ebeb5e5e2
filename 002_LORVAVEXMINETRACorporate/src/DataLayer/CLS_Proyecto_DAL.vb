' Keeps the project register in the central database's dbPROJECTS table and creates and checks the
' SQL Server databases that a project uses. The read methods run a SELECT through SqlHelper and
' turn each row into a CLS_ProjectInfo through GetEntityObjectDecrypt, which passes the sixteen
' connection columns through CLS_AES.Decrypt. Insert, InsertProject and Update go the other way:
' they pass those columns through CLS_AES.Encrypt, quote the other text with SqlValue, and read
' one scalar back from the same batch. Database creation connects to master, issues CREATE
' DATABASE, polls the new database until a login succeeds, and then runs an optional script.
' VerifyConnection and CheckDataBase check in a fixed order: first the server through master, then
' whether the name is in sys.databases, then a login to that database. The class has no fields, so
' every method builds its own SQL text and connection strings.
#Region " Imports "

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text
Imports System.Windows.Forms

Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL
Imports LORVAVEX.PROCNASA.Components
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.[GLOBAL]
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET

Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

#End Region

Namespace DataLayer
    ''' <summary>
    ''' Data access for the dbPROJECTS register in the central database, reached through
    ''' CONFIG_CORP.DbMinetraConnectionString. The sixteen connection columns are stored as CLS_AES
    ''' text. Other text values are quoted through SqlValue.
    ''' </summary>
    Public Class CLS_Proyecto_DAL

        ''' <summary>
        ''' Nothing is set up here, because the class keeps no state between calls.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Doubles each single quote so the value can sit inside a '...' literal. Callers add the
        ''' surrounding quotes themselves. For example, O'Brien becomes O''Brien, and Nothing
        ''' becomes an empty string, which is stored as ''.
        ''' </summary>
        Private Shared Function SqlValue(ByVal Value As String) As String
            Return If(Value, "").Replace("'", "''")
        End Function

        ''' <summary>
        ''' Turns a name into a bracketed identifier and doubles each closing bracket inside it. For
        ''' example, Proj]01 becomes [Proj]]01], and Nothing becomes [].
        ''' </summary>
        Private Shared Function SqlName(ByVal Value As String) As String
            Return "[" & If(Value, "").Replace("]", "]]") & "]"
        End Function

        ''' <summary>
        ''' Either returns True or throws: every failure is caught below and thrown again with a
        ''' "CreateProjectDatabase:" prefix. Only the message of the first exception is carried into
        ''' the new one.
        ''' </summary>
        Public Function CreateProjectDatabase(ByVal Server As String, ByVal Database As String, ByVal UserName As String,
                                              ByVal Password As String, ByVal InitialScript As String) As Boolean

            Dim Result As Boolean = False
            Dim SQLCnMaster As New SqlConnection
            Dim SQLCnDatabase As New SqlConnection
            Dim SqlCnDatabaseTest As New SqlConnection

            ' In VB, Nothing compares equal to "", so a Nothing UserName also selects the
            ' integrated security branch.
            If Not UserName = "" Then
                ' One builder produces both strings, and only InitialCatalog changes between them.
                ' The master connection and the database connection therefore share the same
                ' server and credentials.
                Dim Builder As New SqlConnectionStringBuilder With {.DataSource = If(Server, ""), .UserID = UserName,
                                                                    .Password = If(Password, ""), .InitialCatalog = "master"}
                SQLCnMaster.ConnectionString = Builder.ConnectionString
                Builder.InitialCatalog = If(Database, "")
                SQLCnDatabase.ConnectionString = Builder.ConnectionString
            Else
                ' With no user name, the strings are composed with String.Format, and the Windows
                ' identity of the process is used for both connections.
                SQLCnMaster.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog=master; Server={0}", Server)
                SQLCnDatabase.ConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}",
                                                               Database, Server)
            End If

            Try
                Dim SQLCommand As New SqlCommand


                ' Create database
                SQLCommand.Connection = SQLCnMaster
                ' CREATE DATABASE has to run from master, because the target database does not
                ' exist yet.
                SQLCommand.Connection.Open()

                ' For example, Database "Proj01" gives "CREATE DATABASE [Proj01] COLLATE
                ' SQL_Latin1_General_CP1_CI_AS". The collation is fixed here whatever the server
                ' default is.
                SQLCommand.CommandText =
                    String.Format("CREATE DATABASE {0} COLLATE SQL_Latin1_General_CP1_CI_AS", SqlName(Database))
                SQLCommand.ExecuteNonQuery()

                SQLCommand.Connection.Close()

                'Set test database
                If Not UserName = "" Then
                    ' In both branches the test string is the same as SQLCnDatabase's. A separate
                    ' connection object is used so that failed polling opens leave SQLCnDatabase
                    ' untouched.
                    SqlCnDatabaseTest.ConnectionString = SQLCnDatabase.ConnectionString
                Else
                    SqlCnDatabaseTest.ConnectionString =
                        String.Format(
                            "Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}",
                            Database, Server)
                End If

                'Wait for database connection is avalible
                Dim Attempts As Integer = 0
                Do
                    ' Each pass opens and at once closes a connection to the new database. Exit Do
                    ' is reached only after Open succeeds, so the method does not continue until
                    ' the database accepts logins. A failed open is retried a second later, ten
                    ' times in all; the last failure is thrown.
                    Try
                        SqlCnDatabaseTest.Open()
                        SqlCnDatabaseTest.Close()
                        Exit Do
                    Catch ex As Exception
                        SqlCnDatabaseTest.Close()
                        Attempts += 1
                        ' Throw with no operand rethrows the last open failure, and the outer
                        ' Catch wraps it. Ten failures mean nine one-second sleeps, so the wait is
                        ' about nine seconds plus the time spent in each failed open.
                        If Attempts = 10 Then Throw
                        Threading.Thread.Sleep(1000)
                    Finally
                        If SqlCnDatabaseTest.State = ConnectionState.Open Then SqlCnDatabaseTest.Close()
                    End Try
                Loop
                SqlCnDatabaseTest.Close()

                ' Create objects in the destination database
                If String.IsNullOrEmpty(InitialScript) = False Then
                    SQLCommand.Connection = SQLCnDatabase
                    SQLCommand.Connection.Open()

                    SQLCommand.CommandText = InitialScript
                    SQLCommand.ExecuteNonQuery()
                    SQLCommand.Connection.Close()
                End If

                Result = True

            Catch ex As Exception
                Throw New Exception(String.Format("CreateProjectDatabase: {0}", ex.Message))
            Finally
                ' If a step throws between Open and Close, the connection is left open, and these
                ' lines close it. The test connection is already closed inside the loop.
                If SQLCnMaster.State = ConnectionState.Open Then SQLCnMaster.Close()
                If SQLCnDatabase.State = ConnectionState.Open Then SQLCnDatabase.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Takes the same steps as CreateProjectDatabase but always uses integrated security. On
        ''' failure it shows the message in a MessageBox and returns False instead of throwing, so
        ''' the caller gets True or False.
        ''' </summary>
        Public Function CreateProjectDatabaseWithWindowsAuth(ByVal Server As String, ByVal Database As String, ByVal InitialScript As String) As Boolean

            Dim Result As Boolean = False
            Dim SQLCnMaster As New SqlClient.SqlConnection
            Dim SQLCnDatabase As New SqlClient.SqlConnection
            Dim SqlCnDatabaseTest As New SqlClient.SqlConnection

            SQLCnMaster.ConnectionString =
                String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog=master; Server={0}", Server)
            SQLCnDatabase.ConnectionString =
                String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}",
                              Database, Server)


            Try
                Dim SQLCommand As New SqlClient.SqlCommand

                ' Create database
                SQLCommand.Connection = SQLCnMaster
                SQLCommand.Connection.Open()

                SQLCommand.CommandText =
                    String.Format("CREATE DATABASE {0} COLLATE SQL_Latin1_General_CP1_CI_AS", SqlName(Database))
                SQLCommand.ExecuteNonQuery()

                SQLCommand.Connection.Close()

                'Set test database
                SqlCnDatabaseTest.ConnectionString =
                    String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}",
                                  Database, Server)

                'Wait for database connection is avalible
                Dim Attempts As Integer = 0
                Do
                    Try
                        SqlCnDatabaseTest.Open()
                        SqlCnDatabaseTest.Close()
                        Exit Do
                    Catch ex As Exception
                        SqlCnDatabaseTest.Close()
                        Attempts += 1
                        If Attempts = 10 Then Throw
                        Threading.Thread.Sleep(1000)
                    Finally
                        If SqlCnDatabaseTest.State = ConnectionState.Open Then SqlCnDatabaseTest.Close()
                    End Try
                Loop
                SqlCnDatabaseTest.Close()

                ' Create objects in the destination database
                If String.IsNullOrEmpty(InitialScript) = False Then
                    SQLCommand.Connection = SQLCnDatabase
                    SQLCommand.Connection.Open()

                    SQLCommand.CommandText = InitialScript
                    SQLCommand.ExecuteNonQuery()
                    SQLCommand.Connection.Close()
                End If

                Result = True

            Catch ex As Exception
                ' The MessageBox is modal, so the method returns False only after the user
                ' dismisses it.
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Result = False
            Finally
                If SQLCnMaster.State = ConnectionState.Open Then SQLCnMaster.Close()
                If SQLCnDatabase.State = ConnectionState.Open Then SQLCnDatabase.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Builds the connection string through SqlHelper and hands it to the other overload. That
        ''' overload throws rather than returning False, so this one returns True or throws. A
        ''' failure message carries both prefixes, for example
        ''' "CLS_ProjectConfiguration.PassVerificationScript:
        ''' CLS_ProjectConfiguration.MinetraVerificationScript: &lt;error&gt;".
        ''' </summary>
        Public Function MinetraVerificationScript(ByVal Server As String, ByVal Database As String, ByVal UserName As String, ByVal Password As String) As Boolean
            Try
                Dim ConnectionString As String = SqlHelper.BuildSQLConnectionString(Server, UserName, Password, Database)

                MinetraVerificationScript(ConnectionString)

                Return True

            Catch ex As Exception
                Dim ExceptionMessage As String = String.Format("CLS_ProjectConfiguration.PassVerificationScript: {0}", ex.Message)
                Console.WriteLine(ExceptionMessage)
                Throw New Exception(ExceptionMessage)
            End Try

        End Function

        ''' <summary>
        ''' Returns True after the script runs. Any failure is written to the console and thrown
        ''' again with the method prefix.
        ''' </summary>
        Public Function MinetraVerificationScript(ByVal ConnectionString As String) As Boolean
            Try
                ' Runs the embedded SCRIPTGENERAL_dbMINETRA resource against the given connection.
                SQLDisconectedSchema.ExecuteNonQuery(My.Resources.SCRIPTGENERAL_dbMINETRA, ConnectionString)

                Return True

            Catch ex As Exception
                Dim ExceptionMessage As String = String.Format("CLS_ProjectConfiguration.MinetraVerificationScript: {0}", ex.Message)
                Console.WriteLine(ExceptionMessage)
                Throw New Exception(ExceptionMessage)
            End Try

        End Function

        Public Function UpdateVersion(ProjectId As Integer, Version As String) As Integer
            Try
                Dim Sql As New StringBuilder

                Sql.Append("UPDATE dbPROJECTS SET ")
                Sql.AppendFormat("EXE_VERSION = '{0}' ", SqlValue(Version))
                Sql.AppendFormat("WHERE PROJECTID = {0}; SELECT @@ROWCOUNT;", ProjectId)

                Return CInt(SqlHelper.ExecuteScalar(Sql.ToString, CONFIG_CORP.DbMinetraConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("UpdateVersion: {0}", ex.Message))

            End Try
        End Function

        ''' <summary>
        ''' There is no Try block, so any exception from SqlHelper.DropDatabase reaches the caller
        ''' unchanged. When the call returns normally, the result is True.
        ''' </summary>
        Public Function DropDbMinetraDatabase(ByVal Server As String,
                                              ByVal User As String,
                                              ByVal Password As String,
                                              ByVal Database As String) As Boolean
            SqlHelper.DropDatabase(Server, User, Password, Database)
            Return True
        End Function

        ''' <summary>
        ''' Returns one decrypted CLS_ProjectInfo per row whose LICENSESERIAL equals SerialKey, or
        ''' an empty list when no row matches. If any single row fails to convert or decrypt, the
        ''' whole call fails with a message such as "GetProjects: GetEntityObject: &lt;error&gt;".
        ''' </summary>
        Public Function GetProjects(ByVal SerialKey As String) As List(Of CLS_ProjectInfo)
            Try
                Dim Result As New List(Of CLS_ProjectInfo)
                Dim Sql As New StringBuilder
                Dim dtProjects As DataTable

                Sql.AppendFormat("SELECT * FROM dbPROJECTS WHERE {0} = '{1}'",
                                 "LICENSESERIAL", SqlValue(SerialKey))

                dtProjects = SqlHelper.ExecuteDatatable(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString)

                ' If the helper returns Nothing or an empty table, the result is still a list with
                ' no items, never Nothing.
                If dtProjects IsNot Nothing AndAlso dtProjects.Rows.Count > 0 Then
                    For Each Row As DataRow In dtProjects.Rows
                        Result.Add(GetEntityObjectDecrypt(Row))
                    Next
                End If

                Return Result
            Catch ex As Exception
                Throw New Exception(String.Format("GetProjects: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the rows as stored, so the sixteen connection columns are still encrypted text.
        ''' Returns Nothing only when the helper returns Nothing.
        ''' </summary>
        Public Function GetProjectsTable(ByVal SerialKey As String) As DataTable
            Try
                Dim Sql As New StringBuilder
                Dim dtProjects As DataTable

                Sql.AppendFormat("SELECT * FROM dbPROJECTS WHERE {0} = '{1}'",
                                 "LICENSESERIAL", SqlValue(SerialKey))

                dtProjects = SqlHelper.ExecuteDatatable(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString)

                If dtProjects IsNot Nothing Then
                    ' Making CVE_ENC the primary key lets callers use Rows.Find on it. DataTable
                    ' rejects the key, and so this call fails, if that column holds duplicates or
                    ' nulls.
                    If dtProjects.Columns.Contains("CVE_ENC") Then
                        dtProjects.PrimaryKey = {dtProjects.Columns("CVE_ENC")}
                    End If
                    Return dtProjects
                End If

                Return Nothing

            Catch ex As Exception
                Throw New Exception(Format("GetProjects: {0}", ex.Message))

            End Try
        End Function

        ''' <summary>
        ''' Same mapping as the serial overload, but it reads every row of dbPROJECTS, whatever the
        ''' license.
        ''' </summary>
        Public Function GetProjects() As List(Of CLS_ProjectInfo)

            Try
                Dim Result As New List(Of CLS_ProjectInfo)
                Dim Sql As New StringBuilder
                Dim dtProjects As DataTable

                Sql.AppendFormat("SELECT * FROM dbPROJECTS")

                dtProjects = SqlHelper.ExecuteDatatable(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString)

                If dtProjects IsNot Nothing AndAlso dtProjects.Rows.Count > 0 Then
                    For Each Row As DataRow In dtProjects.Rows
                        Result.Add(GetEntityObjectDecrypt(Row))
                    Next
                End If

                Return Result
            Catch ex As Exception
                Throw New Exception(Format("GetProjects: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Shared so that other methods and classes can map a row without an instance. PROJECTNAME
        ''' fills both ConfigurationName and ProjectName, and the CONFIG* columns fill the Estuder*
        ''' properties. Only LICENSEOBJECTID tolerates DBNull. A DBNull in any other column fails
        ''' its cast, and the method throws with a "GetEntityObject:" prefix.
        ''' </summary>
        Public Shared Function GetEntityObjectDecrypt(row As DataRow) As CLS_ProjectInfo
            Dim Result As New CLS_ProjectInfo


            Try


                With Result
                    .Id = CInt(row("PROJECTID"))
                    .ConfigurationName = CType(row("PROJECTNAME"), String)
                    .ProjectName = CType(row("PROJECTNAME"), String)
                    .ProjectKey = CType(row("PROJECTKEY"), String)
                    .CreationDate = CDate(row("FHA_ALTA"))

                    ' Each group of four holds database, password, server and user for one
                    ' connection. Decrypt reads the text that Insert, InsertProject and Update
                    ' wrote with CLS_AES.Encrypt.
                    .EbookDatabase = CLS_AES.Decrypt(CStr(row("EBOOKDATABASE")))
                    .EbookPassword = CLS_AES.Decrypt(CStr(row("EBOOKPASSWORD")))
                    .EbookServer = CLS_AES.Decrypt(CStr(row("EBOOKSERVER")))
                    .EbookUser = CLS_AES.Decrypt(CStr(row("EBOOKUSER")))

                    .PasswordDatabase = CLS_AES.Decrypt(CStr(row("PASSWORDDATABASE")))
                    .PasswordPassword = CLS_AES.Decrypt(CStr(row("PASSWORDPASSWORD")))
                    .PasswordServer = CLS_AES.Decrypt(CStr(row("PASSWORDSERVER")))
                    .PasswordUser = CLS_AES.Decrypt(CStr(row("PASSWORDUSER")))

                    .EstuderDatabase = CLS_AES.Decrypt(CStr(row("CONFIGDATABASE")))
                    .EstuderPassword = CLS_AES.Decrypt(CStr(row("CONFIGPASSWORD")))
                    .EstuderServer = CLS_AES.Decrypt(CStr(row("CONFIGSERVER")))
                    .EstuderUser = CLS_AES.Decrypt(CStr(row("CONFIGUSER")))

                    .MinetraDatabase = CLS_AES.Decrypt(CStr(row("MINETRADATABASE")))
                    .MinetraPassword = CLS_AES.Decrypt(CStr(row("MINETRAPASSWORD")))
                    .MinetraServer = CLS_AES.Decrypt(CStr(row("MINETRASERVER")))
                    .MinetraUser = CLS_AES.Decrypt(CStr(row("MINETRAUSER")))

                    .LicenseSerial = CType(row("LICENSESERIAL"), String)
                    ' A DBNull LICENSEOBJECTID becomes an empty string instead of failing the
                    ' cast.
                    .LicenseObjectId = CStr(If(row("LICENSEOBJECTID") Is DBNull.Value, "", row("LICENSEOBJECTID")))
                    .Exe_Version = CStr(row("EXE_VERSION"))
                    .Consecutivo = CInt(row("CONSECUTIVO"))

                End With

                Return Result
            Catch ex As Exception
                Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Uses the same column mapping as GetEntityObjectDecrypt, with three differences. No
        ''' column is decrypted, so the sixteen connection properties receive the stored text.
        ''' ProjectName is not set. A DBNull in LICENSEOBJECTID throws here.
        ''' </summary>
        Public Function GetEntityObject(row As DataRow) As CLS_ProjectInfo
            Dim Result As New CLS_ProjectInfo


            Try


                With Result
                    .Id = CInt(row("PROJECTID"))
                    .ConfigurationName = CStr(row("PROJECTNAME"))
                    .ProjectKey = CStr(row("PROJECTKEY"))
                    .CreationDate = CDate(row("FHA_ALTA"))

                    .EbookDatabase = CStr(row("EBOOKDATABASE"))
                    .EbookPassword = CStr(row("EBOOKPASSWORD"))
                    .EbookServer = CStr(row("EBOOKSERVER"))
                    .EbookUser = CStr(row("EBOOKUSER"))

                    .PasswordDatabase = CStr(row("PASSWORDDATABASE"))
                    .PasswordPassword = CStr(row("PASSWORDPASSWORD"))
                    .PasswordServer = CStr(row("PASSWORDSERVER"))
                    .PasswordUser = CStr(row("PASSWORDUSER"))

                    .EstuderDatabase = CStr(row("CONFIGDATABASE"))
                    .EstuderPassword = CStr(row("CONFIGPASSWORD"))
                    .EstuderServer = CStr(row("CONFIGSERVER"))
                    .EstuderUser = CStr(row("CONFIGUSER"))

                    .MinetraDatabase = CStr(row("MINETRADATABASE"))
                    .MinetraPassword = CStr(row("MINETRAPASSWORD"))
                    .MinetraServer = CStr(row("MINETRASERVER"))
                    .MinetraUser = CStr(row("MINETRAUSER"))

                    .LicenseSerial = CStr(row("LICENSESERIAL"))
                    .LicenseObjectId = CStr(row("LICENSEOBJECTID"))

                    .Exe_Version = CStr(row("EXE_VERSION"))
                    .Consecutivo = CInt(row("CONSECUTIVO"))

                End With

                Return Result
            Catch ex As Exception
                Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        Public Function InsertProject(ProjectInfo As CLS_ProjectInfo, License As String) As Integer
            Dim Sql As New StringBuilder
            Dim Result As Integer


            Try

                Sql.Clear()
                Sql.AppendFormat("SELECT MAX(CVE_ENC) FROM dbPROJECTS")
                Dim res = SqlHelper.ExecuteScalar(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString)
                ' For example, if MAX(CVE_ENC) is 41, CONSECUTIVO becomes 42. On an empty table
                ' MAX gives NULL, IsDBNull maps it to 0, and the value becomes 1.
                Dim Consecutive = CInt(If(IsDBNull(res), 0, res)) + 1

                Sql.Clear()

                Sql.Append("INSERT INTO dbPROJECTS ")
                Sql.Append("(")
                Sql.Append("FHA_ALTA,")
                Sql.Append("PROJECTID, PROJECTKEY, PROJECTNAME, ")
                Sql.Append("EBOOKDATABASE, EBOOKPASSWORD, EBOOKSERVER,EBOOKUSER,")
                Sql.Append("CONFIGDATABASE,CONFIGPASSWORD,CONFIGSERVER,CONFIGUSER,")
                Sql.Append("PASSWORDDATABASE,PASSWORDPASSWORD,PASSWORDSERVER,PASSWORDUSER,")
                Sql.Append("MINETRADATABASE,MINETRAPASSWORD,MINETRASERVER,MINETRAUSER,")
                Sql.Append("LICENSEOBJECTID,LICENSESERIAL,CONSECUTIVO, EXE_VERSION")
                Sql.Append(") VALUES ")
                ' The values below follow the column list one for one, 24 in all. A new column
                ' needs its value appended at the same position, or every later value shifts into
                ' the wrong column.
                Sql.AppendLine()

                With ProjectInfo
                    Sql.Append("(")
                    ' This is an ISO 8601 text literal; the server reads it the same way under any
                    ' session date format setting.
                    Sql.AppendFormat("'{0}',", .CreationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture))

                    ' Id is an Integer, so it goes in without quotes.
                    Sql.AppendFormat("{0},", .Id.ToString)
                    Sql.AppendFormat("'{0}',", SqlValue(.ProjectKey))
                    Sql.AppendFormat("'{0}',", SqlValue(.ConfigurationName))

                    'Ebook
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookUser))

                    'Config
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderUser))

                    'Password
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordUser))

                    'Minetra
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraUser))

                    Sql.AppendFormat("'{0}',", SqlValue(.LicenseObjectId))
                    Sql.AppendFormat("'{0}',", SqlValue(.LicenseSerial))
                    Sql.AppendFormat("{0},", (Consecutive))
                    Sql.AppendFormat("'{0}'", SqlValue(.Exe_Version))
                    ' Running the INSERT and the SELECT in one batch makes the returned scalar the
                    ' identity produced by this insert. CInt converts the numeric result to
                    ' Integer.
                    Sql.Append(");SELECT @@IDENTITY As 'Identity';")

                End With
                Result = CInt(SqlHelper.ExecuteScalar(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString))
            Catch ex As Exception
                ' On error the caller gets the exception, as from Insert, and no id.
                Throw New Exception(String.Format("InsertProject: {0}", ex.Message))
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Unlike InsertProject, the consecutive number here is counted within the given license.
        ''' For example, if that license's rows have CVE_ENC 3 and 9, CONSECUTIVO becomes 10; with
        ''' no rows for the license it becomes 1. ProjectInfo.Consecutivo is not used. The method
        ''' returns SCOPE_IDENTITY() from the same batch.
        ''' </summary>
        Public Function Insert(License As String, ProjectInfo As CLS_ProjectInfo) As Integer
            Dim Sql As New StringBuilder
            Try

                ' Any CreationDate before this date is treated as unset.
                Dim DateNull As New DateTime(1900, 1, 1)

                Sql.Clear()
                Sql.AppendFormat("SELECT MAX(CVE_ENC) FROM dbPROJECTS WHERE LICENSESERIAL = '{0}'", SqlValue(License))
                Dim res = SqlHelper.ExecuteScalar(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString)
                Dim Consecutive = CInt(If(IsDBNull(res), 0, res)) + 1

                Sql.Clear()

                Sql.Append("INSERT INTO dbPROJECTS ")
                Sql.Append("(")
                Sql.Append("FHA_ALTA,")
                Sql.Append("PROJECTID, PROJECTKEY, PROJECTNAME, ")
                Sql.Append("EBOOKDATABASE, EBOOKPASSWORD, EBOOKSERVER,EBOOKUSER,")
                Sql.Append("CONFIGDATABASE,CONFIGPASSWORD,CONFIGSERVER,CONFIGUSER,")
                Sql.Append("PASSWORDDATABASE,PASSWORDPASSWORD,PASSWORDSERVER,PASSWORDUSER,")
                Sql.Append("MINETRADATABASE,MINETRAPASSWORD,MINETRASERVER,MINETRAUSER,")
                Sql.Append("LICENSEOBJECTID,LICENSESERIAL,CONSECUTIVO, EXE_VERSION")
                Sql.Append(") VALUES (")
                Sql.AppendLine()

                With ProjectInfo

                    ' For example, an unset Date (0001-01-01) fails this test and the row gets the
                    ' server's GETDATE(). A value of exactly 1900-01-01 passes and is written as
                    ' an ISO 8601 literal.
                    If .CreationDate >= DateNull Then
                        Sql.AppendFormat("'{0}',", .CreationDate.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture))
                    Else
                        Sql.Append("GETDATE(),")
                    End If

                    Sql.AppendFormat("{0},", .Id.ToString)
                    Sql.AppendFormat("'{0}',", SqlValue(.ProjectKey))
                    Sql.AppendFormat("'{0}',", SqlValue(.ConfigurationName))

                    'Ebook
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EbookUser))

                    'Config
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.EstuderUser))

                    'Password
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.PasswordUser))

                    'Minetra
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraDatabase))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraPassword))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraServer))
                    Sql.AppendFormat("'{0}',", CLS_AES.Encrypt(.MinetraUser))

                    Sql.AppendFormat("'{0}',", SqlValue(.LicenseObjectId))
                    Sql.AppendFormat("'{0}',", SqlValue(.LicenseSerial))
                    Sql.AppendFormat("{0},", Consecutive)
                    Sql.AppendFormat("'{0}'); ", SqlValue(.Exe_Version))
                    ' This UPDATE reaches the new row only when CVE_ENC holds its identity value;
                    ' in that case NUM_DOC is set equal to CVE_ENC. It shares the batch and scope
                    ' with the INSERT, so SCOPE_IDENTITY() refers to that insert.
                    Sql.Append("UPDATE dbPROJECTS SET NUM_DOC = CVE_ENC WHERE CVE_ENC = SCOPE_IDENTITY(); ")
                    Sql.Append("SELECT SCOPE_IDENTITY() as NUM_DOC;")

                End With

                Return CInt(SqlHelper.ExecuteScalar(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Rows are matched by PROJECTKEY together with the License argument, but the new
        ''' LICENSESERIAL comes from ProjectInfo. FHA_ALTA is left unchanged, FHA_CAMBIO is set by
        ''' the server, and CONSECUTIVO is taken from ProjectInfo.Consecutivo. The result is the
        ''' NUM_DOC that the trailing SELECT finds with the same key and License after the update.
        ''' </summary>
        Public Function Update(License As String, ProjectInfo As CLS_ProjectInfo) As Integer
            Try

                Dim Sql As New StringBuilder

                Sql.Append("UPDATE dbPROJECTS SET ")
                Sql.AppendLine()

                With ProjectInfo
                    Sql.Append("FHA_CAMBIO = GETDATE(),")
                    Sql.AppendFormat("PROJECTID = {0},", .Id.ToString)
                    Sql.AppendFormat("PROJECTKEY = '{0}',", SqlValue(.ProjectKey))
                    Sql.AppendFormat("PROJECTNAME = '{0}',", SqlValue(.ConfigurationName))

                    Sql.AppendFormat("EBOOKDATABASE = '{0}',", CLS_AES.Encrypt(.EbookDatabase))
                    Sql.AppendFormat("EBOOKPASSWORD = '{0}',", CLS_AES.Encrypt(.EbookPassword))
                    Sql.AppendFormat("EBOOKSERVER = '{0}',", CLS_AES.Encrypt(.EbookServer))
                    Sql.AppendFormat("EBOOKUSER = '{0}',", CLS_AES.Encrypt(.EbookUser))

                    Sql.AppendFormat("CONFIGDATABASE = '{0}',", CLS_AES.Encrypt(.EstuderDatabase))
                    Sql.AppendFormat("CONFIGPASSWORD = '{0}',", CLS_AES.Encrypt(.EstuderPassword))
                    Sql.AppendFormat("CONFIGSERVER = '{0}',", CLS_AES.Encrypt(.EstuderServer))
                    Sql.AppendFormat("CONFIGUSER = '{0}',", CLS_AES.Encrypt(.EstuderUser))

                    Sql.AppendFormat("PASSWORDDATABASE = '{0}',", CLS_AES.Encrypt(.PasswordDatabase))
                    Sql.AppendFormat("PASSWORDPASSWORD = '{0}',", CLS_AES.Encrypt(.PasswordPassword))
                    Sql.AppendFormat("PASSWORDSERVER = '{0}',", CLS_AES.Encrypt(.PasswordServer))
                    Sql.AppendFormat("PASSWORDUSER = '{0}',", CLS_AES.Encrypt(.PasswordUser))

                    Sql.AppendFormat("MINETRADATABASE = '{0}',", CLS_AES.Encrypt(.MinetraDatabase))
                    Sql.AppendFormat("MINETRAPASSWORD = '{0}',", CLS_AES.Encrypt(.MinetraPassword))
                    Sql.AppendFormat("MINETRASERVER = '{0}',", CLS_AES.Encrypt(.MinetraServer))
                    Sql.AppendFormat("MINETRAUSER = '{0}',", CLS_AES.Encrypt(.MinetraUser))

                    Sql.AppendFormat("LICENSEOBJECTID = '{0}',", SqlValue(.LicenseObjectId))
                    Sql.AppendFormat("LICENSESERIAL = '{0}',", SqlValue(.LicenseSerial))
                    Sql.AppendFormat("CONSECUTIVO = {0},", .Consecutivo)
                    Sql.AppendFormat("EXE_VERSION = '{0}' ", SqlValue(.Exe_Version))

                    ' PROJECTKEY is both assigned and matched from .ProjectKey, so this statement
                    ' never changes a row's key.
                    Sql.AppendFormat("WHERE PROJECTKEY = '{0}' AND LICENSESERIAL = '{1}'; ", SqlValue(.ProjectKey), SqlValue(License))
                    Sql.AppendFormat("SELECT TOP 1 NUM_DOC FROM dbPROJECTS WHERE PROJECTKEY = '{0}' AND LICENSESERIAL = '{1}';", SqlValue(.ProjectKey), SqlValue(License))
                End With

                Return CInt(SqlHelper.ExecuteScalar(Sql.ToString(), CONFIG_CORP.DbMinetraConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("Update: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Checks in this order: the server through master, then the database's entry in
        ''' sys.databases, then a login to the database itself. It returns False at the first check
        ''' that fails. Exceptions are wrapped with a "VerifyConnection:" prefix.
        ''' </summary>
        Public Shared Function VerifyConnection(ByVal Servidor As String, ByVal Usuario As String, ByVal Password As String, ByVal Database As String) As Boolean
            Try
                Dim masterConnectionString As String = SqlHelper.BuildSQLConnectionString(Servidor, Usuario, Password, "master")
                If SqlHelper.VerifyDatabaseConnection(masterConnectionString) Then
                    If ExistDatabase(Database, masterConnectionString) Then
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

        ''' <summary>
        ''' Returns True when sys.databases, read over the given connection, has at least one row
        ''' with that name. Callers pass a master connection string.
        ''' </summary>
        Public Shared Function ExistDatabase(Database As String, ConnectionString As String) As Boolean
            Try

                Dim Sql As String = String.Format("SELECT NAME FROM SYS.DATABASES WHERE NAME = '{0}'", SqlValue(Database))
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(Sql, ConnectionString)

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                Throw New Exception(String.Format("ExistDatabase: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing when no row has the key. If several rows share the key, TOP 1 without
        ''' ORDER BY leaves the choice of row to the server.
        ''' </summary>
        Public Shared Function GetProjectByClave(Clave As String) As CLS_ProjectInfo
            Try

                Dim Sql As String = String.Format("SELECT TOP 1 * FROM dbPROJECTS WHERE PROJECTKEY = '{0}'", SqlValue(Clave))
                Dim Datatable As DataTable = SqlHelper.ExecuteDatatable(Sql, CONFIG_CORP.DbMinetraConnectionString)

                If Datatable IsNot Nothing AndAlso Datatable.Rows.Count > 0 Then
                    Return GetEntityObjectDecrypt(Datatable.Rows(0))
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("GetProjectByClave: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Completes silently when the check passes and otherwise throws one user-facing message.
        ''' If the server cannot be reached through master, the message names the server.
        ''' </summary>
        Public Shared Sub CheckDataBase(IsNew As Boolean, Server As String, User As String, Password As String, DataBase As String)

            Dim masterConnectionString As String = SqlHelper.BuildSQLConnectionString(Server, User, Password, "master")
            If SqlHelper.VerifyDatabaseConnection(masterConnectionString) Then
                Dim IsExistDatabase As Boolean = False
                ' For a new database, finding the name is an error. If the existence check itself
                ' throws, the name is counted as absent and the check passes.
                If IsNew Then
                    Try
                        IsExistDatabase = CLS_Proyecto_DAL.ExistDatabase(DataBase, masterConnectionString)
                    Catch
                        IsExistDatabase = False
                    End Try
                    If IsExistDatabase Then
                        Throw New Exception(String.Format("La base de datos especificada [{0}] ya existe. Favor de especificar otro nombre de base de datos.", DataBase))
                    End If
                Else
                    ' For an existing database, it must both be listed and accept a login. Every
                    ' failure in this block, the lookup included, is replaced by one message that
                    ' names the database.
                    Try
                        If CLS_Proyecto_DAL.ExistDatabase(DataBase, masterConnectionString) Then
                            If Not SqlHelper.VerifyDatabaseConnection(Server, User, Password, DataBase) Then
                                ' The empty-message exceptions only serve to jump to the Catch
                                ' below, which supplies the real message.
                                Throw New Exception([String].Empty)
                            End If
                        Else
                            Throw New Exception([String].Empty)
                        End If
                    Catch
                        Throw New Exception(String.Format("No fue posible conectarse a la base de datos [{0}]", DataBase))
                    End Try
                End If
            Else
                Throw New Exception(String.Format("No fue posible conectarse al servidor [{0}]", Server))
            End If
        End Sub

    End Class

End Namespace
