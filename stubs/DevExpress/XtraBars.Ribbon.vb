' Stand-in for DevExpress.XtraBars.Ribbon (ribbon form, ribbon control, pages, application menu, status bar): plain System.Windows.Forms underneath.
Imports DevExpress.XtraBars

Namespace DevExpress.XtraBars.Ribbon

#Region "Formulario"

    ''' <summary>Formulario con cinta de opciones: un Form con su RibbonControl y su barra de estado.</summary>
    Public Class RibbonForm
        Inherits DevExpress.XtraEditors.XtraForm

        ''' <summary>Cinta del formulario.</summary>
        Public Property Ribbon As RibbonControl

        ''' <summary>Barra de estado del formulario.</summary>
        Public Property StatusBar As RibbonStatusBar

    End Class

#End Region

#Region "Colecciones"

    ''' <summary>Elementos registrados en la cinta.</summary>
    Public Class RibbonBarItems
        Inherits DevExpress.Utils.UniqueItemCollection(Of BarItem)
    End Class

    ''' <summary>Páginas de la cinta; avisa a la cinta de cada cambio.</summary>
    Public Class RibbonPageCollection
        Inherits DevExpress.Utils.UniqueItemCollection(Of RibbonPage)

        Private ReadOnly _ribbon As RibbonControl

        Public Sub New(ByVal ribbon As RibbonControl)
            _ribbon = ribbon
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As RibbonPage)
            MyBase.InsertItem(index, item)
            AddHandler item.Changed, AddressOf OnPageChanged
            _ribbon.OnPagesChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim page As RibbonPage = Me(index)
            RemoveHandler page.Changed, AddressOf OnPageChanged
            MyBase.RemoveItem(index)
            _ribbon.OnPagesChanged()
        End Sub

        Private Sub OnPageChanged(sender As Object, e As EventArgs)
            _ribbon.RequestRebuild()
        End Sub
    End Class

    ''' <summary>Grupos de una página; avisa a la página de cada cambio.</summary>
    Public Class RibbonPageGroupCollection
        Inherits DevExpress.Utils.UniqueItemCollection(Of RibbonPageGroup)

        Private ReadOnly _page As RibbonPage

        Public Sub New(ByVal page As RibbonPage)
            _page = page
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As RibbonPageGroup)
            MyBase.InsertItem(index, item)
            AddHandler item.Changed, AddressOf OnGroupChanged
            _page.OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            RemoveHandler Me(index).Changed, AddressOf OnGroupChanged
            MyBase.RemoveItem(index)
            _page.OnChanged()
        End Sub

        Private Sub OnGroupChanged(sender As Object, e As EventArgs)
            _page.OnChanged()
        End Sub
    End Class

#End Region

#Region "Páginas y grupos"

    ''' <summary>Página (pestaña) de la cinta.</summary>
    Public Class RibbonPage
        Inherits Component

        Private _text As String = String.Empty
        Private _visible As Boolean = True

        Public Sub New()
            Groups = New RibbonPageGroupCollection(Me)
        End Sub

        Public Event Changed As EventHandler

        Public Property Name As String = String.Empty
        Public ReadOnly Property Groups As RibbonPageGroupCollection

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, String.Empty)
                OnChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                OnChanged()
            End Set
        End Property

        Public Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Grupo de botones dentro de una página.</summary>
    Public Class RibbonPageGroup
        Inherits Component

        Private _text As String = String.Empty
        Private _visible As Boolean = True

        Public Sub New()
            AddHandler ItemLinks.Changed, Sub(s, e) OnChanged()
        End Sub

        Public Event Changed As EventHandler

        Public Property Name As String = String.Empty
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, String.Empty)
                OnChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                OnChanged()
            End Set
        End Property

        Public Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

#End Region

#Region "Menú de aplicación, barra rápida y búsqueda"

    ''' <summary>Menú que despliega el botón de aplicación de la cinta.</summary>
    Public Class ApplicationMenu
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
            AddHandler ItemLinks.Changed, Sub(s, e) OnChanged()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Event Changed As EventHandler

        Public Property Name As String = String.Empty
        Public Property Ribbon As RibbonControl
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        Private Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnChanged()
        End Sub
    End Class

    ''' <summary>Barra de acceso rápido de la cinta.</summary>
    Public Class RibbonQuickAccessToolbar
        Public Property ShowCustomizeItem As Boolean = True
    End Class

    ''' <summary>Cuadro de búsqueda de la cinta (sólo valores del diseñador).</summary>
    Public Class RibbonSearchEditItem
        Public Property Alignment As BarItemLinkAlignment = BarItemLinkAlignment.Default
        Public Property EditWidth As Integer
        Public Property Id As Integer
        Public ReadOnly Property ImageOptions As New BarItemImageOptions
    End Class

