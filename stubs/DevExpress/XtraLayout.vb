' Stand-in for DevExpress.XtraLayout (layout control, groups and items): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraLayout.Utils

    ''' <summary>Visibilidad de un elemento de diseño.</summary>
    Public Enum LayoutVisibility
        Always = 0
        Never = 1
        OnlyInCustomization = 2
        OnlyInRuntime = 3
    End Enum

    ''' <summary>Márgenes interiores de un elemento de diseño.</summary>
    Public Structure Padding

        Public Sub New(ByVal all As Integer)
            Me.New(all, all, all, all)
        End Sub

        Public Sub New(ByVal left As Integer, ByVal right As Integer, ByVal top As Integer, ByVal bottom As Integer)
            Me.Left = left
            Me.Right = right
            Me.Top = top
            Me.Bottom = bottom
        End Sub

        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer

        Public ReadOnly Property Width As Integer
            Get
                Return Left + Right
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return Top + Bottom
            End Get
        End Property
    End Structure

End Namespace

Namespace DevExpress.XtraLayout

#Region "Enumeradores"

    ''' <summary>Cómo se limita el tamaño de un elemento.</summary>
    Public Enum SizeConstraintsType
        [Default] = 0
        SupportHorzAlignment = 1
        Custom = 2
    End Enum

    ''' <summary>Cómo se calcula el ancho del título de un elemento.</summary>
    Public Enum TextAlignModeItem
        UseParentOptions = 0
        AutoSize = 1
        CustomSize = 2
    End Enum

#End Region

#Region "Opciones"

    Public Class LayoutControlOptionsView
        Public Property RightToLeftMirroringApplied As Boolean
        Public Property UseDefaultDragAndDropRendering As Boolean = True
    End Class

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Nullable(Of Rectangle)
    End Class

#End Region

