Namespace Chk_Net.Forms
''' <summary>
''' Validación del administrador de una licencia ya inicializada: la misma ventana que
''' <see cref="xCNC150010"/> (la clave de licencia escrita debe coincidir con la que entrega el servidor de
''' licenciamiento y la licencia debe ser válida en ese servidor), con sus propios textos.
''' </summary>
Public Class xCNC160010
    Inherits xCNC150010

    ''' <summary>
    ''' True cuando el administrador fue validado (la ventana se cerró con DialogResult.OK).
    ''' </summary>
    Public ReadOnly Property AdminHasBeenValidated As Boolean
        Get
            Return DialogResult = DialogResult.OK
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InfoLabelControl.Text = "Escriba la clave de licencia del administrador para continuar con la configuración de esta instalación."
        Name = "xCNC160010"
        Text = "Validación del administrador"
    End Sub

End Class
End Namespace
