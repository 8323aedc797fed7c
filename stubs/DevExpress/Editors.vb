' Stand-in for the DevExpress WinForms controls: the editors of DevExpress.XtraEditors, each built on
' the matching System.Windows.Forms control. Editors keep the bound value in EditValue (raw, so a
' DBNull read from a data row stays DBNull until the user changes the editor) and raise
' EditValueChanged, which data binding uses to write values back.
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Public Class XtraForm
        Inherits Form

        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) Appearance.ApplyTo(Me)
        End Sub

        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public ReadOnly Property Appearance As New AppearanceObject
    End Class

    Public Class TextEdit
        Inherits TextBox
        Private _value As Object, _sync As Boolean, _tip As String, _superTip As SuperToolTip

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties.OnChanged = AddressOf ApplyProperties
            Stub.GuardNullBindings(Me)
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemTextEdit
        Public Property EnterMoveNextControl As Boolean
        ''' <summary>
        ''' ToolTipIconType is only stored. Tooltips reach Stub.SetTip as a plain string, so no icon
        ''' is shown and a SuperTip shows only its GetText() text. DevExpress, by contrast, draws
        ''' the icon and the formatted super tooltip.
        ''' </summary>
        Public Property ToolTipIconType As ToolTipIconType

        Public Property ToolTip As String
            Get
                Return _tip
            End Get
            Set(value As String)
                _tip = value : Stub.SetTip(Me, value)
            End Set
        End Property

        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value : Stub.SetTip(Me, value?.GetText())
            End Set
        End Property

        ''' <summary>The value; the text shows it, and typing replaces it with the text.</summary>
        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Equals(value, _value) Then Return
                _value = value
                _sync = True
                Try
                    Text = If(Stub.IsNull(value), "", Convert.ToString(value))
                Finally
                    _sync = False
                End Try
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If _sync OrElse (TextLength = 0 AndAlso Stub.IsNull(_value)) OrElse Stub.SameValue(_value, Text) Then Return
            _value = Text
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If EnterMoveNextControl AndAlso e.KeyCode = Keys.Enter AndAlso Not e.Handled AndAlso Not Multiline AndAlso Not IsDisposed Then
                e.Handled = True
                Parent?.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Private Sub ApplyProperties()
            If Properties.PasswordChar <> ChrW(0) Then PasswordChar = Properties.PasswordChar
            Properties.Appearance.ApplyTo(Me)
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            Multiline = True
            ScrollBars = ScrollBars.Vertical
        End Sub
    End Class

    ''' <summary>
    ''' Combo box over a ComboBox. EditValue is the selected item (for ImageComboBoxItems its Value) or,
    ''' with a free text editor, the typed text. A value not (yet) among the items is kept and selected
    ''' as soon as a matching item is added.
    ''' </summary>
    Public Class ComboBoxEdit
        Inherits ComboBox
        Private _value As Object, _sync As Boolean, _tip As String

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties.Items.Combo = Me
            Properties.OnChanged = AddressOf ApplyProperties
            Stub.GuardNullBindings(Me)
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemComboBox

        Public Property ToolTip As String
            Get
                Return _tip
            End Get
            Set(value As String)
                _tip = value : Stub.SetTip(Me, value)
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Equals(value, _value) Then Return
                _value = value
                SyncSelection()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Shared Function ItemValue(item As Object) As Object
            Dim ici = TryCast(item, ImageComboBoxItem)
            Return If(ici Is Nothing, item, ici.Value)
        End Function

        ''' <summary>Shows EditValue: selects its item, or with a free text editor shows it as text.</summary>
        Friend Sub SyncSelection()
            _sync = True
            Try
                Dim index = -1
                If Not Stub.IsNull(_value) Then
                    For i = 0 To Items.Count - 1
                        If Stub.SameValue(ItemValue(Items(i)), _value) Then index = i : Exit For
                    Next
                End If
                If SelectedIndex <> index Then SelectedIndex = index
                ' With DisableTextEditor, the box is a DropDownList. A value that matches no item
                ' is kept in EditValue, but the box shows nothing. A DevExpress ComboBoxEdit still
                ' shows such a value's text.
                If index < 0 AndAlso DropDownStyle <> ComboBoxStyle.DropDownList Then Text = If(Stub.IsNull(_value), "", Convert.ToString(_value))
            Finally
                _sync = False
            End Try
        End Sub

        Private Sub SetFromUser(value As Object)
            If _sync OrElse Stub.SameValue(_value, value) Then Return
            _value = value
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If SelectedIndex >= 0 Then SetFromUser(ItemValue(SelectedItem))
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If SelectedIndex < 0 AndAlso DropDownStyle <> ComboBoxStyle.DropDownList AndAlso Not (Text.Length = 0 AndAlso Stub.IsNull(_value)) Then SetFromUser(Text)
        End Sub

        Private Sub ApplyProperties()
            Dim style = If(Properties.TextEditStyle = TextEditStyles.Standard, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            If DropDownStyle <> style Then
                DropDownStyle = style
                SyncSelection()
            End If
            If Sorted <> Properties.Sorted Then Sorted = Properties.Sorted
            Properties.Appearance.ApplyTo(Me)
        End Sub
    End Class

    ''' <summary>Combo of ImageComboBoxItems: shows their Description, EditValue is their Value.</summary>
    Public Class ImageComboBoxEdit
        Inherits ComboBoxEdit

        Public Sub New()
            Properties.TextEditStyle = TextEditStyles.DisableTextEditor
        End Sub
    End Class

    Public Class SpinEdit
        Inherits NumericUpDown
        Private _value As Object = 0D, _sync As Boolean

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Minimum = Decimal.MinValue
            Maximum = Decimal.MaxValue
            Properties.OnChanged = AddressOf ApplyProperties
            Stub.GuardNullBindings(Me)
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemSpinEdit

        ''' <summary>The number; a value beyond the limits is kept but shown clamped.</summary>
        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Equals(value, _value) Then Return
                _value = value
                SyncValue()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub SyncValue()
            Dim d As Decimal
            Try
                If Stub.IsNull(_value) Then Return
                d = Convert.ToDecimal(_value)
            Catch ex As Exception
                Return
            End Try
            _sync = True
            Try
                Value = Math.Min(Maximum, Math.Max(Minimum, d))
            Finally
                _sync = False
            End Try
        End Sub

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            If _sync Then Return
            _value = Value
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ApplyProperties()
            Dim unlimited = Properties.MaxValue = 0 AndAlso Properties.MinValue = 0
            _sync = True
            Try
                Increment = If(Properties.Increment > 0, Properties.Increment, 1D)
                Minimum = If(unlimited, Decimal.MinValue, Properties.MinValue)
                Maximum = If(unlimited, Decimal.MaxValue, Math.Max(Properties.MinValue, Properties.MaxValue))
            Finally
                _sync = False
            End Try
            SyncValue()
            Properties.Appearance.ApplyTo(Me)
        End Sub
    End Class

    ''' <summary>
    ''' Check box. EditValue True/False checks it; Nothing or DBNull leaves it unchecked (and EditValue
    ''' stays null until the user clicks). Radio style editors with the same RadioGroupIndex (0 or more)
    ''' in one container uncheck each other.
    ''' </summary>
    Public Class CheckEdit
        Inherits CheckBox
        Private _value As Object = False, _sync As Boolean, _tip As String, _superTip As SuperToolTip, _caption As String

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties.OnChanged = AddressOf ApplyProperties
            Stub.GuardNullBindings(Me)
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemCheckEdit
        Public Property ToolTipIconType As ToolTipIconType

        Public Property ToolTip As String
            Get
                Return _tip
            End Get
            Set(value As String)
                _tip = value : Stub.SetTip(Me, value)
            End Set
        End Property

        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value : Stub.SetTip(Me, value?.GetText())
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Equals(value, _value) Then Return
                _value = value
                _sync = True
                Try
                    Checked = ToBoolean(value)
                Finally
                    _sync = False
                End Try
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>True, "True", or a non-zero number count as checked.</summary>
        Private Shared Function ToBoolean(value As Object) As Boolean
            If Stub.IsNull(value) Then Return False
            If TypeOf value Is Boolean Then Return CBool(value)
            Dim b As Boolean
            If TypeOf value Is String Then Return Boolean.TryParse(CStr(value), b) AndAlso b
            Try
                Return Convert.ToDecimal(value) <> 0
            Catch ex As Exception
                Return False
            End Try
        End Function

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            If Not _sync Then _value = Checked
            If Checked AndAlso Properties.CheckStyle = CheckStyles.Radio AndAlso Properties.RadioGroupIndex >= 0 AndAlso Parent IsNot Nothing Then
                For Each other In Parent.Controls.OfType(Of CheckEdit)()
                    If other IsNot Me AndAlso other.Properties.CheckStyle = CheckStyles.Radio AndAlso
                        other.Properties.RadioGroupIndex = Properties.RadioGroupIndex Then other.Checked = False
                Next
            End If
            MyBase.OnCheckedChanged(e)
            If Not _sync Then RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            ' A radio style editor is only checked by a click, never unchecked.
            If Not AutoCheck AndAlso Not Checked Then Checked = True
            MyBase.OnClick(e)
        End Sub

        Private Sub ApplyProperties()
            If Properties.Caption IsNot Nothing AndAlso Properties.Caption <> _caption Then
                _caption = Properties.Caption
                Text = _caption
            End If
            AutoCheck = Properties.CheckStyle <> CheckStyles.Radio
            Properties.Appearance.ApplyTo(Me)
        End Sub
    End Class

    ''' <summary>Drop-down list over the rows of Properties.DataSource; EditValue is the ValueMember of the chosen row.</summary>
    Public Class SearchLookUpEdit
        Inherits ComboBox
        ''' <summary>
        ''' A ComboBox with autocomplete over the display texts stands in for the popup. There is no
        ''' search box and no grid of columns. The DevExpress SearchLookUpEdit opens a grid view
        ''' with a find panel.
        ''' </summary>
        Private _value As Object, _sync As Boolean, _source As Object

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            AutoCompleteMode = AutoCompleteMode.SuggestAppend
            AutoCompleteSource = AutoCompleteSource.ListItems
            Properties.OnChanged = AddressOf ApplyProperties
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemSearchLookUpEdit

        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Equals(value, _value) Then Return
                _value = value
                SyncSelection()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub SyncSelection()
            _sync = True
            Try
                If Stub.IsNull(_value) OrElse DataSource Is Nothing Then
                    SelectedIndex = -1
                Else
                    SelectedValue = _value
                End If
            Catch ex As Exception
                SelectedIndex = -1
            Finally
                _sync = False
            End Try
        End Sub

        Protected Overrides Sub OnSelectedValueChanged(e As EventArgs)
            MyBase.OnSelectedValueChanged(e)
            If _sync OrElse SelectedIndex < 0 OrElse Stub.SameValue(_value, SelectedValue) Then Return
            _value = SelectedValue
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ApplyProperties()
            If _source IsNot Properties.DataSource Then
                _source = Properties.DataSource
                _sync = True
                Try
                    DataSource = Nothing
                    DisplayMember = Properties.DisplayMember
                    ValueMember = Properties.ValueMember
                    DataSource = _source
                Finally
                    _sync = False
                End Try
                SyncSelection()
            End If
            Properties.Appearance.ApplyTo(Me)
        End Sub
    End Class

    Public Class MarqueeProgressBarControl
        Inherits ProgressBar

        Public Sub New()
            Style = ProgressBarStyle.Marquee
        End Sub

        Public ReadOnly Property Properties As New RepositoryItem
        Public Property EditValue As Object
    End Class

    Public Class LabelControl
        Inherits Label
        Private _tip As String, _wrapWidth As Integer

        Public Sub New()
            AutoSize = True
            AddHandler Appearance.Changed, Sub(s, e) Appearance.ApplyTo(Me)
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject

        ''' <summary>With WordWrap the text wraps at the width last given to the label, and the height follows the lines.</summary>
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            If Appearance.TextOptions.WordWrap <> WordWrap.Wrap Then Return MyBase.GetPreferredSize(proposedSize)
            Return New Size(_wrapWidth, TextRenderer.MeasureText(Text, Font, New Size(_wrapWidth, 0), TextFormatFlags.WordBreak).Height)
        End Function

        Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
            If (specified And BoundsSpecified.Width) <> 0 Then _wrapWidth = width
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        Public Property ToolTip As String
            Get
                Return _tip
            End Get
            Set(value As String)
                _tip = value : Stub.SetTip(Me, value)
            End Set
        End Property
    End Class

    Public Class SimpleButton
        Inherits Button
        Private _tip As String, _superTip As SuperToolTip

        Public Property ToolTip As String
            Get
                Return _tip
            End Get
            Set(value As String)
                _tip = value : Stub.SetTip(Me, value)
            End Set
        End Property

        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value : Stub.SetTip(Me, value?.GetText())
            End Set
        End Property
    End Class

    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize

        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) Appearance.ApplyTo(Me)
            Stub.GuardNullBindings(Me)
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property AppearanceCaption As New AppearanceObject
        Public Property CaptionImage As Image
        Public Property CaptionLocation As Locations
        ''' <summary>
        ''' CaptionImage, CaptionLocation, ShowCaption, BorderStyle and AppearanceCaption are only
        ''' stored. The GroupBox always draws Text as its caption, so ShowCaption False still shows
        ''' it. DevExpress hides the caption in that case.
        ''' </summary>
        Public Property ShowCaption As Boolean = True
        Public Property BorderStyle As BorderStyles

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTab

    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Shadows Property MultiLine As DefaultBoolean
            Get
                Return If(MyBase.Multiline, DefaultBoolean.True, DefaultBoolean.False)
            End Get
            Set(value As DefaultBoolean)
                MyBase.Multiline = value = DefaultBoolean.True
            End Set
        End Property

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                SelectedTab = value
                ' A page taken out and put back is hidden until it is selected anew.
                value?.Show()
            End Set
        End Property

        ''' <summary>A page shown again lays out anew, so that its scroll range covers its controls again.</summary>
        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            SelectedTab?.PerformLayout()
        End Sub
    End Class

    Public Class XtraTabPage
        Inherits TabPage
        Private _hiddenFrom As TabControl

        ''' <summary>False takes the page out of its tab control; True puts it back at the end.</summary>
        Public Property PageVisible As Boolean
            Get
                Return _hiddenFrom Is Nothing
            End Get
            Set(value As Boolean)
                ' Hiding a page removes it from TabPages, so the other pages' indexes and the page
                ' count change. Showing it again appends it at the end. In DevExpress, a hidden
                ' page stays in TabPages at its place and only its header disappears.
                If Not value AndAlso _hiddenFrom Is Nothing AndAlso TypeOf Parent Is TabControl Then
                    _hiddenFrom = DirectCast(Parent, TabControl)
                    _hiddenFrom.TabPages.Remove(Me)
                ElseIf value AndAlso _hiddenFrom IsNot Nothing Then
                    If Not _hiddenFrom.TabPages.Contains(Me) Then _hiddenFrom.TabPages.Add(Me)
                    _hiddenFrom = Nothing
                End If
            End Set
        End Property
    End Class

End Namespace
