''' <summary>
''' Formulario base del menú principal: contenedor MDI con cinta, menú de aplicación
''' (MainApplicationMenu) y barra de estado con el usuario firmado y el mensaje del programa. Las
''' pantallas se abren como hijas MDI de este formulario.
''' </summary>
Public Class MinetraMainMenuRibbonMDIForm

#Region "Variables"
    ''' <summary>
    ''' Mientras es False los manejadores de eventos del menú no hacen nada (evita reentradas).
    ''' </summary>
    Protected Friend bEnableEvents As Boolean = True

    ''' <summary>
    ''' Indica la primera carga del formulario; el menú derivado lo pone en False al cargar.
    ''' </summary>
    Protected Friend bStart As Boolean = True

#End Region 'Variables

#Region "Propiedades"
    ''' <summary>
    ''' Indica si se revisan las banderas de permisos del usuario al cargar (el diseñador del menú
    ''' principal lo deja en False).
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Property VerifyUserFlags As Boolean = True

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Eventos"
    ''' <summary>
    ''' Muestra en la barra de estado el usuario firmado.
    ''' </summary>
    Private Sub MinetraMainMenuRibbonMDIForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If LORVAVEX.PROCNASA.GLOBAL.gUsuario IsNot Nothing Then
                UserNameBarStaticItem.Caption = LORVAVEX.PROCNASA.GLOBAL.gUsuario.Nombre
            Else
                UserNameBarStaticItem.Caption = String.Empty
            End If
        Catch ex As Exception
            MessageBox.Show($"MinetraMainMenuRibbonMDIForm_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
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
