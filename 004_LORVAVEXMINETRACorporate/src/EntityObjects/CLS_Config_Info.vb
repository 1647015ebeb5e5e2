Namespace EntityObjects
''' <summary>
''' Configuración general del sistema (correo SMTP y proxy) guardada en la base de datos central.
''' Las propiedades se enlazan a los editores del asistente de configuración, por eso son propiedades
''' y no campos.
''' </summary>
Public Class CLS_Config_Info

#Region "Propiedades"

    ''' <summary>Id del registro de configuración (0 si aún no se ha guardado).</summary>
    Public Property Id As Integer

    ''' <summary>Correo del administrador del sistema.</summary>
    Public Property AdministratorEmail As String

    ''' <summary>Servidor SMTP.</summary>
    Public Property SmtpServer As String

    ''' <summary>Puerto del servidor SMTP.</summary>
    Public Property SmtpPort As Integer

    ''' <summary>Usuario del servidor SMTP.</summary>
    Public Property SmtpLogin As String

    ''' <summary>Contraseña del servidor SMTP (en claro; se cifra al guardarse).</summary>
    Public Property SmtpPass As String

    ''' <summary>Indica si la conexión SMTP usa SSL.</summary>
    Public Property SmtpSSL As Boolean

    ''' <summary>Indica si la conexión a internet usa proxy.</summary>
    Public Property IsProxy As Boolean

    ''' <summary>Servidor proxy.</summary>
    Public Property ProxyServer As String

    ''' <summary>Puerto del servidor proxy.</summary>
    Public Property ProxyPort As Integer

    ''' <summary>Dominio del usuario del proxy.</summary>
    Public Property ProxyDomain As String

    ''' <summary>Usuario del proxy.</summary>
    Public Property ProxyLogin As String

    ''' <summary>Contraseña del proxy (en claro; se cifra al guardarse).</summary>
    Public Property ProxyPass As String

#End Region

End Class
End Namespace
