' Stand-in for DevExpress WinForms (ribbon): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraBars.Ribbon

    Public Class RibbonForm
        Inherits DevExpress.XtraEditors.XtraForm
    End Class

End Namespace
