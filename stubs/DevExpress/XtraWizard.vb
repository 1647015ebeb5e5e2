' Stand-in for DevExpress.XtraWizard (wizard control and its pages): plain System.Windows.Forms underneath.
Namespace DevExpress.XtraWizard

#Region "Enumeradores y eventos"

    ''' <summary>Sentido de un cambio de página.</summary>
    Public Enum Direction
        Forward = 0
        Backward = 1
    End Enum

    ''' <summary>Argumentos de PageValidating: Valid = False deja el asistente en la página.</summary>
    Public Class WizardPageValidatingEventArgs
        Inherits EventArgs

        Public Sub New(ByVal direction As Direction)
            Me.Direction = direction
        End Sub

        Public ReadOnly Property Direction As Direction
        Public Property Valid As Boolean = True
        Public Property ErrorText As String = String.Empty
    End Class

    ''' <summary>Argumentos de SelectedPageChanging: Page se puede cambiar para redirigir; Cancel anula el cambio.</summary>
    Public Class WizardPageChangingEventArgs
        Inherits EventArgs

        Public Sub New(ByVal prevPage As BaseWizardPage, ByVal page As BaseWizardPage)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub

        Public ReadOnly Property PrevPage As BaseWizardPage
        Public Property Page As BaseWizardPage
        Public Property Cancel As Boolean
    End Class

    ''' <summary>Argumentos de SelectedPageChanged.</summary>
    Public Class WizardPageChangedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Argumentos de NextClick/PrevClick: Handled = True anula la navegación del botón.</summary>
    Public Class WizardCommandButtonClickEventArgs
        Inherits EventArgs

        Public Property Handled As Boolean
    End Class

    Public Delegate Sub WizardPageValidatingEventHandler(ByVal sender As Object, ByVal e As WizardPageValidatingEventArgs)
    Public Delegate Sub WizardPageChangingEventHandler(ByVal sender As Object, ByVal e As WizardPageChangingEventArgs)
    Public Delegate Sub WizardPageChangedEventHandler(ByVal sender As Object, ByVal e As WizardPageChangedEventArgs)
    Public Delegate Sub WizardCommandButtonClickEventHandler(ByVal sender As Object, ByVal e As WizardCommandButtonClickEventArgs)

#End Region

