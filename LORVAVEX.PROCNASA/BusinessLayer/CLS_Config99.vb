Imports LORVAVEX.PROCNASA.Components
Imports LORVAVEX.PROCNASA.DataAccess

Namespace BusinessLayer
    ''' <summary>
    ''' Conexiones de un proyecto: base de datos de passwords, de configuración y del
    ''' sistema. Se guarda como XML en "&lt;nombre&gt;.sys" del directorio de trabajo
    ''' (New(nombre) → nombre.sys); las contraseñas van cifradas con CLS_AES.
    ''' </summary>
    Public Class CLS_Config99

#Region "   CONSTANTS"
        Private Const DATASET_NAME As String = "CONFIG99"
        Private Const TABLE_NAME As String = "SETTINGS"
        Private Shared ReadOnly FIELDS As String() = {"Server", "DbSystem", "Username", "Password",
                                                      "ServerPassword", "DbPass", "UsernamePassword", "PasswordPassword",
                                                      "ServerEstuder", "DbEstuder", "UsernameEstuder", "PasswordEstuder",
                                                      "ProjectCode", "LicenseSerial", "PassConnectionString"}
        Private Shared ReadOnly SECRET_FIELDS As String() = {"Password", "PasswordPassword", "PasswordEstuder", "PassConnectionString"}
#End Region

#Region "   MEMBERS"
        Private m_Schema As DataSet
        Private m_PassConnectionString As String = String.Empty
#End Region

#Region "   PROPERTIES"
        ''' <summary>Archivo de configuración (relativo al directorio de trabajo).</summary>
        Public Property ConfigFileName As String = String.Empty

        ''' <summary>Servidor de la base de datos del sistema.</summary>
        Public Property Server As String = String.Empty
        Public Property DbSystem As String = String.Empty
        Public Property Username As String = String.Empty
        Public Property Password As String = String.Empty

        ''' <summary>Servidor de la base de datos de passwords.</summary>
        Public Property ServerPassword As String = String.Empty
        Public Property DbPass As String = String.Empty
        Public Property UsernamePassword As String = String.Empty
        Public Property PasswordPassword As String = String.Empty

        ''' <summary>Servidor de la base de datos de configuración.</summary>
        Public Property ServerEstuder As String = String.Empty
        Public Property DbEstuder As String = String.Empty
        Public Property UsernameEstuder As String = String.Empty
        Public Property PasswordEstuder As String = String.Empty

        Public Property ProjectCode As String = String.Empty
        Public Property LicenseSerial As String = String.Empty

        ''' <summary>
        ''' Cadena de conexión a la base de datos de passwords. Si no se asignó, se construye con
        ''' ServerPassword, UsernamePassword, PasswordPassword y DbPass.
        ''' </summary>
        Public Property PassConnectionString As String
            Get
                If Not String.IsNullOrEmpty(m_PassConnectionString) Then Return m_PassConnectionString
                Return SqlHelper.BuildSQLConnectionString(Me.ServerPassword, Me.UsernamePassword, Me.PasswordPassword, Me.DbPass)
            End Get
            Set(value As String)
                m_PassConnectionString = value
            End Set
        End Property

        ''' <summary>Otro nombre de PassConnectionString (el mismo valor).</summary>
        Public Property CONN_STRING_PASS As String
            Get
                Return Me.PassConnectionString
            End Get
            Set(value As String)
                Me.PassConnectionString = value
            End Set
        End Property

        ''' <summary>Cadena de conexión a la base de datos de configuración.</summary>
        Public ReadOnly Property EstuderConnectionString As String
            Get
                Return SqlHelper.BuildSQLConnectionString(Me.ServerEstuder, Me.UsernameEstuder, Me.PasswordEstuder, Me.DbEstuder)
            End Get
        End Property

        ''' <summary>Cadena de conexión a la base de datos del sistema.</summary>
        Public ReadOnly Property SystemConnectionString As String
            Get
                Return SqlHelper.BuildSQLConnectionString(Me.Server, Me.Username, Me.Password, Me.DbSystem)
            End Get
        End Property
#End Region

