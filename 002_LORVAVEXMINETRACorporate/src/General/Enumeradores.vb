Namespace General
Public Class Enumeradores
    ''' <summary>
    ''' DESCONOCIDO is 0, so it is the default value of an unset variable.
    ''' </summary>
    Public Enum eEstatusLicencia
        DESCONOCIDO = 0
        VIGENTE = 1
        CERCA_DE_EXPIRAR = 2
        EXPIRADO = 3
    End Enum

    Public Enum UserType
        SUPER_ADMIN = 0
        ''' <summary>
        ''' Takes the implicit value 1. ESTANDAR jumps to 99.
        ''' </summary>
        ADMIN
        ESTANDAR = 99
    End Enum
End Class
End Namespace