#End Region

#Region "Cinta"

    ''' <summary>
    ''' Cinta de opciones. Arriba una franja de menú con el botón de aplicación (despliega el
    ''' ApplicationMenu) y una pestaña por página; debajo una barra con los botones de la página
    ''' seleccionada, un separador entre grupos. Pulsar un botón lanza el ItemClick de su elemento.
    ''' </summary>
    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _header As MenuStrip
        Private ReadOnly _pageStrip As ToolStrip
        Private ReadOnly _pages As RibbonPageCollection
        Private ReadOnly _subscribedItems As New HashSet(Of BarItem)
        Private _selectedPage As RibbonPage
        Private _appMenu As Object
        Private _statusBar As RibbonStatusBar
        Private _initCount As Integer
        Private _queued As Boolean

        Public Sub New()
            _pages = New RibbonPageCollection(Me)
            SetStyle(ControlStyles.Selectable, True)
            TabStop = False
            Dock = DockStyle.Top

            _pageStrip = New ToolStrip With {
                .Dock = DockStyle.Fill,
                .GripStyle = ToolStripGripStyle.Hidden,
                .ImageScalingSize = New Size(32, 32),
                .CanOverflow = True,
                .TabStop = False}
            _header = New MenuStrip With {.Dock = DockStyle.Top, .TabStop = False}
            Controls.Add(_pageStrip)
            Controls.Add(_header)
            Size = New Size(300, 96)
        End Sub

        Public Event SelectedPageChanged As EventHandler

#Region "Propiedades"

        Public ReadOnly Property Items As New RibbonBarItems
        Public ReadOnly Property Pages As RibbonPageCollection
            Get
                Return _pages
            End Get
        End Property

        ''' <summary>
        ''' The stub only creates this item and never shows it, so the ribbon here has no collapse
        ''' button, unlike DevExpress, where this item is the button that minimizes and restores the
        ''' ribbon.
        ''' </summary>
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem
        ''' <summary>
        ''' The stub only stores ShowCustomizeItem and draws no quick access toolbar, unlike
        ''' DevExpress, which shows that toolbar as part of the ribbon.
        ''' </summary>
        Public ReadOnly Property Toolbar As New RibbonQuickAccessToolbar
        ''' <summary>
        ''' The stub only stores these values and draws no search box, unlike DevExpress, where this
        ''' item is the ribbon's search editor.
        ''' </summary>
        Public ReadOnly Property SearchEditItem As New RibbonSearchEditItem
        Public ReadOnly Property ApplicationButtonImageOptions As New DevExpress.Utils.ImageOptions
        Public Property ApplicationCaption As String
        Public Property ApplicationIcon As Bitmap
        Public Property ItemLinksPersistInFile As Boolean
        ''' <summary>
        ''' The stub stores this value and never reads it, unlike DevExpress, where MaxItemId tracks
        ''' the largest Id given to the ribbon's items.
        ''' </summary>
        Public Property MaxItemId As Integer

        ''' <summary>Imágenes grandes (ImageCollection) de los botones por LargeImageIndex.</summary>
        Public Property LargeImages As Object

        ''' <summary>Imágenes pequeñas (ImageCollection) de los elementos por ImageIndex.</summary>
        Public Property Images As Object

        ''' <summary>Menú (ApplicationMenu) que despliega el botón de aplicación.</summary>
        Public Property ApplicationButtonDropDownControl As Object
            Get
                Return _appMenu
            End Get
            Set(value As Object)
                Dim anterior As ApplicationMenu = TryCast(_appMenu, ApplicationMenu)
                If anterior IsNot Nothing Then RemoveHandler anterior.Changed, AddressOf OnContentChanged
                _appMenu = value
                Dim menu As ApplicationMenu = TryCast(value, ApplicationMenu)
                If menu IsNot Nothing Then
                    menu.Ribbon = Me
                    AddHandler menu.Changed, AddressOf OnContentChanged
                End If
                RequestRebuild()
            End Set
        End Property

        ''' <summary>Barra de estado asociada (la asigna RibbonStatusBar.Ribbon).</summary>
        Public Property StatusBar As RibbonStatusBar
            Get
                Return _statusBar
            End Get
            Set(value As RibbonStatusBar)
                If _statusBar Is value Then Exit Property
                _statusBar = value
                If value IsNot Nothing AndAlso value.Ribbon IsNot Me Then value.Ribbon = Me
            End Set
        End Property

        ''' <summary>Página cuyos botones se muestran.</summary>
        Public Property SelectedPage As RibbonPage
            Get
                Return _selectedPage
            End Get
            Set(value As RibbonPage)
                If value IsNot Nothing AndAlso Not _pages.Contains(value) Then Exit Property
                If _selectedPage Is value Then Exit Property
                _selectedPage = value
                RequestRebuild()
                RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
            End Set
        End Property

#End Region

#Region "Inicialización y repintado"

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then
                Rebuild()
            End If
        End Sub

        Friend Sub OnPagesChanged()
            If _selectedPage Is Nothing OrElse Not _pages.Contains(_selectedPage) Then
                _selectedPage = Nothing
                For Each page As RibbonPage In _pages
                    If page.Visible Then
                        _selectedPage = page
                        Exit For
                    End If
                Next
            End If
            RequestRebuild()
        End Sub

        Private Sub OnContentChanged(sender As Object, e As EventArgs)
            RequestRebuild()
        End Sub

        ''' <summary>Pide reconstruir la cinta; se hace una sola vez, después del evento en curso.</summary>
        Friend Sub RequestRebuild()
            If _initCount > 0 OrElse Not IsHandleCreated OrElse IsDisposed Then Exit Sub
            If _queued Then Exit Sub
            _queued = True
            BeginInvoke(New MethodInvoker(Sub()
                                              _queued = False
                                              If Not IsDisposed Then Rebuild()
                                          End Sub))
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub

        ''' <summary>Vuelve a crear las pestañas, el menú de aplicación y los botones de la página seleccionada.</summary>
        Public Sub Rebuild()
            If IsDisposed Then Exit Sub
            _header.SuspendLayout()
            _pageStrip.SuspendLayout()
            Try
                LimpiarItems(_header.Items)
                LimpiarItems(_pageStrip.Items)

                ' Botón de aplicación con su menú
                Dim menu As ApplicationMenu = TryCast(_appMenu, ApplicationMenu)
                If menu IsNot Nothing Then
                    ' Here ApplicationCaption, or the fixed text when it is empty, labels the
                    ' application button, unlike DevExpress, where ApplicationCaption is text
                    ' shown in the RibbonForm's title bar rather than on this button.
                    Dim appButton As New ToolStripMenuItem(If(String.IsNullOrEmpty(ApplicationCaption), "Menú", ApplicationCaption)) With {
                        .Image = If(ApplicationButtonImageOptions.Image, CType(ApplicationIcon, Image)),
                        .Tag = menu}
                    AgregarVinculosMenu(appButton.DropDownItems, menu.ItemLinks)
                    _header.Items.Add(appButton)
                End If

                ' Una pestaña por página visible
                For Each page As RibbonPage In _pages
                    If Not page.Visible Then Continue For
                    Dim pagina As RibbonPage = page
                    Dim tab As New ToolStripMenuItem(page.Text) With {.Checked = page Is _selectedPage, .Tag = page}
                    If page Is _selectedPage Then tab.Font = New Font(_header.Font, FontStyle.Bold)
                    AddHandler tab.Click, Sub(s, e) SelectedPage = pagina
                    _header.Items.Add(tab)
                Next

                ' Botones de la página seleccionada, grupo por grupo
                If _selectedPage IsNot Nothing Then
                    Dim primero As Boolean = True
                    For Each group As RibbonPageGroup In _selectedPage.Groups
                        If Not group.Visible Then Continue For
                        ' The stub draws each group only as a separator and never shows its
                        ' caption, unlike DevExpress, which draws each group's caption beneath its
                        ' buttons.
                        If Not primero Then _pageStrip.Items.Add(New ToolStripSeparator())
                        primero = False
                        For Each link As BarItemLink In group.ItemLinks
                            If Not link.IsVisible Then Continue For
                            _pageStrip.Items.Add(CrearBoton(link, group))
                        Next
                    Next
                End If
            Finally
                _pageStrip.ResumeLayout()
                _header.ResumeLayout()
            End Try
        End Sub

        Private Shared Sub LimpiarItems(ByVal items As ToolStripItemCollection)
            Dim anteriores As New List(Of ToolStripItem)
            For Each item As ToolStripItem In items
                anteriores.Add(item)
            Next
            items.Clear()
            For Each item As ToolStripItem In anteriores
                item.Dispose()
            Next
        End Sub

        ''' <summary>Se suscribe una sola vez a los cambios de cada elemento mostrado.</summary>
        Private Sub Suscribir(ByVal item As BarItem)
            If _subscribedItems.Add(item) Then AddHandler item.Changed, AddressOf OnContentChanged
        End Sub

        Private Function CrearBoton(ByVal link As BarItemLink, ByVal group As RibbonPageGroup) As ToolStripItem
            Dim item As BarItem = link.Item
            Suscribir(item)
            Dim boton As ToolStripItem
            Dim contenedor As BarCustomContainerItem = TryCast(item, BarCustomContainerItem)
            If contenedor IsNot Nothing Then
                Dim desplegable As New ToolStripDropDownButton(link.Caption)
                AgregarVinculosMenu(desplegable.DropDownItems, contenedor.ItemLinks)
                boton = desplegable
            ElseIf TypeOf item Is BarStaticItem Then
                boton = New ToolStripLabel(link.Caption)
            Else
                boton = New ToolStripButton(link.Caption)
                Dim vinculo As BarItemLink = link
                AddHandler boton.Click, Sub(s, e) vinculo.PerformClick()
            End If
            boton.Image = If(link.GetLargeImage(LargeImages), item.GetSmallImage(Images))
            boton.TextImageRelation = TextImageRelation.ImageAboveText
            boton.ImageScaling = ToolStripItemImageScaling.None
            boton.Enabled = item.Enabled
            boton.Name = item.Name
            boton.Tag = link
            boton.ToolTipText = TextoSugerencia(item, group)
            Return boton
        End Function

        Private Shared Function TextoSugerencia(ByVal item As BarItem, ByVal group As RibbonPageGroup) As String
            If item.SuperTip IsNot Nothing Then
                Dim texto As String = item.SuperTip.ToString()
                If texto.Length > 0 Then Return texto
            End If
            If Not String.IsNullOrEmpty(item.Description) Then Return item.Description
            If group IsNot Nothing Then Return group.Text
            Return String.Empty
        End Function

        ''' <summary>Crea los elementos de menú de unos vínculos (submenús incluidos).</summary>
        Private Sub AgregarVinculosMenu(ByVal destino As ToolStripItemCollection, ByVal links As BarItemLinkCollection)
            For Each link As BarItemLink In links
                If Not link.IsVisible Then Continue For
                Suscribir(link.Item)
                If link.BeginGroup AndAlso destino.Count > 0 Then destino.Add(New ToolStripSeparator())
                Dim opcion As New ToolStripMenuItem(link.Caption) With {
                    .Image = If(link.Item.GetSmallImage(Images), link.GetLargeImage(LargeImages)),
                    .Enabled = link.Item.Enabled,
                    .Name = link.Item.Name,
                    .Tag = link,
                    .ToolTipText = link.Item.Description}
                Dim contenedor As BarCustomContainerItem = TryCast(link.Item, BarCustomContainerItem)
                If contenedor IsNot Nothing Then
                    AgregarVinculosMenu(opcion.DropDownItems, contenedor.ItemLinks)
                ElseIf Not TypeOf link.Item Is BarStaticItem Then
                    Dim vinculo As BarItemLink = link
                    AddHandler opcion.Click, Sub(s, e) vinculo.PerformClick()
                End If
                destino.Add(opcion)
            Next
        End Sub

#End Region

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                For Each item As BarItem In _subscribedItems
                    RemoveHandler item.Changed, AddressOf OnContentChanged
                Next
                _subscribedItems.Clear()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

#End Region

#Region "Barra de estado"

    ''' <summary>Barra de estado de un formulario con cinta: muestra sus vínculos como etiquetas y botones.</summary>
    Public Class RibbonStatusBar
        Inherits Control

        Private ReadOnly _strip As StatusStrip
        Private _ribbon As RibbonControl
        Private _queued As Boolean

        Public Sub New()
            _strip = New StatusStrip With {.Dock = DockStyle.Fill, .SizingGrip = False, .TabStop = False}
            Controls.Add(_strip)
            Dock = DockStyle.Bottom
            Size = New Size(300, 24)
            AddHandler ItemLinks.Changed, AddressOf OnLinksChanged
        End Sub

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        ''' <summary>Cinta a la que pertenece; asignarla hace que la cinta la devuelva en StatusBar.</summary>
        Public Property Ribbon As RibbonControl
            Get
                Return _ribbon
            End Get
            Set(value As RibbonControl)
                If _ribbon Is value Then Exit Property
                _ribbon = value
                If value IsNot Nothing Then value.StatusBar = Me
                OnLinksChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Sigue los cambios de vínculos y elementos: si la lista de vínculos es la misma, actualiza
        ''' textos e imágenes en su sitio (al momento, para que un Refresh los muestre); si no, rehace la barra.
        ''' </summary>
        Private Sub OnLinksChanged(sender As Object, e As EventArgs)
            If Not IsHandleCreated OrElse IsDisposed Then Exit Sub
            If InvokeRequired Then
                If _queued Then Exit Sub
                _queued = True
                BeginInvoke(New MethodInvoker(Sub()
                                                  _queued = False
                                                  If Not IsDisposed Then Sincronizar()
                                              End Sub))
                Exit Sub
            End If
            Sincronizar()
        End Sub

        Private Sub Sincronizar()
            Dim visibles As New List(Of BarItemLink)
            For Each link As BarItemLink In ItemLinks
                If link.IsVisible Then visibles.Add(link)
            Next
            Dim igual As Boolean = visibles.Count = _strip.Items.Count
            If igual Then
                For i As Integer = 0 To visibles.Count - 1
                    If _strip.Items(i).Tag IsNot visibles(i) Then
                        igual = False
                        Exit For
                    End If
                Next
            End If
            If Not igual Then
                Rebuild()
                Exit Sub
            End If
            Dim images As Object = If(_ribbon IsNot Nothing, _ribbon.Images, Nothing)
            For i As Integer = 0 To visibles.Count - 1
                Dim etiqueta As ToolStripItem = _strip.Items(i)
                etiqueta.Text = visibles(i).Caption
                etiqueta.Image = visibles(i).Item.GetSmallImage(images)
                etiqueta.Enabled = visibles(i).Item.Enabled
            Next
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub

        ''' <summary>Vuelve a crear las etiquetas de la barra a partir de ItemLinks.</summary>
        Public Sub Rebuild()
            Dim images As Object = If(_ribbon IsNot Nothing, _ribbon.Images, Nothing)
            _strip.SuspendLayout()
            Try
                Dim anteriores As New List(Of ToolStripItem)
                For Each item As ToolStripItem In _strip.Items
                    anteriores.Add(item)
                Next
                _strip.Items.Clear()
                For Each item As ToolStripItem In anteriores
                    item.Dispose()
                Next
                For Each link As BarItemLink In ItemLinks
                    If Not link.IsVisible Then Continue For
                    Dim etiqueta As ToolStripItem
                    If TypeOf link.Item Is BarStaticItem Then
                        etiqueta = New ToolStripStatusLabel(link.Caption)
                    Else
                        Dim vinculo As BarItemLink = link
                        etiqueta = New ToolStripButton(link.Caption)
                        AddHandler etiqueta.Click, Sub(s, ev) vinculo.PerformClick()
                    End If
                    etiqueta.Image = link.Item.GetSmallImage(images)
                    etiqueta.Enabled = link.Item.Enabled
                    etiqueta.Name = link.Item.Name
                    etiqueta.Tag = link
                    _strip.Items.Add(etiqueta)
                Next
            Finally
                _strip.ResumeLayout()
            End Try
        End Sub

    End Class

#End Region

End Namespace
