' Loads and saves one settings record, holding SMTP mail and proxy details, in the dbCONFIG99
' table. An instance takes its connection string from the global corporate config when that config
' exists, or from the ConnectionString property. Each method that queries the database throws when
' that string is blank. GetConfigDbMinetra reads the first row and passes it to its DataRow
' overload, which maps the columns to a CLS_Config_Info and decrypts the two passwords.
' InsertDbMinetra and UpdateDbMinetra go the other way, encrypting the passwords with
' AES256_Encrypt so that the reader's AES256_Decrypt can recover them.
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports SHR = LORVAVEX.PROCNASA.Classes.Shared
Imports LORVAVEX.MINETRA.DataAccess
Imports SNK = LORVAVEX.PROCNASA.Sankhya
Imports ENT = LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.BusinessLayer.CLS_Grupo

Namespace DataLayer
    Public Class CLS_Config_DAL
        ''' <summary>
        ''' Shared by all three query methods. It stays Nothing when the global config was absent at
        ''' construction, until the property is set.
        ''' </summary>
        Private m_ConnectionString As String
        Public Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = value
            End Set
        End Property

        Public Sub New()
            ' The global value is copied once, at construction, so later changes to the global
            ' config do not reach this instance. Setting the ConnectionString property can still
            ' replace it.
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP IsNot Nothing Then
                Me.m_ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString
            End If
        End Sub


        Public Function GetConfigDbMinetra() As ENT.CLS_Config_Info
            Dim retVal As ENT.CLS_Config_Info = Nothing
            Try

                ' Nothing and whitespace-only strings both count as missing. The exception thrown
                ' below is caught, logged and rethrown.
                If Not Me.m_ConnectionString Is Nothing AndAlso Not String.IsNullOrWhiteSpace(Me.m_ConnectionString) Then

                    ' Only the first returned row is mapped. An empty table leaves retVal as
                    ' Nothing, so callers get Nothing rather than an exception when no settings
                    ' row exists.
                    Dim dtResult As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT TOP 1 * FROM {0};", "dbCONFIG99"), Me.m_ConnectionString)

                    If Not dtResult Is Nothing AndAlso dtResult.Rows.Count > 0 Then
                        retVal = Me.GetConfigDbMinetra(dtResult.Rows.Item(0))
                    End If

                Else
                    Throw New Exception("Datos incompletos")

                End If

            Catch ex As Exception
                ' The message goes to the console before the same exception propagates to the
                ' caller.
                Console.WriteLine("CLS_Config_DAL.GetConfigDbMinetra: " & ex.Message)
                Throw ex
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Maps one row to a CLS_Config_Info. Every column read here must exist in the row, or the
        ''' indexer throws and the error is rethrown with the method name prefixed. A Nothing row is
        ''' rejected the same way.
        ''' </summary>
        Public Function GetConfigDbMinetra(Row As DataRow) As ENT.CLS_Config_Info
            Dim retVal As ENT.CLS_Config_Info = Nothing
            Try
                If Not Row Is Nothing Then
                    Dim info As New ENT.CLS_Config_Info()
                    With info
                        ' A null id leaves Id at its default value. UpdateDbMinetra later writes
                        ' Id into its WHERE clause, so a record read this way matches no row when
                        ' updated.
                        If Not IsDBNull(Row("id")) Then
                            .Id = CInt(Row("id"))
                        End If
                        .SmtpServer = Row("smtpserver").ToString.Trim
                        ' Null ports fall back to fixed defaults: a null smtpPort gives 0, and a
                        ' null ProxyPort below gives 80.
                        .SmtpPort = CInt(IIf(Not IsDBNull(Row("smtpPort")), Row("smtpPort"), 0))
                        .SmtpLogin = Row("smtplogin").ToString.Trim
                        ' A blank stored password is not decrypted and leaves SmtpPass unset. A
                        ' non-blank value must be text produced by AES256_Encrypt, as the insert
                        ' and update methods write it.
                        If Not String.IsNullOrWhiteSpace(Row("smtppass").ToString()) Then
                            .SmtpPass = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.AES256_Decrypt(Row("smtppass").ToString.Trim)
                        End If
                        ' True only when the column is non-null and compares equal to "True". A
                        ' null or any other value gives False; IsProxy below follows the same
                        ' rule.
                        .SmtpSSL = Not IsDBNull(Row("SmtpSSL")) AndAlso Row("SmtpSSL") = "True"
                        .AdministratorEmail = Row("AdminEmail").ToString.Trim

                        ' proxy
                        .IsProxy = Not IsDBNull(Row("IsProxy")) AndAlso Row("IsProxy") = "True"

                        .ProxyServer = Row("ProxyServer").ToString.Trim
                        .ProxyPort = CInt(IIf(Not IsDBNull(Row("ProxyPort")), Row("ProxyPort"), 80))
                        .ProxyDomain = Row("ProxyDomain").ToString.Trim
                        .ProxyLogin = Row("ProxyLogin").ToString.Trim
                        If Not String.IsNullOrWhiteSpace(Row("ProxyPass").ToString) Then
                            .ProxyPass = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.AES256_Decrypt(Row("ProxyPass").ToString.Trim)
                        End If

                    End With
                    retVal = info
                Else
                    Throw New Exception("No recibí los parámetros necesarios para ejecutar esta función.")
                End If
            Catch ex As Exception
                ' Only the original message text is carried into the new exception.
                Dim msg As String = $"CLS_Config_DAL.GetConfigDbMinetra: {ex.Message}"
                Console.WriteLine(msg)
                Throw New Exception(msg)
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Inserts a settings row and returns the rows affected (1 on success), not the new id. The
        ''' connection is built from the ConnectionString property, which must be non-blank.
        ''' </summary>
        Public Function InsertDbMinetra(ConfigurationInfo As ENT.CLS_Config_Info) As Integer
            Dim retVal As Integer
            Dim cn As SqlConnection = Nothing
            Dim cmd As SqlCommand = Nothing
            Dim IsToRollback As Boolean = False

            Try
                If Not Me.m_ConnectionString Is Nothing AndAlso Not String.IsNullOrWhiteSpace(Me.m_ConnectionString) Then

                    ' Open connection.
                    cn = New SqlConnection(Me.m_ConnectionString)
                    cn.Open()

                    cmd = New SqlCommand()
                    cmd.Connection = cn
                    cmd.CommandType = CommandType.Text

                    ' Id is not in the column list, so the table supplies it. The method's result
                    ' is the row count from ExecuteNonQuery.
                    cmd.CommandText = "INSERT INTO dbCONFIG99 (smtpserver, smtpport, smtplogin, smtppass, adminemail, smtpssl, isproxy, proxyserver, proxyport, proxydomain, proxylogin, proxypass) values (@smtpserver, @smtpport, @smtplogin, @smtppass, @adminemail, @smtpssl, @isproxy, @proxyserver, @proxyport, @proxydomain, @proxylogin, @proxypass);"
                    With cmd
                        ' The fourth SqlParameter argument is a source-column mapping used by data
                        ' adapters; the values themselves are assigned directly below. A size of
                        ' -1 on the password parameters makes them nvarchar(max), which leaves
                        ' room for the encrypted text.
                        .Parameters.Add(New SqlParameter("@smtpserver", SqlDbType.NVarChar, 100, "smtpserver"))
                        .Parameters.Add(New SqlParameter("@smtpport", SqlDbType.Int, 25, "smtpport"))
                        .Parameters.Add(New SqlParameter("@smtplogin", SqlDbType.NVarChar, 50, "smtplogin"))
                        .Parameters.Add(New SqlParameter("@smtppass", SqlDbType.NVarChar, -1, "smtppass"))
                        .Parameters.Add(New SqlParameter("@adminemail", SqlDbType.NVarChar, 300, "adminemail"))
                        .Parameters.Add(New SqlParameter("@smtpssl", SqlDbType.Bit, 100, "smtpssl"))
                        .Parameters.Add(New SqlParameter("@isproxy", SqlDbType.Bit, 100, "isproxy"))
                        .Parameters.Add(New SqlParameter("@proxyserver", SqlDbType.NVarChar, 100, "proxyserver"))
                        .Parameters.Add(New SqlParameter("@proxyport", SqlDbType.Int, 80, "proxyport"))
                        .Parameters.Add(New SqlParameter("@proxydomain", SqlDbType.NVarChar, 100, "proxydomain"))
                        .Parameters.Add(New SqlParameter("@proxylogin", SqlDbType.NVarChar, 50, "proxylogin"))
                        .Parameters.Add(New SqlParameter("@proxypass", SqlDbType.NVarChar, -1, "proxypass"))

                        .Parameters("@smtpserver").Value = ConfigurationInfo.SmtpServer
                        .Parameters("@smtpPort").Value = ConfigurationInfo.SmtpPort
                        .Parameters("@smtplogin").Value = ConfigurationInfo.SmtpLogin
                        ' A blank or Nothing password is stored as an empty string instead of
                        ' being encrypted. The reader then treats that empty string as no
                        ' password.
                        .Parameters("@smtppass").Value = If(Not String.IsNullOrWhiteSpace(ConfigurationInfo.SmtpPass), LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.AES256_Encrypt(ConfigurationInfo.SmtpPass), String.Empty)
                        .Parameters("@adminemail").Value = ConfigurationInfo.AdministratorEmail
                        .Parameters("@smtpssl").Value = ConfigurationInfo.SmtpSSL

                        .Parameters("@isproxy").Value = ConfigurationInfo.IsProxy
                        .Parameters("@proxyserver").Value = ConfigurationInfo.ProxyServer
                        .Parameters("@proxyport").Value = ConfigurationInfo.ProxyPort
                        .Parameters("@proxydomain").Value = ConfigurationInfo.ProxyDomain
                        .Parameters("@proxylogin").Value = ConfigurationInfo.ProxyLogin
                        .Parameters("@proxypass").Value = If(Not String.IsNullOrWhiteSpace(ConfigurationInfo.ProxyPass), LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.AES256_Encrypt(ConfigurationInfo.ProxyPass), String.Empty)

                        ' insert.
                        retVal = .ExecuteNonQuery()
                    End With

                Else
                    Throw New Exception("Datos incompletos")

                End If

            Catch ex As Exception
                ' Any failure, including the blank-connection exception, is rethrown with a
                ' method-name prefix. Only the message text is kept.
                Throw New Exception($"CLS_Config_DAL.InsertMinetra: {ex.Message}")
            Finally
                ' The connection is closed before the command and the connection are disposed.
                ' Each is null-checked because neither exists when the connection string was
                ' blank. This cleanup runs only while IsToRollback is False.
                If Not IsToRollback Then
                    If cn IsNot Nothing Then cn.Close()
                    If cmd IsNot Nothing Then cmd.Dispose()
                    If cn IsNot Nothing Then cn.Dispose()
                End If
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Overwrites every settings column of the row whose id equals ConfigurationInfo.Id and
        ''' returns the number of affected rows. When no row has that id the result is 0 and no
        ''' exception is raised.
        ''' </summary>
        Public Function UpdateDbMinetra(ConfigurationInfo As ENT.CLS_Config_Info) As Integer
            Dim retVal As Integer
            Dim cn As SqlConnection = Nothing
            Dim cmd As SqlCommand = Nothing

            Try
                If Not Me.m_ConnectionString Is Nothing AndAlso Not String.IsNullOrWhiteSpace(Me.m_ConnectionString) Then
                    ' Open connection.
                    cn = New SqlConnection(Me.m_ConnectionString)
                    cn.Open()

                    cmd = New SqlCommand()
                    cmd.Connection = cn
                    cmd.CommandType = CommandType.Text

                    ' The id is written into the SQL text itself; for example, an Id of 3 yields
                    ' WHERE id = 3. All other values go through parameters.
                    cmd.CommandText = $"UPDATE dbCONFIG99 SET smtpserver = @smtpserver, smtpPort=@smtpPort, smtplogin = @smtplogin, smtppass = @smtppass, adminemail = @AdminEmail, smtpssl = @smtpssl, IsProxy = @IsProxy, ProxyServer = @ProxyServer, ProxyPort = @ProxyPort, ProxyDomain = @ProxyDomain, ProxyLogin = @ProxyLogin, ProxyPass = @ProxyPass WHERE id = {ConfigurationInfo.Id}"
                    With cmd
                        .Parameters.Add(New SqlParameter("@smtpserver", SqlDbType.NVarChar, 100, "smtpserver"))
                        .Parameters.Add(New SqlParameter("@smtpPort", SqlDbType.Int, 100, "smtpPort"))
                        .Parameters.Add(New SqlParameter("@smtplogin", SqlDbType.NVarChar, 50, "smtplogin"))
                        .Parameters.Add(New SqlParameter("@smtppass", SqlDbType.NVarChar, -1, "smtppass"))
                        .Parameters.Add(New SqlParameter("@AdminEmail", SqlDbType.NVarChar, 300, "AdminEmail"))
                        .Parameters.Add(New SqlParameter("@smtpSSL", SqlDbType.Bit, 100, "smtpSSL"))
                        .Parameters.Add(New SqlParameter("@IsProxy", SqlDbType.Bit, 100, "IsProxy"))
                        .Parameters.Add(New SqlParameter("@ProxyServer", SqlDbType.NVarChar, 100, "ProxyServer"))
                        .Parameters.Add(New SqlParameter("@ProxyPort", SqlDbType.Int, 100, "ProxyPort"))
                        .Parameters.Add(New SqlParameter("@ProxyDomain", SqlDbType.NVarChar, 100, "ProxyDomain"))
                        .Parameters.Add(New SqlParameter("@ProxyLogin", SqlDbType.NVarChar, 50, "ProxyLogin"))
                        .Parameters.Add(New SqlParameter("@ProxyPass", SqlDbType.NVarChar, -1, "ProxyPass"))

                        .Parameters("@smtpserver").Value = ConfigurationInfo.SmtpServer
                        .Parameters("@smtpPort").Value = ConfigurationInfo.SmtpPort
                        .Parameters("@smtplogin").Value = ConfigurationInfo.SmtpLogin
                        ' The same rule as the insert applies: a blank password writes an empty
                        ' string. Updating with an empty SmtpPass therefore clears the stored
                        ' password.
                        .Parameters("@smtppass").Value = If(Not String.IsNullOrWhiteSpace(ConfigurationInfo.SmtpPass), LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.AES256_Encrypt(ConfigurationInfo.SmtpPass), String.Empty)
                        .Parameters("@AdminEmail").Value = ConfigurationInfo.AdministratorEmail
                        .Parameters("@smtpSSL").Value = ConfigurationInfo.SmtpSSL

                        .Parameters("@IsProxy").Value = ConfigurationInfo.IsProxy
                        .Parameters("@ProxyServer").Value = ConfigurationInfo.ProxyServer
                        .Parameters("@ProxyPort").Value = ConfigurationInfo.ProxyPort
                        .Parameters("@ProxyDomain").Value = ConfigurationInfo.ProxyDomain
                        .Parameters("@ProxyLogin").Value = ConfigurationInfo.ProxyLogin
                        .Parameters("@ProxyPass").Value = If(Not String.IsNullOrWhiteSpace(ConfigurationInfo.ProxyPass), LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.AES256_Encrypt(ConfigurationInfo.ProxyPass), String.Empty)

                        ' ejecutar.
                        retVal = .ExecuteNonQuery()
                    End With

                Else
                    Throw New Exception("Datos incompletos")

                End If

            Catch ex As Exception
                Throw New Exception($"CLS_Config_DAL.UpdateDbMinetra: {ex.Message}")
            Finally
                ' This cleanup always runs, unlike the insert method's Finally block, which
                ' depends on a flag.
                If cn IsNot Nothing Then cn.Close()
                If cmd IsNot Nothing Then cmd.Dispose()
                If cn IsNot Nothing Then cn.Dispose()
            End Try
            Return retVal
        End Function


    End Class

End Namespace
