' Stand-in for DevExpress WinForms (XtraEditors base classes): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraEditors

    Public Class XtraForm
        Inherits Form
    End Class

    Public Class XtraUserControl
        Inherits UserControl
    End Class

End Namespace
