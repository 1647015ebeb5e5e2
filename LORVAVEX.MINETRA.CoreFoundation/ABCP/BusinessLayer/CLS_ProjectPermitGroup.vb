Namespace ABCP.BusinessLayer
    ''' <summary>
    ''' Project permissions of a group. Callers only declare a field of this type.
    ''' </summary>
    Public Class CLS_ProjectPermitGroup

    End Class
End Namespace
