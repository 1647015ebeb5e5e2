Namespace ABCP.Controls
    ''' <summary>
    ''' Control del súper usuario del asistente de instalación (xCCP180011), con el nombre del programa. Es el mismo control
    ''' que WinForms.ABCP.Controls.BasicCreateSuperUserUserControl, el que usa el asistente anterior (xCCP180010).
    ''' </summary>
    Public Class BasicCreateSuperUserUserControl
        Inherits WinForms.ABCP.Controls.BasicCreateSuperUserUserControl
    End Class
End Namespace