#Region "   CONSTRUCTORS"
        Public Sub New()
        End Sub

        ''' <param name="systemName">Nombre del archivo sin extensión.</param>
        Public Sub New(ByVal systemName As String)
            Me.ConfigFileName = systemName & ".sys"
        End Sub
#End Region

#Region "   METHODS"
        ''' <summary>Prepara el DataSet (tabla SETTINGS con una columna por valor) con que se lee y escribe el archivo.</summary>
        Public Sub LoadXMLSchema()
            m_Schema = NewSchema(DATASET_NAME, FIELDS)
        End Sub

        ''' <summary>Carga los valores del archivo; si no existe, quedan vacíos.</summary>
        Public Sub Read()
            Try
                If String.IsNullOrEmpty(Me.ConfigFileName) Then Throw New Exception("No se indicó el archivo de configuración.")
                LoadXMLSchema()
                Dim values As Dictionary(Of String, String) = ReadValues(m_Schema, Me.ConfigFileName, FIELDS)
                For Each field As String In SECRET_FIELDS
                    values(field) = CLS_AES.Decrypt(values(field))
                Next

                Me.Server = values("Server")
                Me.DbSystem = values("DbSystem")
                Me.Username = values("Username")
                Me.Password = values("Password")
                Me.ServerPassword = values("ServerPassword")
                Me.DbPass = values("DbPass")
                Me.UsernamePassword = values("UsernamePassword")
                Me.PasswordPassword = values("PasswordPassword")
                Me.ServerEstuder = values("ServerEstuder")
                Me.DbEstuder = values("DbEstuder")
                Me.UsernameEstuder = values("UsernameEstuder")
                Me.PasswordEstuder = values("PasswordEstuder")
                Me.ProjectCode = values("ProjectCode")
                Me.LicenseSerial = values("LicenseSerial")
                m_PassConnectionString = values("PassConnectionString")
            Catch ex As Exception
                Throw New Exception($"Read: {ex.Message}")
            End Try
        End Sub

        ''' <summary>Escribe los valores en el archivo (lo crea o lo reemplaza).</summary>
        Public Sub Save()
            Try
                If String.IsNullOrEmpty(Me.ConfigFileName) Then Throw New Exception("No se indicó el archivo de configuración.")
                If m_Schema Is Nothing Then LoadXMLSchema()
                Dim values As New Dictionary(Of String, String) From {
                    {"Server", Me.Server}, {"DbSystem", Me.DbSystem}, {"Username", Me.Username}, {"Password", Me.Password},
                    {"ServerPassword", Me.ServerPassword}, {"DbPass", Me.DbPass}, {"UsernamePassword", Me.UsernamePassword}, {"PasswordPassword", Me.PasswordPassword},
                    {"ServerEstuder", Me.ServerEstuder}, {"DbEstuder", Me.DbEstuder}, {"UsernameEstuder", Me.UsernameEstuder}, {"PasswordEstuder", Me.PasswordEstuder},
                    {"ProjectCode", Me.ProjectCode}, {"LicenseSerial", Me.LicenseSerial}, {"PassConnectionString", m_PassConnectionString}}
                For Each field As String In SECRET_FIELDS
                    values(field) = CLS_AES.Encrypt(values(field))
                Next
                WriteValues(m_Schema, Me.ConfigFileName, values)
            Catch ex As Exception
                Throw New Exception($"Save: {ex.Message}")
            End Try
        End Sub

        ''' <summary>True si se abren las tres bases de datos (passwords, configuración y sistema).</summary>
        Public Function VerifyConnectionToDatabases() As Boolean
            Return SqlHelper.VerifyDatabaseConnection(Me.PassConnectionString) AndAlso
                   SqlHelper.VerifyDatabaseConnection(Me.EstuderConnectionString) AndAlso
                   SqlHelper.VerifyDatabaseConnection(Me.SystemConnectionString)
        End Function
#End Region

#Region "   FILE"
        ''' <summary>DataSet de un archivo .sys: la tabla SETTINGS con una columna de texto por campo.</summary>
        Friend Shared Function NewSchema(ByVal datasetName As String, ByVal fields As String()) As DataSet
            Dim schema As New DataSet(datasetName)
            Dim table As DataTable = schema.Tables.Add(TABLE_NAME)
            For Each field As String In fields
                table.Columns.Add(field, GetType(String))
            Next
            Return schema
        End Function

        ''' <summary>Valores de los campos leídos del archivo con schema; vacíos si el archivo o el valor no existen.</summary>
        Friend Shared Function ReadValues(ByVal schema As DataSet, ByVal fileName As String, ByVal fields As String()) As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)
            For Each field As String In fields
                values(field) = String.Empty
            Next
            If IO.File.Exists(fileName) Then
                schema.ReadXml(fileName, XmlReadMode.IgnoreSchema)
                If schema.Tables(TABLE_NAME).Rows.Count > 0 Then
                    Dim row As DataRow = schema.Tables(TABLE_NAME).Rows(0)
                    For Each field As String In fields
                        If Not IsDBNull(row(field)) Then values(field) = CStr(row(field))
                    Next
                End If
            End If
            Return values
        End Function

        ''' <summary>Escribe los valores (Nothing como vacío) como único renglón del archivo (lo crea o lo reemplaza).</summary>
        Friend Shared Sub WriteValues(ByVal schema As DataSet, ByVal fileName As String, ByVal values As Dictionary(Of String, String))
            Dim table As DataTable = schema.Tables(TABLE_NAME)
            table.Rows.Clear()
            Dim row As DataRow = table.NewRow()
            For Each value In values
                row(value.Key) = If(value.Value, String.Empty)
            Next
            table.Rows.Add(row)
            schema.WriteXml(fileName, XmlWriteMode.IgnoreSchema)
        End Sub
#End Region

    End Class
End Namespace
