Namespace BackgroundTask
    ''' <summary>
    ''' Aviso entre el proceso de fondo y la interfaz: StepCustom indica el paso (SHOWLOADING,
    ''' HIDELOADING, ERROR, ...) y el resto son los datos que lo acompañan.
    ''' </summary>
    Public Class CLS_BackgroundResponseInfo
        Public Property StepCustom As String = String.Empty
        Public Property StrValue As String = String.Empty
        Public Property IntValue As Integer
        Public Property BoolValue As Boolean
        Public Property Obj As Object
        Public Property MssgGral As String = String.Empty
        Public Property MssgDet As String = String.Empty
        Public Property MssgError As String = String.Empty
    End Class
End Namespace
