Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Runs the program's own start (the Startup handler of My.MyApplication) on the test's thread, with the
''' command line given, as the application framework does before it creates the main window.
''' </summary>
Public Module ProgramStart

    Public Sub RunStartup(ParamArray CommandLine As String())
        Dim ApplicationType As Type = GetType(Forms.xCCM100010).Assembly.GetType("LORVAVEX.MINETRA.Corporate.My.MyApplication")
        Dim Application As Object = Activator.CreateInstance(ApplicationType, True)
        Dim Startup As MethodInfo = ApplicationType.GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance)
        Try
            Startup.Invoke(Application, {Application, New StartupEventArgs(New ReadOnlyCollection(Of String)(CommandLine))})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

End Module
