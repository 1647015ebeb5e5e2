Imports System.Reflection

''' <summary>
''' The tests' own process for the paths of the program's start that end with Environment.Exit:
''' `mono LORVAVEX.MINETRA.Corporate.Tests.exe start [command line...]` runs the start in the current folder,
''' answers what it shows (message boxes: OK/Yes; the serial dialog: a serial typed and Aceptar) and prints
''' each message box's text on a line of its own. It prints "START ENDED" when the start returns.
''' </summary>
Public Module ChildProgram

    Private WithEvents Ticker As New Timer With {.Interval = 50}

    Public Sub Main(Arguments As String())
        Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
        Ticker.Start()
        ProgramStart.RunStartup(Arguments.Skip(1).ToArray())
        Console.WriteLine("START ENDED")
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each Window As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not Window.Visible Then Continue For
            If Window.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                Console.WriteLine("MESSAGE: " & CStr(Window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window)))
                Window.DialogResult = DialogResult.OK
            ElseIf Window.GetType().Name = "xCNC140010" AndAlso Window.Tag Is Nothing Then
                Window.Tag = "answered"
                Control(Window, "SerialKeyTextEdit").Text = "SERIE-DE-PRUEBA"
                ' Clicked outside this tick, so that the timer goes on ticking while the click's message box is up.
                Window.BeginInvoke(Sub() CallByName(Control(Window, "AcceptSimpleButton"), "PerformClick", CallType.Method))
            End If
        Next
    End Sub

    Private Function Control(Window As Form, Name As String) As Control
        Return Window.Controls.Find(Name, True).First()
    End Function

End Module
