' Stand-in for DevExpress WinForms (XtraEditors editors): each editor hosts a plain System.Windows.Forms control.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

#Region "BaseEdit"
    ''' <summary>
    ''' Base of every editor: holds EditValue and its settings (Properties), hosts one inner
    ''' WinForms control and surfaces the inner control's keyboard, focus and mouse events as its own.
    ''' </summary>
    Public Class BaseEdit
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _properties As RepositoryItem
        Private _inner As Control
        Private _editValue As Object
        Private _initCount As Integer

        ''' <summary>Raised after EditValue changes (also used by WinForms data binding of "EditValue").</summary>
        Public Event EditValueChanged As EventHandler

        ''' <summary>
        ''' MenuManager, StyleController and SuperTip are plain stored properties that nothing in
        ''' this stub reads, so setting them changes neither look nor behaviour; in DevExpress a
        ''' StyleController's appearance settings are applied to the editor, and a SuperTip is shown
        ''' as the editor's tooltip.
        ''' </summary>
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public Property SuperTip As SuperToolTip

        Public Sub New()
            _properties = CreateRepositoryItem()
            AddHandler _properties.PropertiesChanged, AddressOf Properties_PropertiesChanged
            SetStyle(ControlStyles.Selectable, False)
        End Sub

        ''' <summary>Creates this editor's settings object (overridden per editor type).</summary>
        Protected Overridable Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItem
        End Function

        Public ReadOnly Property Properties As RepositoryItem
            Get
                Return _properties
            End Get
        End Property

        ''' <summary>Same as Properties.ReadOnly.</summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return _properties.ReadOnly
            End Get
            Set(value As Boolean)
                _properties.ReadOnly = value
            End Set
        End Property

        Public Overridable Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                If Object.Equals(_editValue, value) Then Return
                _editValue = value
                OnEditValueChanged()
            End Set
        End Property

        ''' <summary>Stores a value coming from the inner control without pushing it back.</summary>
        Protected Sub SetEditValueCore(value As Object)
            If Object.Equals(_editValue, value) Then Return
            _editValue = value
            OnEditValueChanged()
        End Sub

        Protected Overridable Sub OnEditValueChanged()
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The hosted WinForms control.</summary>
        Protected Property InnerControl As Control
            Get
                Return _inner
            End Get
            Set(value As Control)
                _inner = value
                value.Dock = DockStyle.Fill
                Controls.Add(value)
                AddHandler value.KeyDown, Sub(s, e) OnKeyDown(e)
                AddHandler value.KeyUp, Sub(s, e) OnKeyUp(e)
                AddHandler value.KeyPress, Sub(s, e) OnKeyPress(e)
                AddHandler value.GotFocus, Sub(s, e) OnGotFocus(e)
                AddHandler value.LostFocus, Sub(s, e) OnLostFocus(e)
                AddHandler value.Click, Sub(s, e) OnClick(e)
                AddHandler value.DoubleClick, Sub(s, e) OnDoubleClick(e)
                AddHandler value.MouseDown, Sub(s, e) OnMouseDown(TranslateMouse(e))
                AddHandler value.MouseUp, Sub(s, e) OnMouseUp(TranslateMouse(e))
            End Set
        End Property

        Private Function TranslateMouse(e As MouseEventArgs) As MouseEventArgs
            Return New MouseEventArgs(e.Button, e.Clicks, e.X + _inner.Left, e.Y + _inner.Top, e.Delta)
        End Function

        ''' <summary>Moves the keyboard focus to the inner control.</summary>
        Public Shadows Function Focus() As Boolean
            If _inner IsNot Nothing Then Return _inner.Focus()
            Return MyBase.Focus()
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then ApplyProperties()
        End Sub

        Private Sub Properties_PropertiesChanged(sender As Object, e As EventArgs)
            If _initCount = 0 Then ApplyProperties()
        End Sub

        ''' <summary>Applies Properties (read-only state, appearance...) to the inner control.</summary>
        Protected Overridable Sub ApplyProperties()
            Properties.Appearance.ApplyTo(Me)
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            ApplyProperties()
        End Sub
    End Class
