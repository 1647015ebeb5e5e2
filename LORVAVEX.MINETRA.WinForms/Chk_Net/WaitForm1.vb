Namespace Chk_Net
''' <summary>
''' La misma ventana de espera que <see cref="Global.LORVAVEX.MINETRA.WinForms.WaitForm1"/>, con el nombre que
''' usan los procesos de Chk_Net.
''' </summary>
Public Class WaitForm1
    Inherits Global.LORVAVEX.MINETRA.WinForms.WaitForm1
End Class
End Namespace
