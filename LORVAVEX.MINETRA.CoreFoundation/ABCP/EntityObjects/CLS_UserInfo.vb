Namespace ABCP.EntityObjects
    ''' <summary>
    ''' User of a project's Passwords database (dbTABPASS).
    ''' </summary>
    Public Class CLS_UserInfo

#Region "Propiedades"

        ''' <summary>Iniciales (INICPW).</summary>
        Public Property Initials As String
        ''' <summary>Nombre (NOMBREPW).</summary>
        Public Property Name As String

#End Region

    End Class
End Namespace
