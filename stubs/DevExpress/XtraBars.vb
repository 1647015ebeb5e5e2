' Stand-in for DevExpress.XtraBars (bar items, item links, link collections): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraBars

#Region "Enumeradores"

    ''' <summary>Cuándo se muestra un elemento de barra.</summary>
    Public Enum BarItemVisibility
        Always = 0
        Never = 1
        OnlyInRuntime = 3
    End Enum

    ''' <summary>Alineación de un vínculo dentro de su barra.</summary>
    Public Enum BarItemLinkAlignment
        [Default] = 0
        Left = 1
        Right = 2
    End Enum

    ''' <summary>Forma de pintar un elemento (texto, imagen o ambos).</summary>
    Public Enum BarItemPaintStyle
        Standard = 0
    End Enum

    ''' <summary>Valores de un vínculo que el usuario redefinió respecto a su elemento.</summary>
    <Flags>
    Public Enum BarLinkUserDefines
        None = 0
        KeyTip = 16
    End Enum

#End Region

#Region "Eventos"

    ''' <summary>Argumentos de ItemClick.</summary>
    Public Class ItemClickEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub ItemClickEventHandler(ByVal sender As Object, ByVal e As ItemClickEventArgs)

#End Region

#Region "Opciones de imagen"

    ''' <summary>Imágenes de un elemento de barra: pequeña y grande, directas o por índice.</summary>
    Public Class BarItemImageOptions
        Inherits DevExpress.Utils.ImageOptions

        Public Property LargeImage As Image
        Public Property LargeImageIndex As Integer = -1
    End Class

#End Region

#Region "Elementos"

    ''' <summary>
    ''' Elemento de barra o de cinta. Lo muestran sus vínculos (BarItemLink); cualquier cambio de
    ''' Caption, Enabled, Visibility o imagen se notifica con <see cref="Changed"/> para que se repinte.
    ''' </summary>
    Public MustInherit Class BarItem
        Inherits Component

        Private _caption As String = String.Empty
        Private _enabled As Boolean = True
        Private _visibility As BarItemVisibility = BarItemVisibility.Always
        Private _imageIndex As Integer = -1
        Private _largeImageIndex As Integer = -1

        Public Sub New()
        End Sub

        Public Event ItemClick As ItemClickEventHandler

        ''' <summary>Se produce al cambiar algo visible del elemento.</summary>
        Public Event Changed As EventHandler

        Public Property Name As String = String.Empty
        Public Property Id As Integer
        Public Property Description As String = String.Empty
        Public Property SuperTip As DevExpress.Utils.SuperToolTip
        Public ReadOnly Property ImageOptions As New BarItemImageOptions

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, String.Empty)
                OnChanged()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                OnChanged()
            End Set
        End Property

        Public Property Visibility As BarItemVisibility
            Get
                Return _visibility
            End Get
            Set(value As BarItemVisibility)
                _visibility = value
                OnChanged()
            End Set
        End Property

        Public Property ImageIndex As Integer
            Get
                Return _imageIndex
            End Get
            Set(value As Integer)
                _imageIndex = value
                ImageOptions.ImageIndex = value
                OnChanged()
            End Set
        End Property

        Public Property LargeImageIndex As Integer
            Get
                Return _largeImageIndex
            End Get
            Set(value As Integer)
                _largeImageIndex = value
                ImageOptions.LargeImageIndex = value
                OnChanged()
            End Set
        End Property

        ''' <summary>True cuando el elemento se muestra en tiempo de ejecución.</summary>
        Public ReadOnly Property IsVisible As Boolean
            Get
                Return _visibility = BarItemVisibility.Always OrElse _visibility = BarItemVisibility.OnlyInRuntime
            End Get
        End Property

        ''' <summary>Simula un clic: lanza ItemClick si el elemento está habilitado.</summary>
        Public Sub PerformClick()
            If Not _enabled Then Exit Sub
            OnItemClick(New ItemClickEventArgs())
        End Sub

        Protected Overridable Sub OnItemClick(ByVal e As ItemClickEventArgs)
            RaiseEvent ItemClick(Me, e)
        End Sub

        ''' <summary>Avisa a quienes muestran el elemento de que debe repintarse.</summary>
        Public Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Imagen pequeña a mostrar: la directa o la de <paramref name="images"/> por índice.</summary>
        Public Function GetSmallImage(ByVal images As Object) As Image
            If ImageOptions.Image IsNot Nothing Then Return ImageOptions.Image
            Return DevExpress.Utils.ImageCollection.GetImageListImage(images, ImageOptions.ImageIndex)
        End Function

        ''' <summary>Imagen grande a mostrar: la directa o la de <paramref name="largeImages"/> por índice.</summary>
        Public Function GetLargeImage(ByVal largeImages As Object) As Image
            If ImageOptions.LargeImage IsNot Nothing Then Return ImageOptions.LargeImage
            Return DevExpress.Utils.ImageCollection.GetImageListImage(largeImages, ImageOptions.LargeImageIndex)
        End Function

        ''' <summary>Crea el vínculo adecuado para este elemento.</summary>
        Protected Friend Overridable Function CreateLink() As BarItemLink
            Return New BarItemLink(Me)
        End Function

    End Class

    ''' <summary>Botón de barra o de cinta.</summary>
    Public Class BarButtonItem
        Inherits BarItem
    End Class

    ''' <summary>Texto estático (p. ej. en la barra de estado).</summary>
    Public Class BarStaticItem
        Inherits BarItem
    End Class

    ''' <summary>Elemento que contiene vínculos a otros elementos.</summary>
    Public MustInherit Class BarCustomContainerItem
        Inherits BarItem

        Private ReadOnly _itemLinks As New BarItemLinkCollection
        Private ReadOnly _linksPersistInfo As LinksInfo

        Public Sub New()
            _linksPersistInfo = New LinksInfo(_itemLinks)
            AddHandler _itemLinks.Changed, Sub(s, e) OnChanged()
        End Sub

        Public ReadOnly Property ItemLinks As BarItemLinkCollection
            Get
                Return _itemLinks
            End Get
        End Property

        ''' <summary>Vínculos tal como los guarda el diseñador; AddRange los añade a ItemLinks.</summary>
        Public ReadOnly Property LinksPersistInfo As LinksInfo
            Get
                Return _linksPersistInfo
            End Get
        End Property
    End Class

    ''' <summary>Submenú: despliega sus vínculos.</summary>
    Public Class BarSubItem
        Inherits BarCustomContainerItem

        Protected Friend Overrides Function CreateLink() As BarItemLink
            Return New BarSubItemLink(Me)
        End Function
    End Class

    ''' <summary>Contenedor que muestra sus vínculos en línea.</summary>
    Public Class BarLinkContainerItem
        Inherits BarCustomContainerItem
    End Class