#Region "Páginas"

    ''' <summary>Página de un asistente: un panel con permisos Atrás/Siguiente/Cancelar y sus eventos.</summary>
    Public MustInherit Class BaseWizardPage
        Inherits Panel

        Private _allowBack As Boolean = True
        Private _allowNext As Boolean = True
        Private _allowCancel As Boolean = True

        Public Event PageInit As EventHandler
        Public Event PageCommit As EventHandler
        Public Event PageValidating As WizardPageValidatingEventHandler

        ''' <summary>Se produce al cambiar algo que el asistente muestra (permisos, textos).</summary>
        Public Event PageChanged As EventHandler

        Public Property AllowBack As Boolean
            Get
                Return _allowBack
            End Get
            Set(value As Boolean)
                _allowBack = value
                OnPageChanged()
            End Set
        End Property

        Public Property AllowNext As Boolean
            Get
                Return _allowNext
            End Get
            Set(value As Boolean)
                _allowNext = value
                OnPageChanged()
            End Set
        End Property

        Public Property AllowCancel As Boolean
            Get
                Return _allowCancel
            End Get
            Set(value As Boolean)
                _allowCancel = value
                OnPageChanged()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            OnPageChanged()
        End Sub

        Protected Sub OnPageChanged()
            RaiseEvent PageChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaisePageInit()
            RaiseEvent PageInit(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaisePageCommit()
            RaiseEvent PageCommit(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaisePageValidating(ByVal e As WizardPageValidatingEventArgs)
            RaiseEvent PageValidating(Me, e)
        End Sub
    End Class

    ''' <summary>Página interior con título (Text) y descripción.</summary>
    Public Class WizardPage
        Inherits BaseWizardPage

        Private _descriptionText As String = String.Empty

        Public Property DescriptionText As String
            Get
                Return _descriptionText
            End Get
            Set(value As String)
                _descriptionText = If(value, String.Empty)
                OnPageChanged()
            End Set
        End Property
    End Class

    ''' <summary>Página de bienvenida con texto de introducción.</summary>
    Public Class WelcomeWizardPage
        Inherits BaseWizardPage

        Public Property IntroductionText As String = String.Empty
        Public Property ProceedText As String = "Para continuar, presione Siguiente"
    End Class

    ''' <summary>Página final con texto de cierre.</summary>
    Public Class CompletionWizardPage
        Inherits BaseWizardPage

        Public Property FinishText As String = String.Empty
        Public Property ProceedText As String = String.Empty
    End Class

    ''' <summary>Páginas del asistente, en orden de navegación.</summary>
    Public Class WizardPageCollection
        Inherits DevExpress.Utils.UniqueItemCollection(Of BaseWizardPage)

        Private ReadOnly _owner As WizardControl

        Public Sub New(ByVal owner As WizardControl)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseWizardPage)
            MyBase.InsertItem(index, item)
            _owner.OnPageAdded(item)
        End Sub
    End Class

#End Region

#Region "WizardControl"

    ''' <summary>
    ''' Asistente: muestra la página seleccionada con su cabecera y los botones Atrás, Siguiente
    ''' (Finalizar en la última página) y Cancelar. Siguiente lanza PageValidating, SelectedPageChanging,
    ''' PageCommit de la página que se deja y PageInit de la nueva; los movimientos por código
    ''' (SetNextPage, SelectedPage) no validan.
    ''' </summary>
    Public Class WizardControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _pages As WizardPageCollection
        Private ReadOnly _buttonBar As Panel
        Private ReadOnly _sideImage As PictureBox
        Private ReadOnly _header As Panel
        Private ReadOnly _titleLabel As Label
        Private ReadOnly _descriptionLabel As Label
        Private ReadOnly _headerImage As PictureBox
        Private ReadOnly _backButton As Button
        Private ReadOnly _nextButton As Button
        Private ReadOnly _cancelButton As Button
        Private _selectedPage As BaseWizardPage
        Private _nextText As String = "Siguiente >"
        Private _previousText As String = "< Atrás"
        Private _finishText As String = "Finalizar"
        Private _cancelText As String = "Cancelar"
        Private _image As Image
        Private _imageWidth As Integer = 164
        ''' <summary>Cuenta los cambios de página: un cambio anidado (desde un evento) anula el que lo contenía.</summary>
        Private _generacion As Integer
        ''' <summary>Página cuyo PageCommit se está ejecutando.</summary>
        Private _paginaEnCommit As BaseWizardPage

        Public Sub New()
            _pages = New WizardPageCollection(Me)

            _backButton = New Button With {.Size = New Size(90, 26), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
            _nextButton = New Button With {.Size = New Size(90, 26), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
            _cancelButton = New Button With {.Size = New Size(90, 26), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
            AddHandler _backButton.Click, Sub(s, e) OnBackButtonClick()
            AddHandler _nextButton.Click, Sub(s, e) OnNextButtonClick()
            AddHandler _cancelButton.Click, Sub(s, e) OnCancelButtonClick()

            _buttonBar = New Panel With {.Dock = DockStyle.Bottom, .Height = 42}
            _buttonBar.Controls.AddRange(New Control() {_backButton, _nextButton, _cancelButton})
            AddHandler _buttonBar.Resize, Sub(s, e) ColocarBotones()

            _sideImage = New PictureBox With {.Dock = DockStyle.Left, .Width = _imageWidth, .SizeMode = PictureBoxSizeMode.Zoom, .Visible = False}

            _titleLabel = New Label With {.Dock = DockStyle.Top, .Height = 24, .Font = New Font(Control.DefaultFont.FontFamily, 11.0!, FontStyle.Bold), .UseMnemonic = False}
            _descriptionLabel = New Label With {.Dock = DockStyle.Fill, .UseMnemonic = False, .AutoEllipsis = True}
            _headerImage = New PictureBox With {.Dock = DockStyle.Right, .Width = 56, .SizeMode = PictureBoxSizeMode.Zoom, .Visible = False}
            _header = New Panel With {.Dock = DockStyle.Top, .Height = 64, .Padding = New System.Windows.Forms.Padding(12, 6, 6, 4)}
            _header.Controls.Add(_descriptionLabel)
            _header.Controls.Add(_titleLabel)
            _header.Controls.Add(_headerImage)

            Controls.Add(_header)
            Controls.Add(_sideImage)
            Controls.Add(_buttonBar)
            ActualizarVista()
        End Sub

#Region "Eventos"

        Public Event SelectedPageChanging As WizardPageChangingEventHandler
        Public Event SelectedPageChanged As WizardPageChangedEventHandler
        Public Event NextClick As WizardCommandButtonClickEventHandler
        Public Event PrevClick As WizardCommandButtonClickEventHandler
        Public Event FinishClick As CancelEventHandler
        Public Event CancelClick As CancelEventHandler

#End Region

#Region "Propiedades"

        Public ReadOnly Property Pages As WizardPageCollection
            Get
                Return _pages
            End Get
        End Property

        ''' <summary>
        ''' HelpText and ImageLayout are only stored in this stub: it has no Help button and always
        ''' zooms its images, whereas the DevExpress wizard shows a Help button captioned with
        ''' HelpText and lays out Image according to ImageLayout.
        ''' </summary>
        Public Property HelpText As String = "&Ayuda"
        Public Property ImageLayout As ImageLayout = ImageLayout.Stretch
        Public Property UseCancelButton As Boolean = True

        Public Property ShowHeaderImage As Boolean
            Get
                Return _headerImage.Visible
            End Get
            Set(value As Boolean)
                _headerImage.Visible = value
            End Set
        End Property

        ''' <summary>Imagen de la cabecera de las páginas interiores.</summary>
        Public Property TitleImage As Image
            Get
                Return _headerImage.Image
            End Get
            Set(value As Image)
                _headerImage.Image = value
            End Set
        End Property

        ''' <summary>Imagen lateral de las páginas de bienvenida y final.</summary>
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                _sideImage.Image = value
            End Set
        End Property

        Public Property ImageWidth As Integer
            Get
                Return _imageWidth
            End Get
            Set(value As Integer)
                _imageWidth = value
                _sideImage.Width = Math.Max(0, value)
            End Set
        End Property

        ''' <summary>Texto del botón Siguiente.</summary>
        Public Property NextText As String
            Get
                Return _nextText
            End Get
            Set(value As String)
                _nextText = If(value, String.Empty)
                ActualizarBotones()
            End Set
        End Property

        Public Property PreviousText As String
            Get
                Return _previousText
            End Get
            Set(value As String)
                _previousText = If(value, String.Empty)
                ActualizarBotones()
            End Set
        End Property

        ''' <summary>Texto del botón Finalizar (Siguiente en la última página).</summary>
        Public Property FinishText As String
            Get
                Return _finishText
            End Get
            Set(value As String)
                _finishText = If(value, String.Empty)
                ActualizarBotones()
            End Set
        End Property

        ''' <summary>Página visible. Asignarla mueve el asistente a esa página (sin validar la actual).</summary>
        Public Property SelectedPage As BaseWizardPage
            Get
                Return _selectedPage
            End Get
            Set(value As BaseWizardPage)
                If value Is Nothing OrElse Not _pages.Contains(value) OrElse value Is _selectedPage Then Exit Property
                Dim sentido As Direction = If(_pages.IndexOf(value) >= _pages.IndexOf(_selectedPage), Direction.Forward, Direction.Backward)
                MoverA(value, sentido)
            End Set
        End Property

        ''' <summary>Botones de navegación (para pruebas y accesibilidad).</summary>
        Public ReadOnly Property NextButton As Button
            Get
                Return _nextButton
            End Get
        End Property

        Public ReadOnly Property CancelButton As Button
            Get
                Return _cancelButton
            End Get
        End Property

#End Region

#Region "Navegación"

        ''' <summary>Pasa a la página siguiente sin validar la actual. False si no hay siguiente.</summary>
        Public Function SetNextPage() As Boolean
            Dim siguiente As BaseWizardPage = PaginaVecina(1)
            If siguiente Is Nothing Then Return False
            Return MoverA(siguiente, Direction.Forward)
        End Function

        ''' <summary>Pulsa Siguiente (o Finalizar en la última página).</summary>
        Public Sub PerformNextClick()
            OnNextButtonClick()
        End Sub

        Private Function PaginaVecina(ByVal paso As Integer) As BaseWizardPage
            Dim indice As Integer = _pages.IndexOf(_selectedPage) + paso
            If indice < 0 OrElse indice >= _pages.Count Then Return Nothing
            Return _pages(indice)
        End Function

        Private Function EsUltimaPagina() As Boolean
            Return TypeOf _selectedPage Is CompletionWizardPage OrElse PaginaVecina(1) Is Nothing
        End Function

        ''' <summary>
        ''' Cambia de página: SelectedPageChanging (puede redirigir o cancelar), PageCommit de la página
        ''' que se deja (sólo hacia adelante), cambio visible y PageInit de la nueva. Si un evento mueve
        ''' el asistente a otra página, ese movimiento gana y éste se abandona.
        ''' </summary>
        Private Function MoverA(ByVal destino As BaseWizardPage, ByVal sentido As Direction) As Boolean
            _generacion += 1
            Dim miGeneracion As Integer = _generacion
            Dim anterior As BaseWizardPage = _selectedPage

            Dim cambiando As New WizardPageChangingEventArgs(anterior, destino)
            RaiseEvent SelectedPageChanging(Me, cambiando)
            If miGeneracion <> _generacion Then Return False
            If cambiando.Cancel OrElse cambiando.Page Is Nothing OrElse Not _pages.Contains(cambiando.Page) Then Return False
            destino = cambiando.Page

            ' Un movimiento pedido desde el PageCommit de una página no vuelve a confirmar esa página.
            If sentido = Direction.Forward AndAlso anterior IsNot Nothing AndAlso anterior IsNot _paginaEnCommit Then
                Dim previa As BaseWizardPage = _paginaEnCommit
                _paginaEnCommit = anterior
                Try
                    anterior.RaisePageCommit()
                Finally
                    _paginaEnCommit = previa
                End Try
                If miGeneracion <> _generacion OrElse IsDisposed Then Return False
            End If

            _selectedPage = destino
            ActualizarVista()
            RaiseEvent SelectedPageChanged(Me, New WizardPageChangedEventArgs())
            If miGeneracion <> _generacion Then Return True
            destino.RaisePageInit()
            Return True
        End Function

        ''' <summary>Valida la página actual en el sentido indicado; muestra ErrorText si no es válida.</summary>
        Private Function ValidarPagina(ByVal sentido As Direction) As Boolean
            If _selectedPage Is Nothing Then Return True
            Dim e As New WizardPageValidatingEventArgs(sentido)
            _selectedPage.RaisePageValidating(e)
            If Not e.Valid AndAlso Not String.IsNullOrEmpty(e.ErrorText) Then
                MessageBox.Show(FindForm(), e.ErrorText, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return e.Valid
        End Function

        Private Sub OnNextButtonClick()
            If _selectedPage Is Nothing OrElse Not _selectedPage.AllowNext Then Exit Sub
            If EsUltimaPagina() Then
                Finalizar()
                Exit Sub
            End If
            Dim clic As New WizardCommandButtonClickEventArgs()
            RaiseEvent NextClick(Me, clic)
            If clic.Handled Then Exit Sub
            Dim generacion As Integer = _generacion
            If Not ValidarPagina(Direction.Forward) Then Exit Sub
            ' Un movimiento hecho durante la validación sustituye al del botón.
            If generacion <> _generacion Then Exit Sub
            Dim siguiente As BaseWizardPage = PaginaVecina(1)
            If siguiente IsNot Nothing Then MoverA(siguiente, Direction.Forward)
        End Sub

        Private Sub OnBackButtonClick()
            If _selectedPage Is Nothing OrElse Not _selectedPage.AllowBack Then Exit Sub
            Dim anterior As BaseWizardPage = PaginaVecina(-1)
            If anterior Is Nothing Then Exit Sub
            Dim clic As New WizardCommandButtonClickEventArgs()
            RaiseEvent PrevClick(Me, clic)
            If clic.Handled Then Exit Sub
            Dim generacion As Integer = _generacion
            If Not ValidarPagina(Direction.Backward) Then Exit Sub
            If generacion <> _generacion Then Exit Sub
            MoverA(anterior, Direction.Backward)
        End Sub

        ''' <summary>Finalizar: valida, PageCommit de la última página y FinishClick; si no se cancela, cierra el diálogo con OK.</summary>
        Private Sub Finalizar()
            Dim generacion As Integer = _generacion
            If Not ValidarPagina(Direction.Forward) Then Exit Sub
            If generacion <> _generacion Then Exit Sub
            Dim formulario As Form = FindForm()
            _paginaEnCommit = _selectedPage
            Try
                _selectedPage.RaisePageCommit()
            Finally
                _paginaEnCommit = Nothing
            End Try
            If IsDisposed Then Exit Sub
            Dim e As New CancelEventArgs(False)
            RaiseEvent FinishClick(Me, e)
            If e.Cancel OrElse formulario Is Nothing OrElse formulario.IsDisposed Then Exit Sub
            If formulario.Modal Then formulario.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>Cancelar: CancelClick; si no se cancela, cierra el formulario (diálogo con Cancel).</summary>
        Private Sub OnCancelButtonClick()
            If _selectedPage IsNot Nothing AndAlso Not _selectedPage.AllowCancel Then Exit Sub
            Dim e As New CancelEventArgs(False)
            RaiseEvent CancelClick(Me, e)
            If e.Cancel OrElse IsDisposed Then Exit Sub
            Dim formulario As Form = FindForm()
            If formulario Is Nothing OrElse formulario.IsDisposed Then Exit Sub
            If formulario.Modal Then
                formulario.DialogResult = DialogResult.Cancel
            ElseIf UseCancelButton Then
                formulario.Close()
            End If
        End Sub

#End Region

#Region "Vista"

        Friend Sub OnPageAdded(ByVal page As BaseWizardPage)
            If Not Controls.Contains(page) Then Controls.Add(page)
            AddHandler page.PageChanged, Sub(s, e) ActualizarVista()
            If _selectedPage Is Nothing Then _selectedPage = page
            ActualizarVista()
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is BaseWizardPage Then
                e.Control.Dock = DockStyle.Fill
                e.Control.Visible = e.Control Is _selectedPage
                ' Orden de acomodo: botones abajo, imagen lateral, cabecera arriba y la página en el resto.
                _header.SendToBack()
                _sideImage.SendToBack()
                _buttonBar.SendToBack()
            End If
        End Sub

        Private Sub ColocarBotones()
            Dim x As Integer = _buttonBar.ClientSize.Width - 12
            For Each boton As Button In New Button() {_cancelButton, _nextButton, _backButton}
                x -= boton.Width
                boton.Location = New Point(x, (_buttonBar.ClientSize.Height - boton.Height) \ 2)
                x -= 8
            Next
        End Sub

        Private Sub ActualizarBotones()
            Dim ultima As Boolean = _selectedPage IsNot Nothing AndAlso EsUltimaPagina()
            _backButton.Text = _previousText
            _nextButton.Text = If(ultima, _finishText, _nextText)
            _cancelButton.Text = _cancelText
            _backButton.Enabled = _selectedPage IsNot Nothing AndAlso _selectedPage.AllowBack AndAlso PaginaVecina(-1) IsNot Nothing
            _nextButton.Enabled = _selectedPage IsNot Nothing AndAlso _selectedPage.AllowNext
            _cancelButton.Enabled = _selectedPage Is Nothing OrElse _selectedPage.AllowCancel
            _backButton.Visible = Not TypeOf _selectedPage Is WelcomeWizardPage
        End Sub

        ''' <summary>Muestra la página seleccionada con su cabecera y actualiza los botones.</summary>
        Private Sub ActualizarVista()
            For Each page As BaseWizardPage In _pages
                page.Visible = page Is _selectedPage
            Next
            Dim exterior As Boolean = TypeOf _selectedPage Is WelcomeWizardPage OrElse TypeOf _selectedPage Is CompletionWizardPage
            _sideImage.Visible = exterior AndAlso _image IsNot Nothing
            If _selectedPage IsNot Nothing Then
                _titleLabel.Text = _selectedPage.Text
                Dim texto As String = String.Empty
                If TypeOf _selectedPage Is WizardPage Then
                    texto = DirectCast(_selectedPage, WizardPage).DescriptionText
                ElseIf TypeOf _selectedPage Is WelcomeWizardPage Then
                    Dim bienvenida As WelcomeWizardPage = DirectCast(_selectedPage, WelcomeWizardPage)
                    texto = bienvenida.IntroductionText
                    If Not String.IsNullOrEmpty(bienvenida.ProceedText) Then texto &= Environment.NewLine & bienvenida.ProceedText
                ElseIf TypeOf _selectedPage Is CompletionWizardPage Then
                    Dim final As CompletionWizardPage = DirectCast(_selectedPage, CompletionWizardPage)
                    texto = final.FinishText
                    If Not String.IsNullOrEmpty(final.ProceedText) Then texto &= Environment.NewLine & final.ProceedText
                End If
                _descriptionLabel.Text = texto
                _header.Height = If(exterior, 96, 64)
            End If
            ActualizarBotones()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ActualizarVista()
            ColocarBotones()
        End Sub

#End Region

    End Class

#End Region

End Namespace
