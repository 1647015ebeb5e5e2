Imports DevExpress.Utils

Namespace Controls
    ''' <summary>
    ''' Panel de espera que cubre al control padre: un título, una descripción y, en los tipos de
    ''' barra, una barra de avance. Se muestra con Show(caption, description) o Show() y se oculta
    ''' con Hide().
    ''' </summary>
    Public Class CTRL_LoadingSplash
        Inherits DevExpress.XtraEditors.XtraUserControl

#Region "   ENUMS"
        ''' <summary>Estilo del panel. Bar y ProgressBar muestran barra de avance.</summary>
        Public Enum eLoadingType
            Normal
            Estandar
            Dot
            Dots
            Circle
            ''' <summary>
            ''' Bar and ProgressBar are the only values IsBarType tests; every other value gets the
            ''' same marquee layout in this class.
            ''' </summary>
            Bar
            ProgressBar
            Overlay
            Master
            InnerControl
            PanelLoading
            ePanel
            Patrón
        End Enum
#End Region

#Region "   MEMBERS"
        ''' <summary>
        ''' May be Nothing; then the panel is never attached and FitToParent does nothing.
        ''' </summary>
        Private ReadOnly m_Parent As Control
        Private ReadOnly m_LoadingType As eLoadingType
        Private ReadOnly CaptionLabel As New Label
        Private ReadOnly DescriptionLabel As New Label
        Private ReadOnly LoadingProgressBar As New ProgressBar
        Private ReadOnly ContentPanel As New TableLayoutPanel
#End Region

#Region "   CONSTRUCTORS"
        ''' <summary>
        ''' Crea el panel sobre parent (oculto hasta Show).
        ''' </summary>
        Public Sub New(ByVal parent As Control, Optional ByVal loadingType As eLoadingType = eLoadingType.Dots, Optional ByVal alignment As HorzAlignment = HorzAlignment.Center)
            m_Parent = parent
            m_LoadingType = loadingType

            ' HorzAlignment.Near maps to left and Far to right; any other value, including
            ' Default, stays centered.
            Dim textAlign As ContentAlignment = ContentAlignment.MiddleCenter
            If alignment = HorzAlignment.Near Then textAlign = ContentAlignment.MiddleLeft
            If alignment = HorzAlignment.Far Then textAlign = ContentAlignment.MiddleRight

            CaptionLabel.Dock = DockStyle.Fill
            CaptionLabel.TextAlign = textAlign
            ' Built from this control's own font family at 12 pt bold, so it follows the theme
            ' font.
            CaptionLabel.Font = New Font(Me.Font.FontFamily, 12, FontStyle.Bold)
            DescriptionLabel.Dock = DockStyle.Fill
            DescriptionLabel.TextAlign = textAlign
            LoadingProgressBar.Dock = DockStyle.Fill
            LoadingProgressBar.Minimum = 0
            LoadingProgressBar.Maximum = 100
            ' Continuous style is needed for SetProgressValue to show visibly; Marquee animates on
            ' its own whatever Value holds.
            If IsBarType() Then
                LoadingProgressBar.Style = ProgressBarStyle.Continuous
            Else
                LoadingProgressBar.Style = ProgressBarStyle.Marquee
            End If

            ' Anchor None keeps the box at a fixed 360x96, and FitToParent places it by hand.
            ContentPanel.Anchor = AnchorStyles.None
            ContentPanel.Size = New Size(360, 96)
            ContentPanel.ColumnCount = 1
            ContentPanel.RowCount = 3
            ' Percent rows of the 96 px height split about 38 / 34 / 24 px for caption,
            ' description and bar.
            ContentPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 40))
            ContentPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 35))
            ContentPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 25))
            ContentPanel.Controls.Add(CaptionLabel, 0, 0)
            ContentPanel.Controls.Add(DescriptionLabel, 0, 1)
            ContentPanel.Controls.Add(LoadingProgressBar, 0, 2)
            ContentPanel.BackColor = SystemColors.Control
            ContentPanel.BorderStyle = BorderStyle.FixedSingle

            Me.BackColor = SystemColors.ControlLight
            Me.Controls.Add(ContentPanel)
            ' Starts hidden; making it visible runs OnVisibleChanged, which sizes and raises it.
            Me.Visible = False

            If m_Parent IsNot Nothing Then
                ' Adding to the parent's Controls is what makes the overlay appear over the
                ' parent. The Resize handler is an anonymous lambda, so it can't be removed later,
                ' and it keeps the bounds in step even while the panel is hidden.
                m_Parent.Controls.Add(Me)
                AddHandler m_Parent.Resize, Sub(s, e) FitToParent()
            End If
        End Sub
#End Region

#Region "   METHODS"
        Private Function IsBarType() As Boolean
            Return m_LoadingType = eLoadingType.Bar OrElse m_LoadingType = eLoadingType.ProgressBar
        End Function

        ''' <summary>Cubre el área del padre y centra el contenido.</summary>
        Private Sub FitToParent()
            If m_Parent Is Nothing Then Exit Sub
            Me.Bounds = m_Parent.ClientRectangle
            ' Integer centering: a 800x600 parent gives ((800 - 360) \ 2, (600 - 96) \ 2) = (220,
            ' 252). Math.Max pins the box at 0 when the parent is smaller than 360x96.
            ContentPanel.Location = New Point(Math.Max(0, (Me.Width - ContentPanel.Width) \ 2), Math.Max(0, (Me.Height - ContentPanel.Height) \ 2))
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            ' The base call comes first so Visible handlers still fire. Refitting on show covers
            ' parent resizes that happened earlier, and BringToFront puts the panel above siblings
            ' added after it.
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then
                FitToParent()
                Me.BringToFront()
            End If
        End Sub

        ''' <summary>Muestra el panel con el título y la descripción.</summary>
        Public Overloads Sub Show(ByVal caption As String, ByVal description As String)
            SetCaption(caption)
            SetDescription(description)
            ' Calls the base Show, which sets Visible and so triggers OnVisibleChanged. Refresh
            ' repaints at once, so the text shows even if the UI thread goes straight into long
            ' work.
            Me.Show()
            Me.Refresh()
        End Sub

        Public Sub SetCaption(ByVal caption As String)
            CaptionLabel.Text = caption
        End Sub

        Public Sub SetDescription(ByVal description As String)
            DescriptionLabel.Text = description
        End Sub

        ''' <summary>Avance de 0 a 100 (los valores fuera de rango se ajustan).</summary>
        Public Sub SetProgressValue(ByVal value As Integer)
            ' Clamps into range, since ProgressBar.Value throws outside Minimum..Maximum: 150
            ' becomes 100 and -5 becomes 0.
            LoadingProgressBar.Value = Math.Max(LoadingProgressBar.Minimum, Math.Min(LoadingProgressBar.Maximum, value))
        End Sub
#End Region

    End Class
End Namespace
