' Stand-in for the DevExpress WinForms controls: editor settings objects (the editors' Properties),
' repository items and the small types of DevExpress.XtraEditors.Controls.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Controls

    ''' <summary>
    ''' Only two predefined button kinds exist here, while DevExpress defines many more, such as
    ''' Ellipsis and Plus, so designer code that uses any other kind will not compile against this
    ''' stub.
    ''' </summary>
    Public Enum ButtonPredefines
        Glyph
        Combo
    End Enum

    Public Enum CheckStyles
        Standard
        Radio
    End Enum

    Public Enum StyleIndeterminate
        Grayed
        Unchecked
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    ''' <summary>
    ''' Only Default exists here, while DevExpress also offers Buffered, which delays
    ''' EditValueChanged until typing pauses.
    ''' </summary>
    Public Enum EditValueChangedFiringMode
        [Default]
    End Enum

    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum

    Public Class EditorButton
        Public Sub New()
        End Sub

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        Public Property Kind As ButtonPredefines
    End Class

    Public Class EditorButtonCollection
        Inherits Collection(Of EditorButton)

        Public Sub AddRange(buttons As EditorButton())
            For Each b In buttons : Add(b) : Next
        End Sub
    End Class

    ''' <summary>An item of an image combo box: the text shown, the value it stands for, an image number.</summary>
    Public Class ImageComboBoxItem
        Public Sub New(description As String, value As Object)
            Me.New(description, value, -1)
        End Sub

        Public Sub New(description As String, value As Object, imageIndex As Integer)
            Me.Description = description
            Me.Value = value
            Me.ImageIndex = imageIndex
        End Sub

        Public Property Description As String
        Public Property Value As Object
        Public Property ImageIndex As Integer

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    ''' <summary>Items of a combo box editor; changes go straight to the list of the owning control.</summary>
    Public Class ComboBoxItemCollection
        Inherits Collection(Of Object)
        Friend Combo As ComboBoxEdit

        Public Sub AddRange(items As Object())
            If items Is Nothing Then Return
            For Each i In items : Add(i) : Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Object)
            MyBase.InsertItem(index, item)
            If Combo Is Nothing Then Return
            If Combo.Sorted OrElse index >= Combo.Items.Count Then Combo.Items.Add(item) Else Combo.Items.Insert(index, item)
            Combo.SyncSelection()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim item = Me(index)
            MyBase.RemoveItem(index)
            If Combo Is Nothing Then Return
            Combo.Items.Remove(item)
            Combo.SyncSelection()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Object)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Combo Is Nothing Then Return
            Combo.Items.Clear()
            Combo.SyncSelection()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>
    ''' Settings of an editor. Each change (and each EndInit) calls OnChanged, through which the owning
    ''' control copies the settings onto itself; between BeginInit and EndInit changes are held back.
    ''' </summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Private _init As Integer
        Friend OnChanged As Action

        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) Changed()
        End Sub

        Public Property Name As String
        Public Property AutoHeight As Boolean = True
        Public ReadOnly Property Appearance As New AppearanceObject

        Protected Friend Sub Changed()
            If _init = 0 AndAlso OnChanged IsNot Nothing Then OnChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _init > 0 Then _init -= 1
            Changed()
        End Sub
    End Class

    Public Class MaskProperties
        Public Property EditMask As String = ""
        Public Property PlaceHolder As Char = "_"c
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Private _passwordChar As Char

        Public ReadOnly Property Mask As New MaskProperties

        Public Property PasswordChar As Char
            Get
                Return _passwordChar
            End Get
            Set(value As Char)
                _passwordChar = value : Changed()
            End Set
        End Property
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Private _style As TextEditStyles

        Public ReadOnly Property Buttons As New EditorButtonCollection

        Public Property TextEditStyle As TextEditStyles
            Get
                Return _style
            End Get
            Set(value As TextEditStyles)
                _style = value : Changed()
            End Set
        End Property
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
        Private _sorted As Boolean

        Public ReadOnly Property Items As New ComboBoxItemCollection

        Public Property Sorted As Boolean
            Get
                Return _sorted
            End Get
            Set(value As Boolean)
                _sorted = value : Changed()
            End Set
        End Property
    End Class

    ''' <summary>Combo whose items are ImageComboBoxItems; in a grid column it shows the item text for a cell value.</summary>
    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemComboBox
        Public Property GlyphAlignment As HorzAlignment
        Public Property SmallImages As Object
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemButtonEdit
        Private _increment As Decimal = 1D, _max, _min As Decimal

        Public Property IsFloatValue As Boolean = True
        Public Property EditValueChangedFiringMode As EditValueChangedFiringMode

        Public Property Increment As Decimal
            Get
                Return _increment
            End Get
            Set(value As Decimal)
                _increment = value : Changed()
            End Set
        End Property

        ''' <summary>Upper limit; MaxValue and MinValue both 0 mean no limits.</summary>
        Public Property MaxValue As Decimal
            Get
                Return _max
            End Get
            Set(value As Decimal)
                _max = value : Changed()
            End Set
        End Property

        Public Property MinValue As Decimal
            Get
                Return _min
            End Get
            Set(value As Decimal)
                _min = value : Changed()
            End Set
        End Property
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private _caption As String, _style As CheckStyles

        Public Property NullStyle As StyleIndeterminate
        ''' <summary>Radio-style editors with the same number in one container exclude each other.</summary>
        Public Property RadioGroupIndex As Integer = -1

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Changed()
            End Set
        End Property

        Public Property CheckStyle As CheckStyles
            Get
                Return _style
            End Get
            Set(value As CheckStyles)
                _style = value : Changed()
            End Set
        End Property
    End Class

    Public Class RepositoryItemSearchLookUpEdit
        Inherits RepositoryItemButtonEdit
        Private _ds As Object

        Public Property DisplayMember As String = ""
        Public Property ValueMember As String = ""
        Public Property NullText As String = ""
        Public Property PopupSizeable As Boolean = True
        Public Property View As XtraGrid.Views.Grid.GridView

        Public Property DataSource As Object
            Get
                Return _ds
            End Get
            Set(value As Object)
                _ds = value : Changed()
            End Set
        End Property
    End Class

End Namespace
