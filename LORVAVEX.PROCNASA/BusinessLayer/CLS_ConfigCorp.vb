Imports LORVAVEX.PROCNASA.Components
Imports LORVAVEX.PROCNASA.DataAccess

Namespace BusinessLayer
    ''' <summary>
    ''' Configuración corporativa guardada como XML en "&lt;nombre&gt;.sys" del directorio de trabajo
    ''' (New(nombre) → nombre.sys): conexión a la base de datos central, serie de licencia y
    ''' clave del sistema. La contraseña se guarda cifrada con CLS_AES.
    ''' </summary>
    Public Class CLS_ConfigCorp

#Region "   CONSTANTS"
        Private Const DATASET_NAME As String = "CONFIG_CORP"
        Private Shared ReadOnly FIELDS As String() = {"DbMinetraServer", "DbMinetraDataBase", "DbMinetraUser", "DbMinetraPassword", "LicenseSerial", "CLAVE_SISTEMA"}
#End Region

#Region "   MEMBERS"
        Private m_Schema As DataSet
#End Region

#Region "   PROPERTIES"
        ''' <summary>Archivo de configuración (relativo al directorio de trabajo).</summary>
        Public Property ConfigFileName As String

        Public Property DbMinetraServer As String = String.Empty
        Public Property DbMinetraDataBase As String = String.Empty
        Public Property DbMinetraUser As String = String.Empty
        Public Property DbMinetraPassword As String = String.Empty
        Public Property LicenseSerial As String = String.Empty
        Public Property CLAVE_SISTEMA As String = String.Empty

        ''' <summary>Cadena de conexión a la base de datos central.</summary>
        Public ReadOnly Property DbMinetraConnectionString As String
            Get
                Return SqlHelper.BuildSQLConnectionString(Me.DbMinetraServer, Me.DbMinetraUser, Me.DbMinetraPassword, Me.DbMinetraDataBase)
            End Get
        End Property
#End Region

#Region "   CONSTRUCTORS"
        ''' <param name="systemName">Nombre del archivo sin extensión.</param>
        Public Sub New(ByVal systemName As String)
            Me.ConfigFileName = systemName & ".sys"
        End Sub
#End Region

#Region "   METHODS"
        ''' <summary>Prepara el DataSet (tabla SETTINGS con una columna por valor) con que se lee y escribe el archivo.</summary>
        Public Sub LoadXMLSchema()
            m_Schema = CLS_Config99.NewSchema(DATASET_NAME, FIELDS)
        End Sub

        ''' <summary>Carga los valores del archivo; si no existe, quedan vacíos.</summary>
        Public Sub Read()
            Try
                LoadXMLSchema()
                Dim values As Dictionary(Of String, String) = CLS_Config99.ReadValues(m_Schema, Me.ConfigFileName, FIELDS)
                Me.DbMinetraServer = values("DbMinetraServer")
                Me.DbMinetraDataBase = values("DbMinetraDataBase")
                Me.DbMinetraUser = values("DbMinetraUser")
                Me.DbMinetraPassword = CLS_AES.Decrypt(values("DbMinetraPassword"))
                Me.LicenseSerial = values("LicenseSerial")
                Me.CLAVE_SISTEMA = values("CLAVE_SISTEMA")
            Catch ex As Exception
                Throw New Exception($"Read: {ex.Message}")
            End Try
        End Sub

        ''' <summary>Escribe los valores en el archivo (lo crea o lo reemplaza).</summary>
        Public Sub Save()
            Try
                If m_Schema Is Nothing Then LoadXMLSchema()
                CLS_Config99.WriteValues(m_Schema, Me.ConfigFileName, New Dictionary(Of String, String) From {
                    {"DbMinetraServer", Me.DbMinetraServer}, {"DbMinetraDataBase", Me.DbMinetraDataBase}, {"DbMinetraUser", Me.DbMinetraUser},
                    {"DbMinetraPassword", CLS_AES.Encrypt(Me.DbMinetraPassword)}, {"LicenseSerial", Me.LicenseSerial}, {"CLAVE_SISTEMA", Me.CLAVE_SISTEMA}})
            Catch ex As Exception
                Throw New Exception($"Save: {ex.Message}")
            End Try
        End Sub
#End Region

    End Class
End Namespace
