' Declares a class whose Load event and RibbonControl clicks are bound to handlers through Handles
' clauses.
Namespace Forms
Public Class xCCP260010
    Private Sub xCCP260010_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub RibbonControl_Click(sender As Object, e As EventArgs) Handles RibbonControl.Click

    End Sub
End Class
End Namespace
