' Stand-in for DevExpress WinForms (XtraEditors.Repository: editor settings shared by editors and grid columns).
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask

Namespace DevExpress.XtraEditors.Repository

#Region "Base"
    ''' <summary>
    ''' Settings of an editor. A standalone editor reads them through its Properties; a grid column
    ''' uses them to show and edit its cells. Changing a setting raises PropertiesChanged so the
    ''' owning editor applies it to its inner control.
    ''' </summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Private _readOnly As Boolean
        Private _initCount As Integer

        ''' <summary>Raised when a setting that the owner shows changes.</summary>
        Public Event PropertiesChanged As EventHandler

        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public Property AllowFocused As Boolean = True
        Public Property NullText As String = ""
        Public Property Appearance As New AppearanceObject

        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                If _readOnly <> value Then
                    _readOnly = value
                    OnPropertiesChanged()
                End If
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then OnPropertiesChanged()
        End Sub

        ''' <summary>Tells the owner to re-apply the settings (skipped while inside BeginInit/EndInit).</summary>
        Protected Sub OnPropertiesChanged()
            If _initCount = 0 Then RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Text shown for a cell value (grid cells and display text).</summary>
        Public Overridable Function GetDisplayText(value As Object) As String
            ' Cell text here is only Convert.ToString of the value, or NullText for Nothing and
            ' DBNull; DevExpress also applies the item's display format, so dates and numbers can
            ' read differently than in the real grid.
            If value Is Nothing OrElse IsDBNull(value) Then Return NullText
            Return Convert.ToString(value)
        End Function
    End Class
#End Region

#Region "Text editors"
    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Private _maxLength As Integer
        Private _casing As CharacterCasing = CharacterCasing.Normal
        Private _passwordChar As Char = ChrW(0)
        Private _useSystemPassword As Boolean

        ''' <summary>
        ''' The mask is only stored, and nothing in this stub checks typed or shown text against it,
        ''' whereas DevExpress enforces the mask while the editor is edited.
        ''' </summary>
        Public Property Mask As New MaskProperties
        Public Property BorderStyle As BorderStyles = BorderStyles.Default

        Public Property MaxLength As Integer
            Get
                Return _maxLength
            End Get
            Set(value As Integer)
                _maxLength = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property CharacterCasing As CharacterCasing
            Get
                Return _casing
            End Get
            Set(value As CharacterCasing)
                _casing = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property PasswordChar As Char
            Get
                Return _passwordChar
            End Get
            Set(value As Char)
                _passwordChar = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property UseSystemPasswordChar As Boolean
            Get
                Return _useSystemPassword
            End Get
            Set(value As Boolean)
                _useSystemPassword = value
                OnPropertiesChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Private _textEditStyle As TextEditStyles = TextEditStyles.Standard

        Public ReadOnly Property Buttons As New EditorButtonCollection

        Public Property TextEditStyle As TextEditStyles
            Get
                Return _textEditStyle
            End Get
            Set(value As TextEditStyles)
                _textEditStyle = value
                OnPropertiesChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit

        ''' <summary>Settings of the time part shown in the calendar drop-down.</summary>
        Public ReadOnly Property VistaTimeProperties As New RepositoryItemTimeEdit
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemButtonEdit

        Public Property IsFloatValue As Boolean = True
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit

        Public ReadOnly Property Items As New ComboBoxItemCollection
    End Class

    ''' <summary>Maps cell values to an ImageComboBoxItem (description and image index).</summary>
    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemButtonEdit

        Public ReadOnly Property Items As New ImageComboBoxItemCollection
        ''' <summary>An ImageCollection (typed Object: any image source is accepted).</summary>
        Public Property SmallImages As Object
        Public Property LargeImages As Object
        Public Property GlyphAlignment As HorzAlignment = HorzAlignment.Default

        Public Overrides Function GetDisplayText(value As Object) As String
            Dim item As ImageComboBoxItem = Items.GetItem(value)
            If item IsNot Nothing Then Return item.Description
            Return MyBase.GetDisplayText(value)
        End Function
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit

        ''' <summary>
        ''' There is no GetDisplayText override, so a cell shows the raw key value; DevExpress shows
        ''' the DisplayMember value of the DataSource row whose ValueMember matches the key.
        ''' </summary>
        Private _dataSource As Object
        Private _displayMember As String = ""
        Private _valueMember As String = ""

        Public ReadOnly Property Columns As New LookUpColumnInfoCollection

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return _displayMember
            End Get
            Set(value As String)
                _displayMember = If(value, "")
                OnPropertiesChanged()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return _valueMember
            End Get
            Set(value As String)
                _valueMember = If(value, "")
                OnPropertiesChanged()
            End Set
        End Property
    End Class
#End Region

#Region "Choice editors"
    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Private _caption As String = "Check"

        Public Property CheckStyle As CheckStyles = CheckStyles.Standard
        Public Property DisplayValueChecked As String = ""
        Public Property DisplayValueUnchecked As String = ""
        Public Property DisplayValueGrayed As String = ""
        Public Property GlyphAlignment As HorzAlignment = HorzAlignment.Default
        Public ReadOnly Property ImageOptions As New CheckEditImageOptions

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                OnPropertiesChanged()
            End Set
        End Property

        ''' <summary>Checked/Unchecked/Grayed display text when set, else the value's text.</summary>
        Public Overrides Function GetDisplayText(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then
                If DisplayValueGrayed <> "" Then Return DisplayValueGrayed
                Return ""
            End If
            Dim isChecked As Boolean
            Try
                isChecked = Convert.ToBoolean(value)
            Catch
                Return Convert.ToString(value)
            End Try
            If isChecked AndAlso DisplayValueChecked <> "" Then Return DisplayValueChecked
            If Not isChecked AndAlso DisplayValueUnchecked <> "" Then Return DisplayValueUnchecked
            Return isChecked.ToString()
        End Function
    End Class

    Public Class RepositoryItemRadioGroup
        Inherits RepositoryItem

        Public ReadOnly Property Items As New RadioGroupItemCollection
    End Class

    Public Class RepositoryItemToggleSwitch
        Inherits RepositoryItemCheckEdit

        Private _onText As String = "On"
        Private _offText As String = "Off"

        Public Property OnText As String
            Get
                Return _onText
            End Get
            Set(value As String)
                _onText = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property OffText As String
            Get
                Return _offText
            End Get
            Set(value As String)
                _offText = value
                OnPropertiesChanged()
            End Set
        End Property
    End Class
#End Region

#Region "Display-only items"
    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem

    End Class

    ''' <summary>A number 0..Maximum drawn as a bar.</summary>
    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem

        Private _minimum As Integer
        Private _maximum As Integer = 100

        Public Property ProgressViewStyle As ProgressViewStyle = ProgressViewStyle.Broken
        Public Property ShowTitle As Boolean

        Public Property Minimum As Integer
            Get
                Return _minimum
            End Get
            Set(value As Integer)
                _minimum = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = value
                OnPropertiesChanged()
            End Set
        End Property
    End Class

#End Region

#Region "Collection"
    ''' <summary>The repository items of a grid (designer AddRange).</summary>
    Public Class RepositoryItemCollection
        Inherits DevExpress.Utils.ItemCollection(Of RepositoryItem)
    End Class
#End Region

End Namespace
