Namespace CHK_NET.BusinessLayer
    ''' <summary>
    ''' Licence business object. Callers only keep an instance; no member of it is used.
    ''' </summary>
    Public Class CLS_License

    End Class
End Namespace
