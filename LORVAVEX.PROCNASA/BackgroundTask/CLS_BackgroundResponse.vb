Namespace BackgroundTask
    ''' <summary>Argumentos de GralCallBack: el aviso enviado con FireEvent.</summary>
    Public Class CLS_BackgroundResponse
        Inherits EventArgs

        Public Property Response As CLS_BackgroundResponseInfo

        Public Sub New(ByVal response As CLS_BackgroundResponseInfo)
            Me.Response = response
        End Sub
    End Class
End Namespace
