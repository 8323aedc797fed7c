' Stand-in for the DevExpress WinForms controls: shared helpers (DevExpress.Utils), look-and-feel,
' skins and data enums. Skin calls are accepted and change nothing.

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum ToolTipIconType
        None
        Information
    End Enum

    Public Enum WordWrap
        [Default]
        Wrap
    End Enum

    Public Enum HorzAlignment
        [Default]
        Center
    End Enum

    Public Enum Locations
        [Default]
        Left
    End Enum

    Public Enum FormatType
        None
        DateTime
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property WordWrap As WordWrap
    End Class

    ''' <summary>Colors and font of a control part; setting one marks its Use flag and tells the owner.</summary>
    Public Class AppearanceObject
        Private _back, _fore, _border As Color
        Private _font As Font
        Friend Event Changed As EventHandler
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : Options.UseBackColor = True : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value : Options.UseForeColor = True : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return _border
            End Get
            Set(value As Color)
                _border = value : Options.UseBorderColor = True
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value : Options.UseFont = True : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Copies the set colors and font onto a control.</summary>
        Friend Sub ApplyTo(ctl As Control)
            If Options.UseBackColor AndAlso Not _back.IsEmpty Then ctl.BackColor = _back
            If Options.UseForeColor AndAlso Not _fore.IsEmpty Then ctl.ForeColor = _fore
            If Options.UseFont AndAlso _font IsNot Nothing Then ctl.Font = _font
        End Sub
    End Class

    Public Class FormatInfo
        Public Property FormatString As String = ""
        Public Property FormatType As FormatType
    End Class

    Public Class ToolTipItem
        Public Property Text As String
    End Class

    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of ToolTipItem)

        Friend Function GetText() As String
            Return String.Join(Environment.NewLine, Items.Select(Function(i) i.Text))
        End Function
    End Class

    ''' <summary>Serialized image data of an ImageCollection; not read by the stand-in.</summary>
    Public Class ImageCollectionStreamer
    End Class

    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public ReadOnly Property Images As New ImageItemCollection
        ''' <summary>
        ''' The stream is stored but never read, so Images stays empty unless filled in code, while
        ''' in DevExpress the designer's ImageStream loads the images into the collection.
        ''' </summary>
        Public Property ImageStream As ImageCollectionStreamer
        Public Property TransparentColor As Color

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ImageItemCollection
        Inherits List(Of Image)

        ''' <summary>Names an image; the designer names images even when none were loaded.</summary>
        Public Sub SetKeyName(index As Integer, name As String)
        End Sub
    End Class

    ''' <summary>Helpers shared by the stand-in controls.</summary>
    Friend Module Stub
        Private _tips As ToolTip

        Friend Sub SetTip(ctl As Control, text As String)
            If _tips Is Nothing Then _tips = New ToolTip()
            _tips.SetToolTip(ctl, text)
        End Sub

        ''' <summary>Image number index of an ImageList or ImageCollection, or Nothing.</summary>
        Friend Function GetImage(images As Object, index As Integer) As Image
            If index < 0 Then Return Nothing
            Dim list = TryCast(images, ImageList)
            If list IsNot Nothing Then Return If(index < list.Images.Count, list.Images(index), Nothing)
            Dim coll = TryCast(images, ImageCollection)
            If coll IsNot Nothing AndAlso index < coll.Images.Count Then Return coll.Images(index)
            Return Nothing
        End Function

        ''' <summary>
        ''' Lets value-type properties of the control (Checked, Enabled, ...) be bound to columns that
        ''' hold DBNull: the null is shown as the type's default instead of failing the conversion.
        ''' </summary>
        Friend Sub GuardNullBindings(ctl As Control)
            AddHandler ctl.DataBindings.CollectionChanging,
                Sub(s, e)
                    Dim b = TryCast(e.Element, Binding)
                    If b Is Nothing OrElse e.Action <> CollectionChangeAction.Add Then Return
                    AddHandler b.Format, Sub(bs, ce)
                                             If IsNull(ce.Value) AndAlso ce.DesiredType IsNot Nothing AndAlso ce.DesiredType.IsValueType Then ce.Value = Activator.CreateInstance(ce.DesiredType)
                                         End Sub
                End Sub
        End Sub

        Friend Function IsNull(value As Object) As Boolean
            Return value Is Nothing OrElse TypeOf value Is DBNull
        End Function

        ''' <summary>Equal values, or equal texts (a bound 0 matches the item "0").</summary>
        Friend Function SameValue(a As Object, b As Object) As Boolean
            If Equals(a, b) Then Return True
            If IsNull(a) OrElse IsNull(b) Then Return False
            Return String.Equals(Convert.ToString(a), Convert.ToString(b))
        End Function
    End Module

End Namespace

Namespace DevExpress.LookAndFeel

    Public Class UserLookAndFeel
        Public Shared ReadOnly Property [Default] As New UserLookAndFeel
        ''' <summary>
        ''' Setting a skin name here changes nothing drawn, while in DevExpress it switches the skin
        ''' of every control that follows the default look and feel.
        ''' </summary>
        Public Property SkinName As String = ""
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class

    Public Class DefaultLookAndFeel
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public ReadOnly Property LookAndFeel As UserLookAndFeel
            Get
                Return UserLookAndFeel.Default
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.Skins
    Public NotInheritable Class SkinManager
        ''' <summary>
        ''' Empty here, while in DevExpress this turns on skinning of form title bars and borders.
        ''' </summary>
        Public Shared Sub EnableFormSkins()
        End Sub
    End Class
End Namespace

Namespace DevExpress.UserSkins
    Public NotInheritable Class OfficeSkins
        ''' <summary>
        ''' Empty here, while in DevExpress this registers the Office skins so they can be chosen by
        ''' name.
        ''' </summary>
        Public Shared Sub Register()
        End Sub
    End Class
End Namespace

Namespace DevExpress.Data
    Public Enum ColumnSortOrder
        None
        Ascending
        Descending
    End Enum
End Namespace