#End Region

#Region "Vínculos"

    ''' <summary>Aparición de un elemento en una barra, grupo o menú.</summary>
    Public Class BarItemLink

        Private _caption As String

        Public Sub New(ByVal item As BarItem)
            _item = item
        End Sub

        Private ReadOnly _item As BarItem

        Public ReadOnly Property Item As BarItem
            Get
                Return _item
            End Get
        End Property

        ''' <summary>Texto del vínculo; sin asignar es el Caption del elemento.</summary>
        Public Property Caption As String
            Get
                If _caption Is Nothing Then Return _item.Caption
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                _item.OnChanged()
            End Set
        End Property

        Public Property KeyTip As String = String.Empty
        Public Property BeginGroup As Boolean
        Public Property Visible As Boolean = True
        Public ReadOnly Property ImageOptions As New BarItemImageOptions

        ''' <summary>Imagen grande del vínculo: la propia si tiene índice, si no la del elemento.</summary>
        Public Function GetLargeImage(ByVal largeImages As Object) As Image
            If ImageOptions.LargeImage IsNot Nothing Then Return ImageOptions.LargeImage
            If ImageOptions.LargeImageIndex >= 0 Then
                Dim img As Image = DevExpress.Utils.ImageCollection.GetImageListImage(largeImages, ImageOptions.LargeImageIndex)
                If img IsNot Nothing Then Return img
            End If
            Return _item.GetLargeImage(largeImages)
        End Function

        ''' <summary>Simula un clic sobre el vínculo.</summary>
        Public Sub PerformClick()
            _item.PerformClick()
        End Sub

        ''' <summary>True cuando el vínculo y su elemento se muestran.</summary>
        Public ReadOnly Property IsVisible As Boolean
            Get
                Return Visible AndAlso _item.IsVisible
            End Get
        End Property
    End Class

    ''' <summary>Vínculo a un submenú.</summary>
    Public Class BarSubItemLink
        Inherits BarItemLink

        Public Sub New(ByVal item As BarSubItem)
            MyBase.New(item)
        End Sub

        Public Shadows ReadOnly Property Item As BarSubItem
            Get
                Return DirectCast(MyBase.Item, BarSubItem)
            End Get
        End Property
    End Class

    ''' <summary>Lista ordenada de vínculos; avisa con <see cref="Changed"/> de cada alta o baja.</summary>
    Public Class BarItemLinkCollection
        Implements IEnumerable(Of BarItemLink)

        Private ReadOnly _links As New List(Of BarItemLink)

        Public Event Changed As EventHandler

        Public ReadOnly Property Count As Integer
            Get
                Return _links.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As BarItemLink
            Get
                Return _links(index)
            End Get
        End Property

        ''' <summary>Añade un vínculo al elemento al final de la lista.</summary>
        Public Function Add(ByVal item As BarItem) As BarItemLink
            Return Insert(_links.Count, item)
        End Function

        ''' <summary>Inserta un vínculo al elemento delante del vínculo <paramref name="beforeLink"/> (al final si no está).</summary>
        Public Function Insert(ByVal beforeLink As BarItemLink, ByVal item As BarItem) As BarItemLink
            Dim index As Integer = _links.IndexOf(beforeLink)
            If index < 0 Then index = _links.Count
            Return Insert(index, item)
        End Function

        ''' <summary>Inserta un vínculo al elemento en la posición indicada.</summary>
        Public Function Insert(ByVal index As Integer, ByVal item As BarItem) As BarItemLink
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            If index < 0 OrElse index > _links.Count Then index = _links.Count
            Dim link As BarItemLink = item.CreateLink()
            _links.Insert(index, link)
            AddHandler item.Changed, AddressOf OnItemChanged
            OnChanged()
            Return link
        End Function

        Private Sub OnItemChanged(sender As Object, e As EventArgs)
            OnChanged()
        End Sub

        Private Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of BarItemLink) Implements IEnumerable(Of BarItemLink).GetEnumerator
            Return _links.GetEnumerator()
        End Function

        Private Function GetEnumeratorNoGenerico() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _links.GetEnumerator()
        End Function
    End Class

    ''' <summary>Datos guardados por el diseñador para un vínculo de un submenú.</summary>
    Public Class LinkPersistInfo

        Public Sub New(ByVal item As BarItem)
            Me.New(item, False)
        End Sub

        Public Sub New(ByVal item As BarItem, ByVal beginGroup As Boolean)
            Me.Item = item
            Me.BeginGroup = beginGroup
            Me.Visible = True
        End Sub

        Public Sub New(ByVal userDefine As BarLinkUserDefines, ByVal item As BarItem, ByVal keyTip As String,
                       ByVal beginGroup As Boolean, ByVal mostRecentlyUsed As Boolean, ByVal visible As Boolean,
                       ByVal width As Integer, ByVal userGlyph As Image, ByVal paintStyle As BarItemPaintStyle,
                       ByVal userCaption As String, ByVal userDescription As String)
            Me.New(item, beginGroup)
            Me.KeyTip = keyTip
            Me.Visible = visible
            Me.UserGlyph = userGlyph
            Me.UserCaption = userCaption
        End Sub

        Public Property Item As BarItem
        Public Property KeyTip As String = String.Empty
        Public Property BeginGroup As Boolean
        Public Property Visible As Boolean
        Public Property UserGlyph As Image
        Public Property UserCaption As String = String.Empty

        ''' <summary>Crea el vínculo en <paramref name="links"/> con los valores guardados.</summary>
        Public Function CreateLink(ByVal links As BarItemLinkCollection) As BarItemLink
            Dim link As BarItemLink = links.Add(Item)
            link.BeginGroup = BeginGroup
            link.Visible = Visible
            If Not String.IsNullOrEmpty(KeyTip) Then link.KeyTip = KeyTip
            If Not String.IsNullOrEmpty(UserCaption) Then link.Caption = UserCaption
            If UserGlyph IsNot Nothing Then link.ImageOptions.Image = UserGlyph
            Return link
        End Function
    End Class

    ''' <summary>Lista de <see cref="LinkPersistInfo"/> de un contenedor; cada alta crea su vínculo.</summary>
    Public Class LinksInfo
        Inherits DevExpress.Utils.ItemCollection(Of LinkPersistInfo)

        Private ReadOnly _links As BarItemLinkCollection

        Public Sub New(ByVal links As BarItemLinkCollection)
            _links = links
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As LinkPersistInfo)
            MyBase.InsertItem(index, item)
            If item IsNot Nothing AndAlso item.Item IsNot Nothing Then item.CreateLink(_links)
        End Sub
    End Class

#End Region

End Namespace
