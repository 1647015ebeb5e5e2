
''' <summary>
''' Ventana de espera que muestra el SplashScreenManager: un título y una descripción que el proceso
''' cambia con SetWaitFormCaption / SetWaitFormDescription.
''' </summary>
Public Class WaitForm1

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Métodos públicos"
    ''' <summary>
    ''' Cambia el título de la ventana de espera.
    ''' </summary>
    Public Overrides Sub SetCaption(Caption As String)
        Me.CaptionLabel.Text = Caption
    End Sub

    ''' <summary>
    ''' Cambia la descripción de la ventana de espera.
    ''' </summary>
    Public Overrides Sub SetDescription(Description As String)
        Me.DescriptionLabel.Text = Description
    End Sub

#End Region 'Métodos públicos

End Class

