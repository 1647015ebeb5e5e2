''' <summary>
''' Formulario base de las pantallas del sistema: cinta (RibbonControl) arriba, panel de contenido
''' (ClientPanel) y barra de estado con el nombre del formulario, el usuario, la versión y el mensaje
''' del programa. Las pantallas derivadas agregan sus páginas a la cinta y su contenido al panel.
''' </summary>
Public Class eBookGeneralRibbonForm

#Region "Variables"
    ''' <summary>
    ''' Mientras es False los manejadores de eventos de las pantallas derivadas no hacen nada
    ''' (evita reentradas mientras se ejecuta un proceso).
    ''' </summary>
    Protected Friend bEnableEvents As Boolean = True

    ''' <summary>
    ''' Indica la primera carga del formulario; la pantalla derivada lo pone en False al cargar.
    ''' </summary>
    Protected Friend bStart As Boolean = True

#End Region 'Variables

#Region "Propiedades"
    ''' <summary>
    ''' Descripción del formulario (dato informativo asignado en el diseñador).
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Property DescripcionFormulario As String = String.Empty

    ''' <summary>
    ''' Fecha de creación del formulario (dato informativo asignado en el diseñador).
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Property FechaCreacionFormulario As Date = Date.Today

    ''' <summary>
    ''' Programador autor del formulario (dato informativo asignado en el diseñador).
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Property ProgramadorAutor As String = String.Empty

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Eventos"
    ''' <summary>
    ''' Muestra en la barra de estado el usuario firmado y la versión del programa. La pantalla
    ''' derivada puede reemplazar estos textos en su propio Load, que se ejecuta después.
    ''' </summary>
    Private Sub eBookGeneralRibbonForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            If LORVAVEX.PROCNASA.GLOBAL.gUsuario IsNot Nothing Then
                UserNameBarStaticItem.Caption = LORVAVEX.PROCNASA.GLOBAL.gUsuario.Nombre
            Else
                UserNameBarStaticItem.Caption = String.Empty
            End If
            VersionBarStaticItem.Caption = Application.ProductVersion
        Catch ex As Exception
            MessageBox.Show($"eBookGeneralRibbonForm_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region 'Eventos

#Region "Métodos públicos"
    ''' <summary>
    ''' Muestra un mensaje en la barra de estado. Una cadena vacía borra el mensaje.
    ''' </summary>
    ''' <param name="Message">Texto a mostrar.</param>
    Public Sub SetProgramMessage(Message As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf SetProgramMessage), Message)
            Return
        End If
        MessageBarStaticItem.Caption = If(Message, String.Empty)
        RibbonStatusBar.Refresh()
    End Sub

#End Region 'Métodos públicos

End Class
