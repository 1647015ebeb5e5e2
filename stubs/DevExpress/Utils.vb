' Stand-in for DevExpress.Utils (appearance, images, tool tips, shared enums): plain System.Windows.Forms underneath.
Namespace DevExpress.Utils

#Region "Enumeradores"

    ''' <summary>Valor booleano de tres estados que usan las opciones de los controles.</summary>
    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    ''' <summary>Alineación horizontal de textos e imágenes.</summary>
    Public Enum HorzAlignment
        [Default] = 0
        Near = 1
        Center = 2
        Far = 3
    End Enum

    ''' <summary>Ajuste de línea de un texto.</summary>
    Public Enum WordWrap
        [Default] = 0
        Wrap = 1
    End Enum

    ''' <summary>Posición de un elemento respecto a otro (p. ej. el título de un elemento de diseño).</summary>
    Public Enum Locations
        [Default] = 0
        Top = 2
        Right = 3
        Bottom = 4
    End Enum

    ''' <summary>Punto de anclaje de una sugerencia.</summary>
    Public Enum ToolTipAnchor
        [Default] = 0
    End Enum

#End Region

#Region "Apariencia"

    ''' <summary>Indica qué valores de un <see cref="AppearanceObject"/> se aplican.</summary>
    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseImage As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    ''' <summary>Opciones de texto de una apariencia.</summary>
    Public Class TextOptions
        Public Property HAlignment As HorzAlignment = HorzAlignment.Default
        Public Property WordWrap As WordWrap = WordWrap.Default
    End Class

    ''' <summary>
    ''' Apariencia de un elemento: colores, fuente, imagen y opciones de texto.
    ''' Los valores sólo se aplican cuando su opción Use* está activa (o cuando se asignan en tiempo de ejecución).
    ''' </summary>
    Public Class AppearanceObject

        Private _font As Font

        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Image As Image
        Public Property FontStyleDelta As FontStyle = FontStyle.Regular
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions

        ''' <summary>Fuente de la apariencia; sin asignar devuelve la fuente por defecto de los controles.</summary>
        Public Property Font As Font
            Get
                If _font Is Nothing Then Return Control.DefaultFont
                Return _font
            End Get
            Set(value As Font)
                _font = value
            End Set
        End Property

        ''' <summary>Devuelve la fuente a usar partiendo de <paramref name="baseFont"/>: la propia (si UseFont) más FontStyleDelta.</summary>
        Public Function GetFont(ByVal baseFont As Font) As Font
            Dim resultado As Font = If(Options.UseFont AndAlso _font IsNot Nothing, _font, baseFont)
            If FontStyleDelta <> FontStyle.Regular AndAlso resultado IsNot Nothing Then
                resultado = New Font(resultado, resultado.Style Or FontStyleDelta)
            End If
            Return resultado
        End Function

        ''' <summary>Aplica la fuente y los colores activos a un control de WinForms.</summary>
        Public Sub ApplyTo(ByVal ctrl As Control)
            If ctrl Is Nothing Then Exit Sub
            If Options.UseFont AndAlso _font IsNot Nothing Then ctrl.Font = _font
            If Options.UseForeColor AndAlso Not ForeColor.IsEmpty Then ctrl.ForeColor = ForeColor
            If Options.UseBackColor AndAlso Not BackColor.IsEmpty Then ctrl.BackColor = BackColor
        End Sub

    End Class

    ''' <summary>Apariencia que el diseñador pasa a los botones de los editores.</summary>
    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

#End Region

#Region "Imágenes"

    ''' <summary>Contenido binario de una colección de imágenes tal como lo guarda un archivo de recursos.</summary>
    <Serializable>
    Public Class ImageCollectionStreamer
        Public ReadOnly Property Images As New List(Of Image)
    End Class

    ''' <summary>Lista de imágenes de un <see cref="ImageCollection"/>, accesible por índice.</summary>
    Public Class ImageCollectionImages
        Implements IEnumerable

        Private ReadOnly _imagenes As New List(Of Image)

        ''' <summary>Imagen en la posición indicada; Nothing fuera de rango.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Image
            Get
                If index < 0 OrElse index >= _imagenes.Count Then Return Nothing
                Return _imagenes(index)
            End Get
        End Property

        Public Sub Add(ByVal img As Image)
            _imagenes.Add(img)
        End Sub

        ''' <summary>Inserta una imagen; un índice fuera de rango se ajusta al final de la lista.</summary>
        Public Sub Insert(ByVal index As Integer, ByVal img As Image)
            If index < 0 Then index = 0
            If index > _imagenes.Count Then index = _imagenes.Count
            _imagenes.Insert(index, img)
        End Sub

        ''' <summary>Nombre que el diseñador da a una imagen (nada busca imágenes por nombre).</summary>
        Public Sub SetKeyName(ByVal index As Integer, ByVal key As String)
        End Sub

        Public Sub Clear()
            _imagenes.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _imagenes.GetEnumerator()
        End Function

    End Class

    ''' <summary>Colección de imágenes que comparten varios controles (botones, columnas, barra de estado).</summary>
    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize

        Private _stream As ImageCollectionStreamer

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property ImageSize As Size = New Size(16, 16)

        Public ReadOnly Property Images As New ImageCollectionImages

        ''' <summary>Imágenes leídas de recursos; Nothing (recursos vacíos) deja la colección vacía.</summary>
        Public Property ImageStream As ImageCollectionStreamer
            Get
                Return _stream
            End Get
            Set(value As ImageCollectionStreamer)
                _stream = value
                If value Is Nothing Then Exit Property
                Images.Clear()
                For i As Integer = 0 To value.Images.Count - 1
                    Images.Add(value.Images(i))
                Next
            End Set
        End Property

        ''' <summary>Inserta una imagen de los recursos del proyecto; el índice se ajusta al tamaño actual.</summary>
        Public Sub InsertImage(ByVal img As Image, ByVal name As String, ByVal resourceType As Type, ByVal index As Integer)
            Images.Insert(index, img)
        End Sub

        Public Sub InsertImage(ByVal img As Image, ByVal name As String, ByVal resourceType As Type, ByVal index As Integer, ByVal resourceName As String)
            Images.Insert(index, img)
        End Sub

        ''' <summary>Devuelve la imagen de un índice de una colección dada como Object (ImageCollection o ImageList).</summary>
        Public Shared Function GetImageListImage(ByVal images As Object, ByVal index As Integer) As Image
            If index < 0 OrElse images Is Nothing Then Return Nothing
            If TypeOf images Is ImageCollection Then Return DirectCast(images, ImageCollection).Images(index)
            If TypeOf images Is ImageList Then
                Dim lista As ImageList = DirectCast(images, ImageList)
                If index < lista.Images.Count Then Return lista.Images(index)
            End If
            Return Nothing
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

    ''' <summary>Imagen de un elemento: imagen directa o índice en una colección.</summary>
    Public Class ImageOptions
        Public Property Image As Image
        Public Property ImageIndex As Integer = -1
        Public Property ImageList As Object
        Public Property Images As Object
        Public Property AllowGlyphSkinning As DefaultBoolean = DefaultBoolean.Default

        ''' <summary>Imagen a mostrar: la directa o la del índice en ImageList/Images.</summary>
        Public Overridable Function GetImage() As Image
            If Image IsNot Nothing Then Return Image
            Dim resultado As Image = ImageCollection.GetImageListImage(ImageList, ImageIndex)
            If resultado Is Nothing Then resultado = ImageCollection.GetImageListImage(Images, ImageIndex)
            Return resultado
        End Function
    End Class

    ''' <summary>Imágenes de una casilla de verificación por estado.</summary>
    Public Class CheckEditImageOptions
        Inherits ImageOptions
        Public Property ImageChecked As Image
        Public Property ImageUnchecked As Image
        Public Property ImageGrayed As Image
    End Class

    ''' <summary>Imagen de la cabecera de una columna.</summary>
    Public Class GridColumnImageOptions
        Inherits ImageOptions
        Public Property Alignment As StringAlignment = StringAlignment.Near
    End Class

    ''' <summary>Imagen de un botón simple.</summary>
    Public Class SimpleButtonImageOptions
        Inherits ImageOptions
    End Class

#End Region

#Region "Sugerencias (SuperToolTip)"

    ''' <summary>Elemento base de una sugerencia.</summary>
    Public MustInherit Class BaseToolTipItem
        Public Property LeftIndent As Integer
        Public Property Text As String = String.Empty
    End Class

    Public Class ToolTipItem
        Inherits BaseToolTipItem
    End Class

    Public Class ToolTipTitleItem
        Inherits BaseToolTipItem
    End Class

    Public Class ToolTipSeparatorItem
        Inherits BaseToolTipItem
    End Class

    ''' <summary>Colección que el diseñador llena con AddRange, elemento por elemento.</summary>
    Public Class ItemCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Public Sub AddRange(ByVal items As T())
            If items Is Nothing Then Exit Sub
            For Each item As T In items
                If Accepts(item) Then Add(item)
            Next
        End Sub

        Protected Overridable Function Accepts(ByVal item As T) As Boolean
            Return True
        End Function
    End Class

    ''' <summary>Colección cuyo AddRange pasa por alto Nothing y los elementos que ya tiene.</summary>
    Public Class UniqueItemCollection(Of T)
        Inherits ItemCollection(Of T)

        Protected Overrides Function Accepts(ByVal item As T) As Boolean
            Return item IsNot Nothing AndAlso Not Contains(item)
        End Function
    End Class

    ''' <summary>Elementos de una sugerencia.</summary>
    Public Class ToolTipItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseToolTipItem)
    End Class

    ''' <summary>Sugerencia de varias líneas (título, texto, separadores).</summary>
    Public Class SuperToolTip
        Public ReadOnly Property Items As New ToolTipItemCollection

        ''' <summary>Texto plano de la sugerencia: una línea por elemento con texto.</summary>
        Public Overrides Function ToString() As String
            Dim lineas As New List(Of String)
            For Each item As BaseToolTipItem In Items
                If Not String.IsNullOrEmpty(item.Text) Then lineas.Add(item.Text)
            Next
            Return String.Join(Environment.NewLine, lineas)
        End Function
    End Class

#End Region

#Region "Otros"

    ''' <summary>Atajo de teclado de un botón.</summary>
    Public Class KeyShortcut
        Public Sub New(ByVal key As Keys)
        End Sub
    End Class

    ''' <summary>Argumentos de ratón que permiten marcar el evento como atendido (Handled).</summary>
    Public Class DXMouseEventArgs
        Inherits MouseEventArgs

        Public Sub New(ByVal button As MouseButtons, ByVal clicks As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delta As Integer)
            MyBase.New(button, clicks, x, y, delta)
        End Sub

        Public Property Handled As Boolean

        ''' <summary>Devuelve los mismos argumentos si ya son DXMouseEventArgs; si no, una copia.</summary>
        Public Shared Function GetMouseArgs(ByVal e As MouseEventArgs) As DXMouseEventArgs
            If e Is Nothing Then Return Nothing
            Dim dx As DXMouseEventArgs = TryCast(e, DXMouseEventArgs)
            If dx IsNot Nothing Then Return dx
            Return New DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        End Function
    End Class

#End Region

End Namespace

Namespace DevExpress.Utils.Menu

    ''' <summary>Proveedor de menús de los editores (el código sólo importa este espacio de nombres).</summary>
    Public Interface IDXMenuManager
    End Interface

End Namespace
