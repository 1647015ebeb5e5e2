Imports LORVAVEX.MINETRA.Corporate.Controls

Namespace Forms
Public Class xCCP300010
    Private Sub UpdateProductsSimpleButton_Click(sender As Object, e As EventArgs) Handles UpdateProductsSimpleButton.Click
        ' The button click hands the update work to the embedded control; this form itself keeps
        ' no product or update state.
        UpdateProductsXtraUserControl1.OpenAssistantUpdate()
    End Sub

    Private Sub xCCP300010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Shows the form's Name, "xCCP300010", not its Text title.
        FormNameBarStaticItem.Caption = Name
        ' Fills the embedded control with its data each time the form loads, after the status bar
        ' caption is set.
        UpdateProductsXtraUserControl1.LoadDataControl()
    End Sub

End Class
End Namespace
