' Holds one project's migration state in settable properties with no logic: position and identity,
' progress, step and process type, status, and separate normal and error messages.
Imports LORVAVEX.MINETRA.Corporate.Classes.Funciones

Namespace Controls
Public Class ProcessStatus
    Public Property Index As Integer
    Public Property ProjectIndex As Integer
    Public Property ProjectId As Integer
    Public Property ProjectName As String
    Public Property Progress As Decimal
    ''' <summary>
    ''' Both step and process types are nested in MigrateProjectsXtraUserControl, so their values
    ''' come from there.
    ''' </summary>
    Public Property StepProcess As MigrateProjectsXtraUserControl.StepProcess
    Public Property TypeProcess As MigrateProjectsXtraUserControl.TypeProcess
    Public Property Status As StatusProcess
    Public Property Message As String
    Public Property MessageError As String
End Class
End Namespace
