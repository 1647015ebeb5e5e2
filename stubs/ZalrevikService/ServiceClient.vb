' Stand-in for the hosted-database service client (WCF service reference) that can't be had: it returns no connection info.
Namespace Chk_Net.ZalrevikService

''' <summary>
''' Datos de conexión del servidor hospedado (cada valor viene cifrado del servicio).
''' </summary>
Public Class ConnectionInfo
    Public Property Server As String = String.Empty
    Public Property Login As String = String.Empty
    Public Property Password As String = String.Empty
End Class

''' <summary>
''' Cliente del servicio de base de datos hospedada. El servicio no está disponible: la consulta no
''' entrega datos de conexión (todos los valores vacíos) y el usuario debe escribirlos.
''' </summary>
Public Class ServiceClient
    Implements IDisposable

    ''' <summary>
    ''' Datos de conexión del servidor hospedado: vacíos, porque el servicio no está disponible.
    ''' </summary>
    Public Function GetZalrevikConnectionInfo() As ConnectionInfo
        Return New ConnectionInfo
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
End Namespace
