' Stand-in for DevExpress.LookAndFeel (skins): stored values only, the look stays the WinForms one.
Namespace DevExpress.LookAndFeel

    ''' <summary>Aspecto (piel) de los controles.</summary>
    Public Class UserLookAndFeel
        Public Property SkinName As String = String.Empty
    End Class

    ''' <summary>Aspecto por defecto de la aplicación.</summary>
    Public Class DefaultLookAndFeel
        Inherits Component

        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
    End Class

End Namespace
