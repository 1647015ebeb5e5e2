Namespace CORP.EntityObjects
    ''' <summary>
    ''' Permission of a group on a project (central table dbPROJECT_PERMIT_GROUPS).
    ''' </summary>
    Public Class CLS_ProjectGroupPermission_Info

#Region "Propiedades"

        ''' <summary>Id del registro (NUM_DOC).</summary>
        Public Property Id As Integer
        ''' <summary>Clave del grupo (GROUP_CODE).</summary>
        Public Property GroupCode As String
        ''' <summary>Licencia a la que pertenece el permiso.</summary>
        Public Property License As String
        ''' <summary>Clave del proyecto (PROJECT_CODE).</summary>
        Public Property ProjectCode As String
        ''' <summary>True si el grupo tiene acceso al proyecto.</summary>
        Public Property Permit As Boolean

#End Region

    End Class
End Namespace
