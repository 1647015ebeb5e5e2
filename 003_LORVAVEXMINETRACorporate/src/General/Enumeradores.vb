' Nests two enumerations in one class, so callers qualify them through Enumeradores.
Namespace General
    Public Class Enumeradores

        Public Enum UserType
            SUPER_ADMIN = 0
            ADMIN = 1
            ''' <summary>
            ''' ESTANDAR is 99, so UserType values are not consecutive.
            ''' </summary>
            ESTANDAR = 99
        End Enum

        Public Enum eEstatusLicencia
            DESCONOCIDO = 0
            VIGENTE = 1
            CERCA_DE_EXPIRAR = 2
            EXPIRADO = 3
        End Enum

    End Class


End Namespace