#End Region

#Region "Text editors"
    ''' <summary>Single-line text editor (TextBox); EditValue follows Text.</summary>
    Public Class TextEdit
        Inherits BaseEdit

        Private _settingText As Boolean

        Public Sub New()
            Dim box As TextBox = CreateTextBox()
            InnerControl = box
            AddHandler box.TextChanged, AddressOf Inner_TextChanged
            Size = New Size(100, 20)
        End Sub

        Protected Overridable Function CreateTextBox() As TextBox
            Return New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle}
        End Function

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemTextEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemTextEdit)
            End Get
        End Property

        Protected ReadOnly Property TextBox As TextBox
            Get
                Return DirectCast(InnerControl, TextBox)
            End Get
        End Property

        Public Overrides Property Text As String
            Get
                Return TextBox.Text
            End Get
            Set(value As String)
                TextBox.Text = If(value, "")
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                _settingText = True
                Try
                    TextBox.Text = FormatEditValue(value)
                Finally
                    _settingText = False
                End Try
                SetEditValueCore(value)
            End Set
        End Property

        ''' <summary>Text shown for an EditValue.</summary>
        Protected Overridable Function FormatEditValue(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return Convert.ToString(value)
        End Function

        Private Sub Inner_TextChanged(sender As Object, e As EventArgs)
            OnTextChanged(e)
            If Not _settingText Then SetEditValueCore(TextBox.Text)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            Dim p As RepositoryItemTextEdit = Properties
            TextBox.ReadOnly = p.ReadOnly
            ' A MaxLength of 0 becomes the TextBox default of 32767, so this stub still caps input
            ' at 32767 characters, unlike DevExpress, where a MaxLength of 0 means no limit.
            TextBox.MaxLength = If(p.MaxLength > 0, p.MaxLength, 32767)
            TextBox.CharacterCasing = p.CharacterCasing
            TextBox.UseSystemPasswordChar = p.UseSystemPasswordChar
            TextBox.PasswordChar = If(p.UseSystemPasswordChar, ChrW(0), p.PasswordChar)
        End Sub
    End Class

    ''' <summary>Multi-line text editor.</summary>
    Public Class MemoEdit
        Inherits TextEdit

        Protected Overrides Function CreateTextBox() As TextBox
            Return New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, .Multiline = True,
                                     .AcceptsReturn = True, .ScrollBars = ScrollBars.Vertical}
        End Function

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemMemoEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
        End Property
    End Class

    ''' <summary>Text editor with side buttons (Properties.Buttons); a click raises ButtonClick.</summary>
    Public Class ButtonEdit
        Inherits TextEdit

        Private ReadOnly _buttonPanel As New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False, .Margin = Padding.Empty, .Padding = Padding.Empty}

        Public Event ButtonClick As ButtonPressedEventHandler

        Public Sub New()
            Controls.Add(_buttonPanel)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemButtonEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemButtonEdit)
            End Get
        End Property

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            BuildButtons()
        End Sub

        ''' <summary>One small button per visible EditorButton: its image, or a caption by Kind.</summary>
        Private Sub BuildButtons()
            _buttonPanel.Controls.Clear()
            For Each eb As EditorButton In Properties.Buttons
                If Not eb.Visible Then Continue For
                Dim b As New Button With {.Width = 22, .Height = Math.Max(18, Height), .Margin = Padding.Empty,
                                          .Tag = eb, .Enabled = eb.Enabled, .TabStop = False, .Padding = Padding.Empty}
                Dim img As Image = eb.ImageOptions.Image
                If img Is Nothing Then img = ImageCollection.GetImageListImage(eb.ImageOptions.ImageList, eb.ImageOptions.ImageIndex)
                If img IsNot Nothing Then
                    b.Image = img
                Else
                    b.Text = ButtonCaption(eb)
                End If
                AddHandler b.Click, AddressOf Button_Click
                _buttonPanel.Controls.Add(b)
            Next
            _buttonPanel.Visible = _buttonPanel.Controls.Count > 0
        End Sub

        Private Shared Function ButtonCaption(eb As EditorButton) As String
            If Not String.IsNullOrEmpty(eb.Caption) Then Return eb.Caption
            Select Case eb.Kind
                Case ButtonPredefines.Combo : Return "v"
                Case ButtonPredefines.Glyph : Return "*"
                Case Else : Return "..."
            End Select
        End Function

        Private Sub Button_Click(sender As Object, e As EventArgs)
            Dim eb As EditorButton = DirectCast(DirectCast(sender, Button).Tag, EditorButton)
            PerformClick(eb)
        End Sub

        ''' <summary>Raises ButtonClick for a button, then redraws the buttons (handlers may change their image).</summary>
        Public Sub PerformClick(button As EditorButton)
            If Properties.ReadOnly AndAlso button.Kind <> ButtonPredefines.Glyph Then Return
            OnButtonClick(New ButtonPressedEventArgs(button))
            BuildButtons()
        End Sub

        Protected Overridable Sub OnButtonClick(e As ButtonPressedEventArgs)
            RaiseEvent ButtonClick(Me, e)
        End Sub
    End Class
