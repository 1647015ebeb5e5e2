' Stand-in for DevExpress.XtraTab (tab control and tab pages): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraTab

    ''' <summary>Apariencias de las cabeceras de pestaña.</summary>
    Public Class PageAppearance
        ''' <summary>
        ''' Only HeaderActive exists in this stub; the DevExpress PageAppearance also has Header,
        ''' HeaderDisabled, HeaderHotTracked and PageClient.
        ''' </summary>
        Public ReadOnly Property HeaderActive As New DevExpress.Utils.AppearanceObject
    End Class

    ''' <summary>Página de pestaña; PageEnabled = False la deja gris y no seleccionable.</summary>
    Public Class XtraTabPage
        Inherits TabPage

        Private _pageEnabled As Boolean = True

        Public ReadOnly Property ImageOptions As New DevExpress.Utils.ImageOptions

        Public Property PageEnabled As Boolean
            Get
                Return _pageEnabled
            End Get
            Set(value As Boolean)
                _pageEnabled = value
                Enabled = value
                Dim control As XtraTabControl = TryCast(Parent, XtraTabControl)
                If control IsNot Nothing Then control.OnPageEnabledChanged(Me)
            End Set
        End Property
    End Class

    ''' <summary>Control de pestañas; no deja seleccionar páginas deshabilitadas.</summary>
    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub New()
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Public ReadOnly Property AppearancePage As New PageAppearance

        ''' <summary>Página seleccionada.</summary>
        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                If value Is Nothing Then Exit Property
                SelectedTab = value
            End Set
        End Property

        Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
            Dim pagina As XtraTabPage = TryCast(e.TabPage, XtraTabPage)
            If pagina IsNot Nothing AndAlso Not pagina.PageEnabled Then
                e.Cancel = True
                Exit Sub
            End If
            MyBase.OnSelecting(e)
        End Sub

        Friend Sub OnPageEnabledChanged(ByVal page As XtraTabPage)
            Invalidate()
        End Sub

        ''' <summary>Dibuja la cabecera: gris si la página está deshabilitada; con FontStyleDelta si es la activa.</summary>
        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            MyBase.OnDrawItem(e)
            If e.Index < 0 OrElse e.Index >= TabPages.Count Then Exit Sub
            Dim pagina As TabPage = TabPages(e.Index)
            Dim xpagina As XtraTabPage = TryCast(pagina, XtraTabPage)
            Dim habilitada As Boolean = xpagina Is Nothing OrElse xpagina.PageEnabled
            Dim activa As Boolean = (e.Index = SelectedIndex)
            Dim fuente As Font = Font
            If activa AndAlso AppearancePage.HeaderActive.Options.UseFont Then fuente = AppearancePage.HeaderActive.GetFont(Font)
            Dim area As Rectangle = e.Bounds
            If xpagina IsNot Nothing AndAlso xpagina.ImageOptions.Image IsNot Nothing Then
                Dim img As Image = xpagina.ImageOptions.Image
                Dim alto As Integer = Math.Min(img.Height, area.Height - 4)
                e.Graphics.DrawImage(img, New Rectangle(area.Left + 3, area.Top + (area.Height - alto) \ 2, alto, alto))
                area = New Rectangle(area.Left + alto + 4, area.Top, area.Width - alto - 4, area.Height)
            End If
            ' The text colour here is fixed to ControlText or GrayText, and HeaderActive supplies
            ' only its font, whereas DevExpress also applies the appearance colours.
            TextRenderer.DrawText(e.Graphics, pagina.Text, fuente, area,
                                  If(habilitada, SystemColors.ControlText, SystemColors.GrayText),
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
