Namespace Common
''' <summary>
''' Base de las opciones de menú que se ejecutan desde la línea de comandos o desde el menú principal
''' (por ejemplo "CHK" o "CHK_NET"). La clase derivada decide qué hacer con la clave.
''' </summary>
Public MustInherit Class BaseMenuOptions

#Region "Propiedades"
    ''' <summary>
    ''' Clave de la opción de menú a ejecutar.
    ''' </summary>
    Public Property OptionKeys As String

    ''' <summary>
    ''' Parámetros adicionales recibidos en la línea de comandos después de la clave de la opción.
    ''' </summary>
    Public Property ParameterList As New List(Of String)

#End Region 'Propiedades

#Region "Constructores"
    ''' <summary>
    ''' Crea la opción de menú con la clave indicada.
    ''' </summary>
    ''' <param name="MenuOptionKeys">Clave de la opción ("CHK", "CHK_NET"...).</param>
    Public Sub New(MenuOptionKeys As String)
        Me.OptionKeys = If(MenuOptionKeys, String.Empty)
    End Sub

#End Region 'Constructores

#Region "Métodos públicos"
    ''' <summary>
    ''' Ejecuta la opción correspondiente a la clave recibida.
    ''' </summary>
    Public MustOverride Sub PerformOption()

#End Region 'Métodos públicos

End Class
End Namespace