#Region "Elementos"

    ''' <summary>
    ''' Elemento de diseño: rectángulo (Location/Size, relativo a su grupo) con título opcional.
    ''' Los cambios de Visibility, Text y Padding se aplican en su LayoutControl.
    ''' </summary>
    Public MustInherit Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize

        Private _text As String = String.Empty
        Private _textVisible As Boolean = True
        Private _visibility As DevExpress.XtraLayout.Utils.LayoutVisibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Private _padding As New DevExpress.XtraLayout.Utils.Padding(2)
        Private _ownerControl As LayoutControl

        Public Property Name As String = String.Empty
        Public Property Location As Point
        Public Property Size As Size
        ''' <summary>
        ''' MinSize, MaxSize and SizeConstraintsType are only stored in this stub and never limit a
        ''' control's size, whereas DevExpress's layout keeps an item within MinSize and MaxSize
        ''' when SizeConstraintsType is Custom.
        ''' </summary>
        Public Property MinSize As Size
        Public Property MaxSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType = SizeConstraintsType.Default
        Public Property CustomizationFormText As String = String.Empty
        Public Property AllowHotTrack As Boolean = True
        Public Property TextSize As Size
        Public Property Spacing As DevExpress.XtraLayout.Utils.Padding
        Public Property Tag As Object

        ''' <summary>Grupo que contiene al elemento (Nothing para el grupo raíz).</summary>
        Public Property Parent As LayoutControlGroup

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, String.Empty)
                NotificarCambio()
            End Set
        End Property

        Public Property TextVisible As Boolean
            Get
                Return _textVisible
            End Get
            Set(value As Boolean)
                _textVisible = value
                NotificarCambio()
            End Set
        End Property

        Public Property Padding As DevExpress.XtraLayout.Utils.Padding
            Get
                Return _padding
            End Get
            Set(value As DevExpress.XtraLayout.Utils.Padding)
                _padding = value
                NotificarCambio()
            End Set
        End Property

        ''' <summary>Never oculta el elemento y su control (en un grupo, todo su contenido).</summary>
        Public Property Visibility As DevExpress.XtraLayout.Utils.LayoutVisibility
            Get
                Return _visibility
            End Get
            Set(value As DevExpress.XtraLayout.Utils.LayoutVisibility)
                _visibility = value
                NotificarCambio()
            End Set
        End Property

        ''' <summary>True si el elemento se muestra: su Visibility y la de todos sus grupos lo permiten.</summary>
        Public ReadOnly Property Visible As Boolean
            Get
                If _visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never OrElse
                   _visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization Then Return False
                If Parent IsNot Nothing Then Return Parent.IsChildShown(Me)
                Return True
            End Get
        End Property

        ''' <summary>LayoutControl que muestra el elemento.</summary>
        Public ReadOnly Property Owner As LayoutControl
            Get
                Dim actual As BaseLayoutItem = Me
                While actual.Parent IsNot Nothing
                    actual = actual.Parent
                End While
                Return actual._ownerControl
            End Get
        End Property

        Friend Sub SetOwnerControl(ByVal owner As LayoutControl)
            _ownerControl = owner
        End Sub

        Protected Sub NotificarCambio()
            Dim duenio As LayoutControl = Owner
            If duenio IsNot Nothing Then duenio.OnItemChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Elemento que coloca un control con su título.</summary>
    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Private _control As Control

        Public Sub New()
        End Sub

        Public Sub New(ByVal parent As LayoutControl, ByVal control As Control)
            _control = control
            If parent IsNot Nothing AndAlso parent.Root IsNot Nothing Then parent.Root.Items.Add(Me)
        End Sub

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(value As Control)
                _control = value
                NotificarCambio()
            End Set
        End Property

        Public ReadOnly Property AppearanceItemCaption As New DevExpress.Utils.AppearanceObject
        Public Property TextAlignMode As TextAlignModeItem = TextAlignModeItem.UseParentOptions
        Public Property TextLocation As DevExpress.Utils.Locations = DevExpress.Utils.Locations.Default
        Public Property TextToControlDistance As Integer = 5
    End Class

    ''' <summary>Espacio vacío.</summary>
    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
    End Class

    ''' <summary>Línea separadora.</summary>
    Public Class SimpleSeparator
        Inherits BaseLayoutItem
    End Class

    ''' <summary>Divisor entre elementos.</summary>
    Public Class SplitterItem
        Inherits BaseLayoutItem
    End Class

    ''' <summary>Elementos de un grupo; cada alta fija el grupo como Parent del elemento.</summary>
    Public Class LayoutGroupItemCollection
        Inherits DevExpress.Utils.UniqueItemCollection(Of BaseLayoutItem)

        Private ReadOnly _group As LayoutControlGroup

        Public Sub New(ByVal group As LayoutControlGroup)
            _group = group
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseLayoutItem)
            MyBase.InsertItem(index, item)
            item.Parent = _group
            Dim duenio As LayoutControl = _group.Owner
            If duenio IsNot Nothing Then duenio.OnItemChanged()
        End Sub
    End Class

    ''' <summary>Grupo de elementos (el Root de un LayoutControl es un grupo).</summary>
    Public Class LayoutControlGroup
        Inherits BaseLayoutItem

        Public Sub New()
            Items = New LayoutGroupItemCollection(Me)
        End Sub

        Public ReadOnly Property Items As LayoutGroupItemCollection
        Public Property GroupBordersVisible As Boolean = True
        Public Property EnableIndentsWithoutBorders As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default

        ''' <summary>True si el hijo indicado se muestra dentro de este grupo.</summary>
        Friend Overridable Function IsChildShown(ByVal child As BaseLayoutItem) As Boolean
            Return Visible
        End Function
    End Class

    ''' <summary>Grupo con pestañas: sólo se muestra la página (grupo) seleccionada.</summary>
    Public Class TabbedControlGroup
        Inherits LayoutControlGroup

        Private _selected As LayoutControlGroup

        Public Sub New()
            TabPages = New LayoutGroupItemCollection(Me)
        End Sub

        Public ReadOnly Property TabPages As LayoutGroupItemCollection

        Public Property SelectedTabPage As LayoutControlGroup
            Get
                If _selected Is Nothing AndAlso TabPages.Count > 0 Then Return TryCast(TabPages(0), LayoutControlGroup)
                Return _selected
            End Get
            Set(value As LayoutControlGroup)
                _selected = value
                NotificarCambio()
            End Set
        End Property

        Public Property SelectedTabPageIndex As Integer
            Get
                Return TabPages.IndexOf(SelectedTabPage)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < TabPages.Count Then SelectedTabPage = TryCast(TabPages(value), LayoutControlGroup)
            End Set
        End Property

        Friend Overrides Function IsChildShown(ByVal child As BaseLayoutItem) As Boolean
            If Not Visible Then Return False
            If TabPages.Contains(child) Then Return child Is SelectedTabPage
            Return True
        End Function
    End Class

