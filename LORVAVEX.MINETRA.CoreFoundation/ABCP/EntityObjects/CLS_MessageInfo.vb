Namespace ABCP.EntityObjects
    ''' <summary>
    ''' Notice sent to a user of a project's Passwords database (table dbAVISOS).
    ''' </summary>
    Public Class CLS_MessageInfo

#Region "Enumeradores"

        ''' <summary>
        ''' Estado del aviso.
        ''' </summary>
        Public Enum eStatus As Integer
            ''' <summary>Aviso pendiente de leer.</summary>
            Pendiente = 0
            ''' <summary>El destinatario ya se enteró del aviso.</summary>
            Attente = 1
        End Enum

#End Region

#Region "Propiedades"

        ''' <summary>Id del aviso (ID).</summary>
        Public Property Id As Integer
        ''' <summary>Id del usuario destinatario (DESTINO_ID).</summary>
        Public Property DestinationId As Integer
        ''' <summary>Asunto (ASUNTO).</summary>
        Public Property Asunto As String
        ''' <summary>Ubicación (UBICACION).</summary>
        Public Property Ubicacion As String
        ''' <summary>Fecha inicial (FECHA_INICIAL).</summary>
        Public Property InitialDate As Date
        ''' <summary>Hora inicial (HORA_INICIAL).</summary>
        Public Property InitialHour As Date
        ''' <summary>Texto del aviso (MENSAJE).</summary>
        Public Property Message As String
        ''' <summary>Estado (STATUS).</summary>
        Public Property Status As eStatus

#End Region

    End Class
End Namespace