#End Region

#Region "Date, time and number editors"
    ''' <summary>Date/time editor on a DateTimePicker; EditValue is a Date or Nothing.</summary>
    Public MustInherit Class DateTimeEditBase
        Inherits BaseEdit

        Private _isNull As Boolean = True
        Private _settingValue As Boolean

        Public Sub New()
            Dim picker As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = " "}
            ConfigurePicker(picker)
            InnerControl = picker
            AddHandler picker.ValueChanged, AddressOf Picker_ValueChanged
            Size = New Size(100, 20)
        End Sub

        Protected Overridable Sub ConfigurePicker(picker As DateTimePicker)
        End Sub

        ''' <summary>Format shown when the editor holds a value.</summary>
        Protected Overridable ReadOnly Property ValueFormat As String
            Get
                Return Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            End Get
        End Property

        Private ReadOnly Property Picker As DateTimePicker
            Get
                Return DirectCast(InnerControl, DateTimePicker)
            End Get
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                _settingValue = True
                Try
                    If value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value).Trim = "") Then
                        _isNull = True
                        Picker.CustomFormat = " "
                        SetEditValueCore(Nothing)
                    Else
                        Dim d As Date = Convert.ToDateTime(value)
                        _isNull = False
                        Picker.CustomFormat = ValueFormat
                        If d >= Picker.MinDate AndAlso d <= Picker.MaxDate Then Picker.Value = d
                        SetEditValueCore(d)
                    End If
                Finally
                    _settingValue = False
                End Try
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If _isNull Then Return ""
                Return CDate(EditValue).ToString(ValueFormat)
            End Get
            Set(value As String)
                Dim d As Date
                If Date.TryParse(value, d) Then EditValue = d Else EditValue = Nothing
            End Set
        End Property

        Private Sub Picker_ValueChanged(sender As Object, e As EventArgs)
            If _settingValue Then Return
            _isNull = False
            Picker.CustomFormat = ValueFormat
            SetEditValueCore(Picker.Value)
            OnTextChanged(EventArgs.Empty)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            ' Here read-only disables the picker, so it greys out and cannot take focus, unlike
            ' DevExpress, where a read-only editor stays enabled and focusable and only refuses
            ' edits.
            Picker.Enabled = Not Properties.ReadOnly
        End Sub
    End Class

    ''' <summary>Date editor (calendar drop-down).</summary>
    Public Class DateEdit
        Inherits DateTimeEditBase

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemDateEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemDateEdit)
            End Get
        End Property
    End Class

    ''' <summary>Time editor (up/down picker showing the time).</summary>
    Public Class TimeEdit
        Inherits DateTimeEditBase

        Protected Overrides Sub ConfigurePicker(picker As DateTimePicker)
            picker.ShowUpDown = True
        End Sub

        Protected Overrides ReadOnly Property ValueFormat As String
            Get
                ' The time format is fixed to 24-hour hours and minutes whatever the culture or
                ' Properties say, unlike DevExpress TimeEdit, which formats by the mask and
                ' display format set in its Properties.
                Return "HH:mm"
            End Get
        End Property

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemTimeEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemTimeEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemTimeEdit)
            End Get
        End Property
    End Class

    ''' <summary>Number editor on a NumericUpDown; Value and EditValue are Decimal.</summary>
    Public Class SpinEdit
        Inherits BaseEdit

        Private _settingValue As Boolean

        Public Sub New()
            Dim spin As New NumericUpDown With {.Minimum = Decimal.MinValue, .Maximum = Decimal.MaxValue}
            InnerControl = spin
            AddHandler spin.ValueChanged, AddressOf Spin_ValueChanged
            SetEditValueCore(0D)
            Size = New Size(100, 20)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemSpinEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemSpinEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemSpinEdit)
            End Get
        End Property

        Private ReadOnly Property Spin As NumericUpDown
            Get
                Return DirectCast(InnerControl, NumericUpDown)
            End Get
        End Property

        Public Property Value As Decimal
            Get
                Return Spin.Value
            End Get
            Set(value As Decimal)
                EditValue = value
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                Dim d As Decimal = 0D
                If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Not (TypeOf value Is String AndAlso CStr(value).Trim = "") Then d = Convert.ToDecimal(value)
                _settingValue = True
                Try
                    Spin.Value = d
                Finally
                    _settingValue = False
                End Try
                SetEditValueCore(d)
            End Set
        End Property

        Private Sub Spin_ValueChanged(sender As Object, e As EventArgs)
            If Not _settingValue Then SetEditValueCore(Spin.Value)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            Spin.ReadOnly = Properties.ReadOnly
            Spin.Increment = If(Properties.ReadOnly, 0D, 1D)
            Spin.DecimalPlaces = If(Properties.IsFloatValue, 2, 0)
        End Sub
    End Class
#End Region

#Region "List editors"
    ''' <summary>Combo box editor: Properties.Items, SelectedIndex; DisableTextEditor = drop-down list only.</summary>
    Public Class ComboBoxEdit
        Inherits BaseEdit

        Private _settingValue As Boolean

        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            Dim combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
            InnerControl = combo
            AddHandler combo.SelectedIndexChanged, AddressOf Combo_SelectedIndexChanged
            AddHandler combo.TextChanged, AddressOf Combo_TextChanged
            AddHandler Properties.Items.CollectionChanged, Sub(s, e) FillItems()
            Size = New Size(100, 20)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemComboBox
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemComboBox)
            End Get
        End Property

        Protected ReadOnly Property Combo As ComboBox
            Get
                Return DirectCast(InnerControl, ComboBox)
            End Get
        End Property

        Private Sub FillItems()
            Dim current As Object = EditValue
            _settingValue = True
            Try
                Combo.Items.Clear()
                For Each item As Object In Properties.Items
                    Combo.Items.Add(item)
                Next
                Combo.SelectedIndex = IndexOfItem(current)
            Finally
                _settingValue = False
            End Try
        End Sub

        ''' <summary>Index of an item in the drop-down list (-1 for Nothing or a missing item).</summary>
        Private Function IndexOfItem(value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) Then Return -1
            Return Combo.Items.IndexOf(value)
        End Function

        Public Property SelectedIndex As Integer
            Get
                Return Combo.SelectedIndex
            End Get
            Set(value As Integer)
                If value >= Combo.Items.Count Then value = -1
                Combo.SelectedIndex = value
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return Combo.Text
            End Get
            Set(value As String)
                EditValue = value
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                _settingValue = True
                Try
                    Dim index As Integer = IndexOfItem(value)
                    If index < 0 AndAlso value IsNot Nothing Then
                        For i As Integer = 0 To Combo.Items.Count - 1
                            If String.Equals(Convert.ToString(Combo.Items(i)), Convert.ToString(value), StringComparison.OrdinalIgnoreCase) Then index = i : Exit For
                        Next
                    End If
                    Combo.SelectedIndex = index
                    If index < 0 AndAlso Combo.DropDownStyle = ComboBoxStyle.DropDown Then Combo.Text = If(value Is Nothing OrElse IsDBNull(value), "", Convert.ToString(value))
                Finally
                    _settingValue = False
                End Try
                SetEditValueCore(value)
            End Set
        End Property

        Private Sub Combo_SelectedIndexChanged(sender As Object, e As EventArgs)
            If Not _settingValue Then SetEditValueCore(Combo.SelectedItem)
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Combo_TextChanged(sender As Object, e As EventArgs)
            OnTextChanged(e)
            If Not _settingValue AndAlso Combo.SelectedIndex < 0 AndAlso Combo.DropDownStyle = ComboBoxStyle.DropDown Then SetEditValueCore(Combo.Text)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            Combo.DropDownStyle = If(Properties.TextEditStyle = TextEditStyles.Standard, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            ' As in the date editors, read-only disables the whole combo here, rather than leaving
            ' it enabled and only blocking edits as DevExpress does.
            Combo.Enabled = Not Properties.ReadOnly
        End Sub
    End Class

    ''' <summary>
    ''' Look-up editor: shows Properties.DisplayMember of each element of Properties.DataSource;
    ''' EditValue is the selected element's ValueMember, GetSelectedDataRow the element itself.
    ''' </summary>
    Public Class LookUpEdit
        Inherits BaseEdit

        Private _rows As IList
        Private _settingValue As Boolean

        Public Sub New()
            Dim combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
            InnerControl = combo
            AddHandler combo.SelectedIndexChanged, AddressOf Combo_SelectedIndexChanged
            Size = New Size(100, 20)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemLookUpEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemLookUpEdit)
            End Get
        End Property

        Private ReadOnly Property Combo As ComboBox
            Get
                Return DirectCast(InnerControl, ComboBox)
            End Get
        End Property

        ''' <summary>Value of a named property (or DataRowView column) of a list element.</summary>
        Private Shared Function GetMemberValue(row As Object, member As String) As Object
            If row Is Nothing Then Return Nothing
            If String.IsNullOrEmpty(member) Then Return row
            Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(member, True)
            If pd Is Nothing Then Return Nothing
            Return pd.GetValue(row)
        End Function

        ''' <summary>Re-reads the data source into the drop-down list, keeping the selected value.</summary>
        Private Sub FillItems()
            Dim current As Object = EditValue
            _settingValue = True
            Try
                Combo.Items.Clear()
                Dim source As Object = Properties.DataSource
                If TypeOf source Is IListSource Then source = DirectCast(source, IListSource).GetList()
                _rows = TryCast(source, IList)
                If _rows IsNot Nothing Then
                    For Each row As Object In _rows
                        Combo.Items.Add(Convert.ToString(GetMemberValue(row, Properties.DisplayMember)))
                    Next
                End If
                Combo.SelectedIndex = IndexOfValue(current)
            Finally
                _settingValue = False
            End Try
            SetEditValueCore(If(Combo.SelectedIndex >= 0, current, Nothing))
        End Sub

        Private Function IndexOfValue(value As Object) As Integer
            If _rows Is Nothing OrElse value Is Nothing Then Return -1
            For i As Integer = 0 To _rows.Count - 1
                Dim v As Object = GetMemberValue(_rows(i), Properties.ValueMember)
                If Object.Equals(v, value) OrElse (v IsNot Nothing AndAlso Convert.ToString(v) = Convert.ToString(value)) Then Return i
            Next
            Return -1
        End Function

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                _settingValue = True
                Try
                    Combo.SelectedIndex = IndexOfValue(value)
                Finally
                    _settingValue = False
                End Try
                SetEditValueCore(value)
            End Set
        End Property

        ''' <summary>Index of the selected element in the data source (-1 = none).</summary>
        Public Property ItemIndex As Integer
            Get
                Return Combo.SelectedIndex
            End Get
            Set(value As Integer)
                If value >= Combo.Items.Count Then value = -1
                Combo.SelectedIndex = value
            End Set
        End Property

        ''' <summary>The selected data source element, or Nothing.</summary>
        Public Function GetSelectedDataRow() As Object
            If _rows Is Nothing OrElse Combo.SelectedIndex < 0 OrElse Combo.SelectedIndex >= _rows.Count Then Return Nothing
            Return _rows(Combo.SelectedIndex)
        End Function

        Public Overrides Property Text As String
            Get
                Return Combo.Text
            End Get
            Set(value As String)
                Combo.SelectedIndex = If(value Is Nothing, -1, Combo.Items.IndexOf(value))
            End Set
        End Property

        Private Sub Combo_SelectedIndexChanged(sender As Object, e As EventArgs)
            If _settingValue Then Return
            SetEditValueCore(GetMemberValue(GetSelectedDataRow(), Properties.ValueMember))
            OnTextChanged(EventArgs.Empty)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            FillItems()
            ' Read-only disables the combo, so the look-up cannot be focused or opened, unlike a
            ' read-only DevExpress LookUpEdit, which stays enabled and only refuses changes.
            Combo.Enabled = Not Properties.ReadOnly
        End Sub
    End Class
#End Region

#Region "Choice editors"
    ''' <summary>Check box editor: Checked, CheckedChanged, Toggle; caption from Properties.Caption.</summary>
    Public Class CheckEdit
        Inherits BaseEdit

        Private _settingValue As Boolean

        Public Event CheckedChanged As EventHandler

        Public Sub New()
            Dim box As New CheckBox With {.Text = Properties.Caption}
            InnerControl = box
            AddHandler box.CheckedChanged, AddressOf Box_CheckedChanged
            MyBase.EditValue = False
            Size = New Size(75, 20)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemCheckEdit
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemCheckEdit)
            End Get
        End Property

        Protected ReadOnly Property Box As CheckBox
            Get
                Return DirectCast(InnerControl, CheckBox)
            End Get
        End Property

        Public Property Checked As Boolean
            Get
                Return Box.Checked
            End Get
            Set(value As Boolean)
                Box.Checked = value
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                Dim isChecked As Boolean = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Convert.ToBoolean(value)
                _settingValue = True
                Try
                    Box.Checked = isChecked
                Finally
                    _settingValue = False
                End Try
                SetEditValueCore(value)
            End Set
        End Property

        ''' <summary>Flips Checked unless the editor is read-only.</summary>
        Public Sub Toggle()
            If Properties.ReadOnly Then Return
            Checked = Not Checked
        End Sub

        Private Sub Box_CheckedChanged(sender As Object, e As EventArgs)
            If Not _settingValue Then SetEditValueCore(Box.Checked)
            OnCheckedChanged()
        End Sub

        Protected Overridable Sub OnCheckedChanged()
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            Box.Text = Properties.Caption
            Box.AutoCheck = Not Properties.ReadOnly
            Dim img As Image = If(Checked, Properties.ImageOptions.ImageChecked, Properties.ImageOptions.ImageUnchecked)
            If img IsNot Nothing Then Box.Image = img : Box.ImageAlign = ContentAlignment.MiddleLeft : Box.TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub
    End Class

    ''' <summary>On/off switch: IsOn and Toggled; shows OnText/OffText.</summary>
    Public Class ToggleSwitch
        Inherits CheckEdit

        Public Event Toggled As EventHandler

        Public Sub New()
            Box.Appearance = Appearance.Button
            Box.TextAlign = ContentAlignment.MiddleCenter
            Size = New Size(95, 24)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemToggleSwitch
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemToggleSwitch
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemToggleSwitch)
            End Get
        End Property

        Public Property IsOn As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged()
            MyBase.OnCheckedChanged()
            Box.Text = If(IsOn, Properties.OnText, Properties.OffText)
            RaiseEvent Toggled(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            Box.Text = If(IsOn, Properties.OnText, Properties.OffText)
            Properties.Appearance.ApplyTo(Box)
        End Sub
    End Class

    ''' <summary>Radio buttons built from Properties.Items; SelectedIndex and EditValue (the item's Value).</summary>
    Public Class RadioGroup
        Inherits BaseEdit

        Private _selectedIndex As Integer = -1
        Private ReadOnly _buttons As New List(Of RadioButton)

        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            InnerControl = New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = True, .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle}
            AddHandler Properties.Items.CollectionChanged, Sub(s, e) BuildButtons()
            Size = New Size(100, 96)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemRadioGroup
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemRadioGroup
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemRadioGroup)
            End Get
        End Property

        ''' <summary>One radio button per item; with no selection yet, the item whose Value equals EditValue is selected (as the original does).</summary>
        Private Sub BuildButtons()
            Dim panel As Control = InnerControl
            panel.Controls.Clear()
            _buttons.Clear()
            If _selectedIndex < 0 OrElse _selectedIndex >= Properties.Items.Count Then
                _selectedIndex = -1
                For i As Integer = 0 To Properties.Items.Count - 1
                    If Object.Equals(Properties.Items(i).Value, EditValue) Then _selectedIndex = i : Exit For
                Next
            End If
            For i As Integer = 0 To Properties.Items.Count - 1
                Dim item As RadioGroupItem = Properties.Items(i)
                Dim rb As New RadioButton With {.Text = item.Description, .AutoSize = True, .Tag = i,
                                                .Enabled = item.Enabled, .Checked = (i = _selectedIndex)}
                AddHandler rb.CheckedChanged, AddressOf Radio_CheckedChanged
                _buttons.Add(rb)
                panel.Controls.Add(rb)
            Next
            ApplyProperties()
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= Properties.Items.Count Then value = -1
                If value = _selectedIndex Then Return
                _selectedIndex = value
                For i As Integer = 0 To _buttons.Count - 1
                    _buttons(i).Checked = (i = value)
                Next
                SetEditValueCore(If(value >= 0, Properties.Items(value).Value, Nothing))
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                Dim index As Integer = -1
                For i As Integer = 0 To Properties.Items.Count - 1
                    If Object.Equals(Properties.Items(i).Value, value) Then index = i : Exit For
                Next
                SelectedIndex = index
                SetEditValueCore(value)
            End Set
        End Property

        Private Sub Radio_CheckedChanged(sender As Object, e As EventArgs)
            Dim rb As RadioButton = DirectCast(sender, RadioButton)
            If rb.Checked Then SelectedIndex = CInt(rb.Tag)
        End Sub

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            For i As Integer = 0 To _buttons.Count - 1
                _buttons(i).AutoCheck = Not Properties.ReadOnly
                _buttons(i).Enabled = Properties.Items(i).Enabled
            Next
        End Sub
    End Class
#End Region

#Region "Progress"
    ''' <summary>Progress bar: Position between Properties.Minimum and Properties.Maximum.</summary>
    Public Class ProgressBarControl
        Inherits BaseEdit

        Public Sub New()
            InnerControl = New ProgressBar With {.Style = ProgressBarStyle.Continuous}
            Size = New Size(150, 18)
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemProgressBar
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemProgressBar
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemProgressBar)
            End Get
        End Property

        Private ReadOnly Property Bar As ProgressBar
            Get
                Return DirectCast(InnerControl, ProgressBar)
            End Get
        End Property

        Public Property Position As Integer
            Get
                Return Bar.Value
            End Get
            Set(value As Integer)
                EditValue = value
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                Dim v As Integer = 0
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then v = Convert.ToInt32(value)
                v = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, v))
                Bar.Value = v
                SetEditValueCore(v)
            End Set
        End Property

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            Dim max As Integer = Math.Max(Properties.Minimum, Properties.Maximum)
            Bar.Minimum = Properties.Minimum
            Bar.Maximum = max
            Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, Bar.Value))
        End Sub
    End Class
#End Region

End Namespace