#End Region

#Region "LayoutControl"

    ''' <summary>
    ''' Contenedor que muestra los controles de sus elementos. Los controles quedan donde los puso el
    ''' diseñador; el control pone el título de cada elemento junto a su control, oculta los controles
    ''' de los elementos con Visibility = Never y, como el de DevExpress, llena su área con ellos (Ajustar).
    ''' </summary>
    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize

        Private _root As LayoutControlGroup
        Private _initCount As Integer
        Private _updateCount As Integer
        Private _aplicando As Boolean
        Private _disenio As Size
        Private ReadOnly _limites As New Dictionary(Of Control, Rectangle)
        Private ReadOnly _titulos As New Dictionary(Of LayoutControlItem, Label)
        Private ReadOnly _estado As New Dictionary(Of BaseLayoutItem, Boolean)
        Private ReadOnly _pestanas As New Dictionary(Of TabbedControlGroup, ToolStrip)
        Private _fuenteTitulo As Font

        Public Sub New()
            Root = New LayoutControlGroup With {.Name = "Root", .TextVisible = False, .GroupBordersVisible = False}
        End Sub

        Public ReadOnly Property OptionsView As New LayoutControlOptionsView
        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm

        ''' <summary>Grupo raíz con todos los elementos.</summary>
        Public Property Root As LayoutControlGroup
            Get
                Return _root
            End Get
            Set(value As LayoutControlGroup)
                If _root IsNot Nothing Then _root.SetOwnerControl(Nothing)
                _root = value
                If value IsNot Nothing Then value.SetOwnerControl(Me)
                OnItemChanged()
            End Set
        End Property

        Public Sub BeginUpdate()
            _updateCount += 1
        End Sub

        Public Sub EndUpdate()
            If _updateCount > 0 Then _updateCount -= 1
            If _updateCount = 0 Then Aplicar()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then Aplicar()
        End Sub

        Friend Sub OnItemChanged()
            If _initCount > 0 OrElse _updateCount > 0 Then Exit Sub
            Aplicar()
        End Sub

        ''' <summary>Todos los elementos del árbol (grupos incluidos), en orden.</summary>
        Public Function GetItems() As List(Of BaseLayoutItem)
            Dim lista As New List(Of BaseLayoutItem)
            If _root IsNot Nothing Then Recorrer(_root, lista)
            Return lista
        End Function

        Private Shared Sub Recorrer(ByVal group As LayoutControlGroup, ByVal lista As List(Of BaseLayoutItem))
            For Each item As BaseLayoutItem In group.Items
                lista.Add(item)
                Dim subgrupo As LayoutControlGroup = TryCast(item, LayoutControlGroup)
                If subgrupo IsNot Nothing Then Recorrer(subgrupo, lista)
            Next
            Dim tabbed As TabbedControlGroup = TryCast(group, TabbedControlGroup)
            If tabbed IsNot Nothing Then
                For Each page As BaseLayoutItem In tabbed.TabPages
                    lista.Add(page)
                    Dim subgrupo As LayoutControlGroup = TryCast(page, LayoutControlGroup)
                    If subgrupo IsNot Nothing Then Recorrer(subgrupo, lista)
                Next
            End If
        End Sub

        ''' <summary>Aplica tamaños, visibilidad, títulos y pestañas a los controles de los elementos.</summary>
        Private Sub Aplicar()
            If IsDisposed OrElse _root Is Nothing Then Exit Sub
            Dim items As List(Of BaseLayoutItem) = GetItems()
            If _disenio.IsEmpty AndAlso items.Count > 0 Then _disenio = ClientSize
            Ajustar(items)
            For Each item As BaseLayoutItem In items
                Dim visible As Boolean = item.Visible
                Dim anterior As Boolean
                Dim conocido As Boolean = _estado.TryGetValue(item, anterior)
                _estado(item) = visible

                Dim lci As LayoutControlItem = TryCast(item, LayoutControlItem)
                If lci IsNot Nothing AndAlso lci.Control IsNot Nothing Then
                    ' La primera vez sólo se ocultan (el diseñador ya dejó visibles los demás);
                    ' después se sigue cada cambio de visibilidad.
                    If Not conocido Then
                        If Not visible Then lci.Control.Visible = False
                    ElseIf anterior <> visible Then
                        lci.Control.Visible = visible
                    End If
                    ColocarTitulo(lci, visible)
                End If

                Dim tabbed As TabbedControlGroup = TryCast(item, TabbedControlGroup)
                If tabbed IsNot Nothing Then ColocarPestanas(tabbed, visible)
            Next
            Invalidate()
        End Sub

        ''' <summary>Con cada cambio de tamaño se vuelve a repartir el área y a colocar los títulos.</summary>
        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _aplicando OrElse _initCount > 0 OrElse _updateCount > 0 Then Exit Sub
            _aplicando = True
            Aplicar()
            _aplicando = False
        End Sub

        ''' <summary>
        ''' Reparte el área del contenedor, medida contra el diseño (tamaño y límites de los controles al terminar
        ''' la inicialización): los controles anchos que llegan al borde derecho se estiran hasta él; los que crecen
        ''' (todo lo que no es editor de una línea, botón o etiqueta) y sólo tienen debajo controles de alto fijo
        ''' hasta el borde inferior toman el alto sobrante, y esos controles bajan con ellos.
        ''' </summary>
        Private Sub Ajustar(ByVal items As List(Of BaseLayoutItem))
            If _disenio.IsEmpty Then Exit Sub
            Const Tolerancia As Integer = 30
            Dim lista As New List(Of Control)
            For Each item As BaseLayoutItem In items
                Dim lci As LayoutControlItem = TryCast(item, LayoutControlItem)
                If lci Is Nothing OrElse lci.Control Is Nothing OrElse lci.Control.Parent IsNot Me OrElse Not lci.Visible Then Continue For
                If Not _limites.ContainsKey(lci.Control) Then _limites(lci.Control) = lci.Control.Bounds
                lista.Add(lci.Control)
            Next
            For Each c As Control In lista
                Dim d As Rectangle = _limites(c)
                If _disenio.Width - d.Right <= Tolerancia AndAlso d.Width > _disenio.Width \ 3 Then c.Width = Math.Max(0, ClientSize.Width - (_disenio.Width - d.Right) - c.Left)
            Next
            For Each c As Control In lista
                Dim d As Rectangle = _limites(c)
                Dim debajo As List(Of Control) = lista.FindAll(Function(o) _limites(o).Top >= d.Bottom AndAlso _limites(o).Left < d.Right AndAlso _limites(o).Right > d.Left)
                If Not Crece(c) OrElse debajo.Exists(AddressOf Crece) OrElse _disenio.Height - debajo.Select(Function(o) _limites(o).Bottom).Concat({d.Bottom}).Max() > Tolerancia Then Continue For
                c.Height = Math.Max(0, ClientSize.Height - (_disenio.Height - d.Bottom) - c.Top)
                For Each o As Control In debajo
                    o.Top = c.Bottom + _limites(o).Top - d.Bottom
                Next
            Next
        End Sub

        Private Shared Function Crece(ByVal c As Control) As Boolean
            Return Not (TypeOf c Is ButtonBase OrElse TypeOf c Is Label OrElse (TypeOf c Is DevExpress.XtraEditors.BaseEdit AndAlso Not TypeOf c Is DevExpress.XtraEditors.MemoEdit))
        End Function

        ''' <summary>Crea o actualiza la etiqueta del título de un elemento junto a su control.</summary>
        Private Sub ColocarTitulo(ByVal item As LayoutControlItem, ByVal visible As Boolean)
            Dim ctrl As Control = item.Control
            Dim etiqueta As Label = Nothing
            _titulos.TryGetValue(item, etiqueta)
            Dim mostrar As Boolean = visible AndAlso item.TextVisible AndAlso item.Text.Length > 0 AndAlso ctrl.Parent IsNot Nothing
            If Not mostrar Then
                If etiqueta IsNot Nothing Then etiqueta.Visible = False
                Exit Sub
            End If
            If etiqueta Is Nothing Then
                etiqueta = New Label With {.AutoSize = False, .UseMnemonic = False, .BackColor = Color.Transparent}
                _titulos(item) = etiqueta
            End If
            If etiqueta.Parent IsNot ctrl.Parent Then ctrl.Parent.Controls.Add(etiqueta)

            etiqueta.Text = item.Text
            etiqueta.Font = item.AppearanceItemCaption.GetFont(ctrl.Parent.Font)
            If item.AppearanceItemCaption.Options.UseForeColor AndAlso Not item.AppearanceItemCaption.ForeColor.IsEmpty Then
                etiqueta.ForeColor = item.AppearanceItemCaption.ForeColor
            End If

            Dim medida As Size = TextRenderer.MeasureText(item.Text, etiqueta.Font, Size.Empty, TextFormatFlags.NoPadding)
            medida.Width += 4
            Dim ancho As Integer = medida.Width
            ' Con tamaño fijo se usa el ancho del diseño, pero nunca menos que el texto (la escala de
            ' fuentes puede cambiar al mostrarse el formulario).
            If item.TextAlignMode <> TextAlignModeItem.AutoSize AndAlso item.TextSize.Width > 0 Then ancho = Math.Max(item.TextSize.Width, medida.Width)
            Dim alto As Integer = Math.Max(medida.Height, item.TextSize.Height)
            Dim distancia As Integer = item.TextToControlDistance

            Dim posicion As Point
            Select Case item.TextLocation
                Case DevExpress.Utils.Locations.Top
                    posicion = New Point(ctrl.Left, ctrl.Top - alto - distancia)
                    etiqueta.TextAlign = ContentAlignment.BottomLeft
                Case DevExpress.Utils.Locations.Bottom
                    ancho = Math.Max(ancho, ctrl.Width)
                    posicion = New Point(ctrl.Left + (ctrl.Width - ancho) \ 2, ctrl.Bottom + 1)
                    etiqueta.TextAlign = ContentAlignment.TopCenter
                Case DevExpress.Utils.Locations.Right
                    posicion = New Point(ctrl.Right + distancia, ctrl.Top + (ctrl.Height - alto) \ 2)
                    etiqueta.TextAlign = ContentAlignment.MiddleLeft
                Case Else
                    posicion = New Point(ctrl.Left - distancia - ancho, ctrl.Top + (ctrl.Height - alto) \ 2)
                    etiqueta.TextAlign = ContentAlignment.MiddleLeft
            End Select
            etiqueta.Bounds = New Rectangle(Math.Max(0, posicion.X), Math.Max(0, posicion.Y), ancho, alto)
            etiqueta.Visible = True
        End Sub

        ''' <summary>Dibuja el marco y el título de los grupos con borde alrededor de sus controles visibles.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _root Is Nothing Then Exit Sub
            For Each item As BaseLayoutItem In GetItems()
                Dim grupo As LayoutControlGroup = TryCast(item, LayoutControlGroup)
                If grupo Is Nothing OrElse Not grupo.GroupBordersVisible OrElse Not grupo.Visible Then Continue For
                If TypeOf grupo Is TabbedControlGroup OrElse TypeOf grupo.Parent Is TabbedControlGroup Then Continue For
                Dim limites As Rectangle = LimitesDeGrupo(grupo)
                If limites.IsEmpty Then Continue For
                Dim marco As New Rectangle(limites.Left - 8, limites.Top - 22, limites.Width + 16, limites.Height + 30)
                Using lapiz As New Pen(SystemColors.ControlDark)
                    e.Graphics.DrawRectangle(lapiz, marco)
                End Using
                If grupo.TextVisible AndAlso grupo.Text.Length > 0 Then
                    If _fuenteTitulo Is Nothing Then _fuenteTitulo = New Font(Font, FontStyle.Bold)
                    TextRenderer.DrawText(e.Graphics, grupo.Text, _fuenteTitulo, New Point(marco.Left + 6, marco.Top + 3), SystemColors.ControlText)
                End If
            Next
        End Sub

        ''' <summary>Rectángulo que ocupan los controles visibles (y sus títulos) de un grupo.</summary>
        Private Function LimitesDeGrupo(ByVal grupo As LayoutControlGroup) As Rectangle
            Dim lista As New List(Of BaseLayoutItem)
            Recorrer(grupo, lista)
            Dim limites As Rectangle = Rectangle.Empty
            For Each item As BaseLayoutItem In lista
                Dim lci As LayoutControlItem = TryCast(item, LayoutControlItem)
                If lci Is Nothing OrElse lci.Control Is Nothing OrElse lci.Control.Parent IsNot Me OrElse Not lci.Visible Then Continue For
                Dim r As Rectangle = lci.Control.Bounds
                Dim etiqueta As Label = Nothing
                If _titulos.TryGetValue(lci, etiqueta) AndAlso etiqueta.Visible Then r = Rectangle.Union(r, etiqueta.Bounds)
                limites = If(limites.IsEmpty, r, Rectangle.Union(limites, r))
            Next
            Return limites
        End Function

        ''' <summary>Pone una fila de pestañas encima de las páginas de un grupo con pestañas.</summary>
        Private Sub ColocarPestanas(ByVal tabbed As TabbedControlGroup, ByVal visible As Boolean)
            Dim fila As ToolStrip = Nothing
            If Not _pestanas.TryGetValue(tabbed, fila) Then
                fila = New ToolStrip With {.Dock = DockStyle.None, .GripStyle = ToolStripGripStyle.Hidden, .AutoSize = False, .TabStop = False}
                _pestanas(tabbed) = fila
                Controls.Add(fila)
                ' Posición: justo encima del primer control de cualquiera de las páginas.
                Dim limites As Rectangle = Rectangle.Empty
                For Each page As BaseLayoutItem In tabbed.TabPages
                    Dim grupo As LayoutControlGroup = TryCast(page, LayoutControlGroup)
                    If grupo Is Nothing Then Continue For
                    Dim lista As New List(Of BaseLayoutItem)
                    Recorrer(grupo, lista)
                    For Each item As BaseLayoutItem In lista
                        Dim lci As LayoutControlItem = TryCast(item, LayoutControlItem)
                        If lci Is Nothing OrElse lci.Control Is Nothing Then Continue For
                        limites = If(limites.IsEmpty, lci.Control.Bounds, Rectangle.Union(limites, lci.Control.Bounds))
                    Next
                Next
                ' Dentro del grupo raíz (sin bordes) la posición del diseño está desplazada por su margen de 10 px;
                ' en otro grupo se coloca justo encima del primer control de las páginas.
                Dim x As Integer = Math.Max(0, limites.Left - 12)
                Dim y As Integer = Math.Max(0, limites.Top - 40)
                If tabbed.Parent Is _root Then
                    x = 10 + tabbed.Location.X
                    y = 10 + tabbed.Location.Y
                End If
                fila.Bounds = New Rectangle(x, y, Math.Max(tabbed.Size.Width, 100), 25)
                For Each page As BaseLayoutItem In tabbed.TabPages
                    Dim pagina As LayoutControlGroup = TryCast(page, LayoutControlGroup)
                    Dim boton As New ToolStripButton(page.Text) With {.Tag = page}
                    AddHandler boton.Click, Sub(s, e) tabbed.SelectedTabPage = pagina
                    fila.Items.Add(boton)
                Next
            End If
            fila.Visible = visible
            For Each boton As ToolStripItem In fila.Items
                DirectCast(boton, ToolStripButton).Checked = boton.Tag Is tabbed.SelectedTabPage
            Next
        End Sub

    End Class

#End Region

End Namespace
