Namespace CORP.EntityObjects
    ''' <summary>
    ''' Permission of a user (initials) on a project (central table dbPROJECTPERMIT).
    ''' </summary>
    Public Class CLS_ProjectPermission_Info

#Region "Propiedades"

        ''' <summary>Id del registro (NUM_DOC).</summary>
        Public Property Id As Integer
        ''' <summary>Iniciales del usuario.</summary>
        Public Property Iniciales As String
        ''' <summary>Licencia a la que pertenece el permiso.</summary>
        Public Property License As String
        ''' <summary>Clave del proyecto.</summary>
        Public Property ProjectKey As String
        ''' <summary>Nivel del usuario en el proyecto.</summary>
        Public Property Nivel As Integer
        ''' <summary>True si el usuario tiene acceso al proyecto.</summary>
        Public Property Permit As Boolean
        ''' <summary>True si el usuario ya fue replicado a la base de datos del proyecto.</summary>
        Public Property Replicated As Boolean

#End Region

    End Class
End Namespace
