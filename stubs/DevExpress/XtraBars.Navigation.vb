' Stand-in for DevExpress.XtraBars.Navigation (TabPane and its pages): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraBars.Navigation

    ''' <summary>Página de un contenedor de navegación: un panel con título.</summary>
    Public MustInherit Class NavigationPageBase
        Inherits Panel

        Private _caption As String = String.Empty

        ''' <summary>Se produce al cambiar el título o la disponibilidad de la página.</summary>
        Public Event PageChanged As EventHandler

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, String.Empty)
                RaiseEvent PageChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            RaiseEvent PageChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Página de un <see cref="TabPane"/>.</summary>
    Public Class TabNavigationPage
        Inherits NavigationPageBase
    End Class

    ''' <summary>Páginas de un TabPane, en el orden de sus pestañas.</summary>
    Public Class NavigationPageCollection
        Inherits DevExpress.Utils.UniqueItemCollection(Of NavigationPageBase)

        Private ReadOnly _owner As TabPane

        Public Sub New(ByVal owner As TabPane)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As NavigationPageBase)
            MyBase.InsertItem(index, item)
            _owner.OnPageAdded(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim page As NavigationPageBase = Me(index)
            MyBase.RemoveItem(index)
            _owner.OnPageRemoved(page)
        End Sub
    End Class

    ''' <summary>
    ''' Contenedor de páginas con una fila de pestañas arriba. Sólo se ve la página seleccionada;
    ''' una página deshabilitada (Enabled = False) no se puede elegir desde su pestaña.
    ''' </summary>
    Public Class TabPane
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _tabs As ToolStrip
        Private ReadOnly _pages As NavigationPageCollection
        Private _selectedPage As NavigationPageBase

        Public Sub New()
            _pages = New NavigationPageCollection(Me)
            _tabs = New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden, .TabStop = False}
            Controls.Add(_tabs)
        End Sub

        Public Event SelectedPageChanged As EventHandler

        Public ReadOnly Property Pages As NavigationPageCollection
            Get
                Return _pages
            End Get
        End Property

        Public Property AllowCollapse As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property RegularSize As Size

        ''' <summary>Página visible.</summary>
        Public Property SelectedPage As NavigationPageBase
            Get
                Return _selectedPage
            End Get
            Set(value As NavigationPageBase)
                If value IsNot Nothing AndAlso Not _pages.Contains(value) Then Exit Property
                If _selectedPage Is value Then Exit Property
                _selectedPage = value
                ActualizarPaginas()
                RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Índice de la página visible en Pages (-1 sin páginas).</summary>
        Public Property SelectedPageIndex As Integer
            Get
                If _selectedPage Is Nothing Then Return -1
                Return _pages.IndexOf(_selectedPage)
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= _pages.Count Then Exit Property
                SelectedPage = _pages(value)
            End Set
        End Property

        Friend Sub OnPageAdded(ByVal page As NavigationPageBase)
            If Not Controls.Contains(page) Then Controls.Add(page)
            AddHandler page.PageChanged, AddressOf OnPageChanged
            If _selectedPage Is Nothing Then _selectedPage = page
            ActualizarPaginas()
        End Sub

        Friend Sub OnPageRemoved(ByVal page As NavigationPageBase)
            RemoveHandler page.PageChanged, AddressOf OnPageChanged
            If Controls.Contains(page) Then Controls.Remove(page)
            If _selectedPage Is page Then _selectedPage = If(_pages.Count > 0, _pages(0), Nothing)
            ActualizarPaginas()
        End Sub

        Private Sub OnPageChanged(sender As Object, e As EventArgs)
            ActualizarPaginas()
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is NavigationPageBase Then
                e.Control.Dock = DockStyle.Fill
                e.Control.Visible = e.Control Is _selectedPage
                ' La fila de pestañas se acomoda primero (arriba) y la página ocupa el resto.
                _tabs.SendToBack()
            End If
        End Sub

        ''' <summary>Sincroniza las pestañas con Pages y muestra sólo la página seleccionada.</summary>
        Private Sub ActualizarPaginas()
            ' Las pestañas sólo se recrean si cambió la lista de páginas; si no, se actualizan en su sitio
            ' (así una pestaña no se destruye mientras atiende su propio clic).
            Dim mismaLista As Boolean = _tabs.Items.Count = _pages.Count
            If mismaLista Then
                For i As Integer = 0 To _pages.Count - 1
                    If _tabs.Items(i).Tag IsNot _pages(i) Then
                        mismaLista = False
                        Exit For
                    End If
                Next
            End If
            If Not mismaLista Then
                Dim anteriores As New List(Of ToolStripItem)
                For Each item As ToolStripItem In _tabs.Items
                    anteriores.Add(item)
                Next
                _tabs.Items.Clear()
                For Each item As ToolStripItem In anteriores
                    item.Dispose()
                Next
                For Each page As NavigationPageBase In _pages
                    Dim pagina As NavigationPageBase = page
                    Dim pestana As New ToolStripButton(page.Caption) With {.Tag = page}
                    AddHandler pestana.Click, Sub(s, e)
                                                  If pagina.Enabled Then SelectedPage = pagina
                                              End Sub
                    _tabs.Items.Add(pestana)
                Next
            End If
            For i As Integer = 0 To _pages.Count - 1
                Dim page As NavigationPageBase = _pages(i)
                Dim pestana As ToolStripItem = _tabs.Items(i)
                pestana.Text = page.Caption
                DirectCast(pestana, ToolStripButton).Checked = page Is _selectedPage
                pestana.Enabled = page.Enabled
                page.Visible = page Is _selectedPage
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ActualizarPaginas()
        End Sub

    End Class

End Namespace
