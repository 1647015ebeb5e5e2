Imports System.Threading

Namespace BackgroundTask
    ''' <summary>
    ''' Ejecuta un proceso en un hilo de fondo y entrega sus avisos (FireEvent) al hilo de la
    ''' interfaz, en orden, por medio del evento GralCallBack.
    ''' </summary>
    Public Class CLS_BackgroundCallBack

#Region "   MEMBERS"
        ''' <summary>Contexto del hilo que creó el objeto (el de la interfaz); Nothing si no había.</summary>
        Private ReadOnly m_Context As SynchronizationContext
        Private m_CancellationPending As Boolean
#End Region

#Region "   EVENTS"
        ''' <summary>Se produce en el hilo de la interfaz por cada FireEvent.</summary>
        Public Event GralCallBack As EventHandler(Of CLS_BackgroundResponse)
#End Region

#Region "   PROPERTIES"
        ''' <summary>Hilo que se entregó a RunMethod.</summary>
        Public Property ThreadToRun As Thread

        ''' <summary>True después de llamar Abort.</summary>
        Public ReadOnly Property CancellationPending As Boolean
            Get
                Return m_CancellationPending
            End Get
        End Property
#End Region

#Region "   CONSTRUCTORS"
        ''' <summary>
        ''' Toma el contexto de sincronización del hilo actual. Las formas lo crean en su hilo, así
        ''' que los eventos llegan al hilo de la interfaz.
        ''' </summary>
        Public Sub New()
            m_Context = SynchronizationContext.Current
        End Sub
#End Region

#Region "   METHODS"
        ''' <summary>Guarda el hilo y lo inicia como hilo de fondo.</summary>
        Public Sub RunMethod(ByVal thread As Thread)
            Try
                m_CancellationPending = False
                Me.ThreadToRun = thread
                thread.IsBackground = True
                thread.Start()
            Catch ex As Exception
                Throw New Exception($"RunMethod: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Produce GralCallBack con info. Desde otro hilo la llamada se envía al contexto de la
        ''' interfaz y espera a que el manejador termine, así los avisos llegan en orden.
        ''' </summary>
        Public Sub FireEvent(ByVal info As CLS_BackgroundResponseInfo)
            Dim args As New CLS_BackgroundResponse(info)
            If m_Context Is Nothing OrElse SynchronizationContext.Current Is m_Context Then
                RaiseEvent GralCallBack(Me, args)
            Else
                m_Context.Send(Sub(state) RaiseEvent GralCallBack(Me, args), Nothing)
            End If
        End Sub

        ''' <summary>Marca la cancelación y aborta el hilo si sigue vivo.</summary>
        Public Sub Abort()
            m_CancellationPending = True
            Try
                If Me.ThreadToRun IsNot Nothing AndAlso Me.ThreadToRun.IsAlive Then Me.ThreadToRun.Abort()
            Catch ex As Exception
                ' El hilo ya terminó o no admite Abort; CancellationPending queda marcado.
            End Try
        End Sub
#End Region

    End Class
End Namespace
