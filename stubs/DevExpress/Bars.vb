' Stand-in for the DevExpress WinForms controls: bar items and the ribbon (DevExpress.XtraBars). The
' ribbon and its status bar show their item links as buttons on a ToolStrip; a click raises the
' item's ItemClick.
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Ribbon

Namespace DevExpress.XtraBars

    Public Enum BarButtonStyle
        [Default]
        Check
    End Enum

    Public Enum BarItemLinkAlignment
        [Default]
        Left
        Right
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As BarItem
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItem
        Inherits Component
        Private _caption As String = "", _enabled As Boolean = True, _superTip As SuperToolTip
        ''' <summary>The ToolStrip items currently showing this bar item.</summary>
        Friend ReadOnly Links As New List(Of ToolStripItem)

        Public Event ItemClick As ItemClickEventHandler

        Public Property Id As Integer
        Public Property Name As String
        Public Property ImageIndex As Integer = -1
        Public Property LargeImageIndex As Integer = -1
        Public Property CategoryGuid As Guid
        Public Property Alignment As BarItemLinkAlignment
        Public Property RibbonStyle As RibbonItemStyles

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                For Each l In Links : l.Text = value : Next
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                For Each l In Links : l.Enabled = value : Next
            End Set
        End Property

        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value
                For Each l In Links : l.ToolTipText = value?.GetText() : Next
            End Set
        End Property

        Friend Overridable Sub OnClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Protected Overridable Function CreateToolStripItem() As ToolStripItem
            Return New ToolStripButton()
        End Function

        ''' <summary>Makes a ToolStrip item showing this bar item, with its image from the given lists.</summary>
        Friend Function CreateLink(images As Object, largeImages As Object) As ToolStripItem
            Dim l = CreateToolStripItem()
            Dim large = RibbonStyle = RibbonItemStyles.Large
            l.Text = _caption
            l.Enabled = _enabled
            ' Only the tooltip's text reaches the link, as a plain ToolTip, whereas the real item
            ' shows the formatted super tooltip.
            l.ToolTipText = _superTip?.GetText()
            l.Image = If(large, Stub.GetImage(largeImages, LargeImageIndex), Stub.GetImage(images, ImageIndex))
            If large Then
                l.ImageScaling = ToolStripItemImageScaling.None
                l.TextImageRelation = TextImageRelation.ImageAboveText
            End If
            If Alignment = BarItemLinkAlignment.Right Then l.Alignment = ToolStripItemAlignment.Right
            AddHandler l.Click, Sub(s, e) OnClick()
            Links.Add(l)
            Return l
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem
        Private _down As Boolean

        Public Property ButtonStyle As BarButtonStyle

        ''' <summary>Pressed state of a Check style button; a click toggles it before ItemClick.</summary>
        Public Property Down As Boolean
            Get
                Return _down
            End Get
            Set(value As Boolean)
                _down = value
                For Each l In Links.OfType(Of ToolStripButton)() : l.Checked = value : Next
            End Set
        End Property

        Friend Overrides Sub OnClick()
            If ButtonStyle = BarButtonStyle.Check Then Down = Not Down
            MyBase.OnClick()
        End Sub

        Protected Overrides Function CreateToolStripItem() As ToolStripItem
            Return New ToolStripButton() With {.Checked = _down}
        End Function
    End Class

    Public Class BarStaticItem
        Inherits BarItem
        Public Property TextAlignment As StringAlignment

        Protected Overrides Function CreateToolStripItem() As ToolStripItem
            Return New ToolStripLabel()
        End Function
    End Class

    ''' <summary>
    ''' Shown as a plain button with no links of its own, whereas the real group lays out the items
    ''' it holds side by side.
    ''' </summary>
    Public Class BarButtonGroup
        Inherits BarItem
    End Class

    Public Class BarItemCollection
        Inherits Collection(Of BarItem)

        Public Sub AddRange(items As BarItem())
            For Each i In items : Add(i) : Next
        End Sub
    End Class

    Public Class BarItemLink
        Friend Sub New(item As BarItem, beginGroup As Boolean)
            Me.Item = item
            Me.BeginGroup = beginGroup
        End Sub

        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property BeginGroup As Boolean
    End Class

    Public Class BarItemLinkCollection
        Inherits Collection(Of BarItemLink)

        Public Overloads Function Add(item As BarItem) As BarItemLink
            Return Add(item, False)
        End Function

        Public Overloads Function Add(item As BarItem, beginGroup As Boolean) As BarItemLink
            Dim link As New BarItemLink(item, beginGroup)
            Add(link)
            Return link
        End Function
    End Class

    Public Class BarManagerProperties
        Public Property AllowLinkLighting As Boolean = True
        Public Property DefaultGlyphSize As Size
        Public Property DefaultLargeGlyphSize As Size
    End Class

    Public Class BarAndDockingController
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public ReadOnly Property PropertiesBar As New BarManagerProperties

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A ToolStrip filled with the links of bar items (shared by ribbon and status bar).</summary>
    Friend Class LinkStrip
        Inherits ToolStrip

        Public Sub New()
            MyBase.New()
            GripStyle = ToolStripGripStyle.Hidden
            Dock = DockStyle.Fill
        End Sub

        Friend Sub Fill(groups As IEnumerable(Of BarItemLinkCollection), images As Object, largeImages As Object)
            For Each l In Items.OfType(Of ToolStripItem)().ToList()
                For Each link In groups.SelectMany(Function(g) g)
                    link.Item.Links.Remove(l)
                Next
            Next
            Items.Clear()
            For Each group In groups
                If Items.Count > 0 AndAlso group.Count > 0 Then Items.Add(New ToolStripSeparator())
                For Each link In group
                    If link.BeginGroup AndAlso Items.Count > 0 Then Items.Add(New ToolStripSeparator())
                    Items.Add(link.Item.CreateLink(images, largeImages))
                Next
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Ribbon

    <Flags>
    Public Enum RibbonItemStyles
        [Default] = 0
        Large = 1
        SmallWithText = 2
    End Enum

    Public Enum ShowPageHeadersMode
        [Default]
        Show
    End Enum

    Public Class RibbonForm
        Inherits XtraEditors.XtraForm
        Public Property Ribbon As RibbonControl
        Public Property StatusBar As RibbonStatusBar
    End Class

    Public Class RibbonPageGroup
        Inherits Component
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
    End Class

    Public Class RibbonPageGroupCollection
        Inherits Collection(Of RibbonPageGroup)

        Public Sub AddRange(groups As RibbonPageGroup())
            For Each g In groups : Add(g) : Next
        End Sub
    End Class

    Public Class RibbonPage
        Inherits Component
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property Groups As New RibbonPageGroupCollection
    End Class

    Public Class RibbonPageCollection
        Inherits Collection(Of RibbonPage)

        Public Sub AddRange(pages As RibbonPage())
            For Each p In pages : Add(p) : Next
        End Sub
    End Class

    ''' <summary>Docked at the top; shows the item links of all page groups in one ToolStrip.</summary>
    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _strip As New LinkStrip

        Public Sub New()
            Dock = DockStyle.Top
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Items As New BarItemCollection
        Public ReadOnly Property Pages As New RibbonPageCollection
        Public ReadOnly Property ExpandCollapseItem As New BarItem
        Public Property Images As Object
        Public Property LargeImages As Object
        Public Property Controller As BarAndDockingController
        Public Property MaxItemId As Integer
        ''' <summary>
        ''' None of AutoSaveLayoutToXmlPath, ShowApplicationButton or ShowPageHeadersMode is read in
        ''' this stub, whereas the real ribbon saves its layout to that file and shows the
        ''' application button and page headers as set.
        ''' </summary>
        Public Property AutoSaveLayoutToXmlPath As String
        Public Property ShowApplicationButton As DefaultBoolean
        Public Property ShowPageHeadersMode As ShowPageHeadersMode
        Public Property StatusBar As RibbonStatusBar

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            ' All pages' groups go into one flat strip with separators and no page tabs or group
            ' captions. Links are built only once, when the control is created, so items linked
            ' afterwards never appear, unlike the real ribbon, which follows its collections.
            _strip.Fill(Pages.SelectMany(Function(p) p.Groups).Select(Function(g) g.ItemLinks).ToList(), Images, LargeImages)
            Height = _strip.PreferredSize.Height
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RibbonStatusBar
        Inherits Control
        Private ReadOnly _strip As New LinkStrip

        Public Sub New()
            Dock = DockStyle.Bottom
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Property Ribbon As RibbonControl

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            ' As with the ribbon, links are built once on creation, so later changes to ItemLinks
            ' never show.
            _strip.Fill({ItemLinks}, Ribbon?.Images, Ribbon?.LargeImages)
            Height = _strip.PreferredSize.Height
        End Sub
    End Class

End Namespace
