Namespace eBook
    ''' <summary>
    ''' Process-wide settings of the eBook side.
    ''' </summary>
    Public Module ModFunciones

        ''' <summary>
        ''' True when the program requires administrator permissions (set at startup).
        ''' </summary>
        Public REQUIRED_ADMINISTRATOR_PERMISSIONS As Boolean

    End Module
End Namespace
