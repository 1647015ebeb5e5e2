' Stand-in for DevExpress WinForms (XtraEditors.Controls helper classes and enums): plain .NET objects.
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

    ''' <summary>Position of a button image against its text (stored only).</summary>
    Public Enum ImageAlignToText
        None = 0
        LeftCenter
    End Enum

End Namespace

Namespace DevExpress.XtraEditors.Mask

    ''' <summary>Kind of input mask (stored only).</summary>
    Public Enum MaskType
        None = 0
        Simple
    End Enum

    ''' <summary>Mask settings of a text editor.</summary>
    Public Class MaskProperties
        Public Property EditMask As String = ""
        Public Property MaskType As MaskType = MaskType.None
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

#Region "Enums"
    Public Enum ButtonPredefines
        Glyph = 0
        Ellipsis
        Combo
    End Enum

    Public Enum BorderStyles
        [Default] = 0
        Simple
    End Enum

    Public Enum CheckStyles
        Standard = 0
        UserDefined = 2
        Style14 = 16
        Style16 = 18
    End Enum

    Public Enum ProgressViewStyle
        Broken = 0
        Solid
    End Enum

    Public Enum TextEditStyles
        Standard = 0
        DisableTextEditor
    End Enum
#End Region

#Region "Editor buttons"
    ''' <summary>Image settings of an editor button.</summary>
    Public Class EditorButtonImageOptions
        Public Property Image As Image
        Public Property ImageIndex As Integer = -1
        ''' <summary>An ImageCollection (typed Object so any image list is accepted).</summary>
        Public Property ImageList As Object
    End Class

    ''' <summary>A button of a ButtonEdit (Kind, Caption, image options).</summary>
    Public Class EditorButton
        Public Property Kind As ButtonPredefines = ButtonPredefines.Ellipsis
        Public Property Caption As String = ""
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property ImageOptions As New EditorButtonImageOptions

        Public Sub New()
        End Sub

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        ''' <summary>The designer's full constructor: kind, caption, enabled, visible and image options are kept; width, side, shortcut, appearances, tooltip, tag and super tip are not shown here.</summary>
        Public Sub New(kind As ButtonPredefines, caption As String, width As Integer, enabled As Boolean, visible As Boolean, isLeft As Boolean,
                       imageOptions As EditorButtonImageOptions, shortcut As KeyShortcut,
                       appearance As SerializableAppearanceObject, appearanceHovered As SerializableAppearanceObject,
                       appearancePressed As SerializableAppearanceObject, appearanceDisabled As SerializableAppearanceObject,
                       toolTip As String, tag As Object, superTip As SuperToolTip, toolTipAnchor As ToolTipAnchor)
            Me.Kind = kind
            Me.Caption = caption
            Me.Enabled = enabled
            Me.Visible = visible
            If imageOptions IsNot Nothing Then Me.ImageOptions = imageOptions
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits DevExpress.Utils.ItemCollection(Of EditorButton)
    End Class

    ''' <summary>Arguments of ButtonEdit.ButtonClick: the pressed button.</summary>
    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As EditorButton

        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub
    End Class

    Public Delegate Sub ButtonPressedEventHandler(sender As Object, e As ButtonPressedEventArgs)
#End Region

#Region "Item classes"
    ''' <summary>Item of an image combo box: description shown, value stored, image index.</summary>
    Public Class ImageComboBoxItem
        Public Property Description As String
        Public Property Value As Object
        Public Property ImageIndex As Integer = -1

        Public Sub New()
        End Sub

        Public Sub New(description As String, value As Object, imageIndex As Integer)
            Me.Description = description
            Me.Value = value
            Me.ImageIndex = imageIndex
        End Sub

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    Public Class ImageComboBoxItemCollection
        Inherits DevExpress.Utils.ItemCollection(Of ImageComboBoxItem)

        ''' <summary>First item whose Value equals the given value (Object.Equals, then text compare), or Nothing.</summary>
        Public Function GetItem(value As Object) As ImageComboBoxItem
            For Each i As ImageComboBoxItem In Me
                If Object.Equals(i.Value, value) Then Return i
            Next
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            For Each i As ImageComboBoxItem In Me
                If i.Value IsNot Nothing AndAlso String.Equals(i.Value.ToString(), value.ToString(), StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>Item of a RadioGroup: value and description.</summary>
    Public Class RadioGroupItem
        Public Property Value As Object
        Public Property Description As String
        Public Property Enabled As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(value As Object, description As String)
            Me.Value = value
            Me.Description = description
        End Sub

        Public Sub New(value As Object, description As String, enabled As Boolean)
            Me.New(value, description)
            Me.Enabled = enabled
        End Sub
    End Class

    ''' <summary>Items of a list editor; each change is told to the editor (CollectionChanged).</summary>
    Public Class EditorItemCollection(Of T)
        Inherits DevExpress.Utils.ItemCollection(Of T)
        Friend Event CollectionChanged As EventHandler

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class RadioGroupItemCollection
        Inherits EditorItemCollection(Of RadioGroupItem)
    End Class

    ''' <summary>Items of a combo box editor.</summary>
    Public Class ComboBoxItemCollection
        Inherits EditorItemCollection(Of Object)
    End Class

    ''' <summary>Column of a lookup editor's drop-down (the designer's field name and caption; the drop-down here shows the display member only).</summary>
    Public Class LookUpColumnInfo
        Public Sub New(fieldName As String, caption As String)
        End Sub
    End Class

    Public Class LookUpColumnInfoCollection
        Inherits DevExpress.Utils.ItemCollection(Of LookUpColumnInfo)
    End Class
#End Region

End Namespace
