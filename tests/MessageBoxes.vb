Imports System.Reflection

''' <summary>
''' Answers the program's modal message boxes while a test runs on this thread, and keeps their texts.
''' Mono's MessageBox is a Form of its own, so a timer on the same thread finds it in Application.OpenForms.
''' Every box gets Yes (or OK); Answer can say otherwise.
''' </summary>
Public Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Property Texts As New List(Of String)
    Public Property Answer As Func(Of String, DialogResult) = Function(Text) DialogResult.Yes

    Private WithEvents Ticker As New Timer With {.Interval = 50}

    Public Sub New()
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Box.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" AndAlso Box.Visible Then
                Dim Text As String = CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
                Dim Buttons As MessageBoxButtons = CType(Box.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box), MessageBoxButtons)
                Texts.Add(Text)
                Dim Result As DialogResult = Answer(Text)
                If Buttons = MessageBoxButtons.OK AndAlso Result = DialogResult.Yes Then Result = DialogResult.OK
                Box.DialogResult = Result
            End If
        Next
    End Sub

    ''' <summary>True when one of the boxes shown holds the text.</summary>
    Public Function Shown(Part As String) As Boolean
        Return Texts.Any(Function(Text) Text.Contains(Part))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Stop()
        Ticker.Dispose()
    End Sub
End Class
