' Stand-in for DevExpress WinForms (XtraEditors base classes and simple controls): plain System.Windows.Forms underneath.
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

#Region "Forms and user controls"
    ''' <summary>Icon settings of a form: setting Icon sets the form's icon (Nothing is accepted).</summary>
    Public Class FormIconOptions
        Private ReadOnly _owner As Form
        Private _icon As Icon

        Public Sub New(owner As Form)
            _owner = owner
        End Sub

        Public Property Icon As Icon
            Get
                Return _icon
            End Get
            Set(value As Icon)
                _icon = value
                If value IsNot Nothing Then _owner.Icon = value
            End Set
        End Property
    End Class

    ''' <summary>Form with DevExpress appearance settings.</summary>
    Public Class XtraForm
        Inherits Form

        Public Sub New()
            IconOptions = New FormIconOptions(Me)
        End Sub

        Public ReadOnly Property IconOptions As FormIconOptions
        Public ReadOnly Property Appearance As New AppearanceObject
    End Class

    Public Class XtraUserControl
        Inherits UserControl
    End Class
#End Region

#Region "Simple controls"
    ''' <summary>How a LabelControl sizes itself to its text.</summary>
    Public Enum LabelAutoSizeMode
        [Default] = 0
        None
        Horizontal
    End Enum

    ''' <summary>Label whose Appearance (font, colour) is applied when it is created.</summary>
    Public Class LabelControl
        Inherits Label

        Private _autoSizeMode As LabelAutoSizeMode = LabelAutoSizeMode.Default

        Public Sub New()
            AutoSize = True
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject
        Public Property StyleController As Object

        ''' <summary>None and Vertical keep the designer size (text wraps); Default and Horizontal grow with the text.</summary>
        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _autoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _autoSizeMode = value
                AutoSize = value = LabelAutoSizeMode.Default OrElse value = LabelAutoSizeMode.Horizontal
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
    End Class

    ''' <summary>Image settings of a SimpleButton (image and its position against the text).</summary>
    Public Class SimpleButtonImageOptions
        Inherits DevExpress.Utils.SimpleButtonImageOptions

        Public Property ImageToTextAlignment As ImageAlignToText = ImageAlignToText.None
    End Class

    ''' <summary>Push button; ImageOptions.Image is shown beside the text.</summary>
    Public Class SimpleButton
        Inherits Button

        Public ReadOnly Property ImageOptions As New SimpleButtonImageOptions
        Public Property StyleController As Object
        Public Property SuperTip As SuperToolTip

        Protected Overrides Sub OnCreateControl()
            Dim img As Image = ImageOptions.GetImage()
            If img IsNot Nothing Then
                Image = img
                ImageAlign = ContentAlignment.MiddleLeft
                TextImageRelation = TextImageRelation.ImageBeforeText
            End If
            MyBase.OnCreateControl()
        End Sub
    End Class

    ''' <summary>Panel with a border.</summary>
    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public Sub New()
            BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Panel with a caption bar showing Text.</summary>
    Public Class GroupControl
        Inherits PanelControl

        Private Const CaptionHeight As Integer = 20

        Public Sub New()
            Padding = New Padding(2, CaptionHeight + 2, 2, 2)
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim caption As New Rectangle(0, 0, ClientSize.Width, CaptionHeight)
            e.Graphics.FillRectangle(SystemBrushes.Control, caption)
            TextRenderer.DrawText(e.Graphics, Text, New Font(Font, FontStyle.Bold), New Rectangle(4, 0, caption.Width - 8, CaptionHeight),
                                  ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, CaptionHeight, ClientSize.Width, CaptionHeight)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub
    End Class
#End Region

End Namespace
