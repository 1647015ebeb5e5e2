Namespace Common.Controls
''' <summary>
''' Captura de los datos del proxy (servidor, puerto, dominio, usuario y contraseña) que usa el
''' asistente de configuración general.
''' </summary>
Public Class ProxyConfigurationXtraUserControl

#Region "Propiedades"
    ''' <summary>
    ''' Servidor proxy.
    ''' </summary>
    Public Property ProxyServer As String
        Get
            Return ServerTextEdit.Text.Trim
        End Get
        Set(value As String)
            ServerTextEdit.Text = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Puerto del proxy; 0 cuando el texto capturado no es un número.
    ''' </summary>
    Public Property ProxyPort As Integer
        Get
            Dim port As Integer
            If Integer.TryParse(PortTextEdit.Text.Trim, port) Then Return port
            Return 0
        End Get
        Set(value As Integer)
            PortTextEdit.Text = value.ToString()
        End Set
    End Property

    ''' <summary>
    ''' Dominio del usuario del proxy.
    ''' </summary>
    Public Property ProxyDomain As String
        Get
            Return DomainTextEdit.Text.Trim
        End Get
        Set(value As String)
            DomainTextEdit.Text = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Usuario del proxy.
    ''' </summary>
    Public Property ProxyUserName As String
        Get
            Return UserNameTextEdit.Text.Trim
        End Get
        Set(value As String)
            UserNameTextEdit.Text = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Contraseña del usuario del proxy.
    ''' </summary>
    Public Property ProxyPass As String
        Get
            Return PasswordTextEdit.Text
        End Get
        Set(value As String)
            PasswordTextEdit.Text = If(value, String.Empty)
        End Set
    End Property

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

End Class
End Namespace
