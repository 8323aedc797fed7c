' Stand-in for the DevExpress WinForms controls: alert popups (DevExpress.XtraBars.Alerter). Show opens
' a small topmost window in a screen corner with the caption, the text, the image and the visible
' buttons of the AlertControl; a button click raises ButtonClick; AutoFormDelay closes it.
Imports System.Text.RegularExpressions
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils

Namespace DevExpress.XtraBars.Alerter

    Public Enum AlertFormLocation
        TopLeft
        TopRight
        BottomLeft
        BottomRight
    End Enum

    Public Enum AlertFormDisplaySpeed
        Slow
        Moderate
        Fast
    End Enum

    Public Enum AlertFormControlBoxPosition
        Top
        Right
    End Enum

    Public Class AlertInfo
        Public Sub New(caption As String, text As String)
            Me.Caption = caption
            Me.Text = text
        End Sub

        Public Property Caption As String
        Public Property Text As String
        Public Property Image As Image
        ''' <summary>Any object the caller wants back in ButtonClick (e.Info.Tag).</summary>
        Public Property Tag As Object
    End Class

    Public Class AlertButton
        Public Property Name As String
        Public Property Hint As String
        Public Property ImageIndex As Integer = -1
        Public Property Image As Image
        Public Property Visible As Boolean = True
    End Class

    Public Class AlertButtonCollection
        Inherits Collection(Of AlertButton)
    End Class

    Public Class AlertButtonClickEventArgs
        Inherits EventArgs

        Public Sub New(button As AlertButton, info As AlertInfo, alertForm As AlertForm)
            Me.Button = button
            Me.Info = info
            Me.AlertForm = alertForm
        End Sub

        Public ReadOnly Property Button As AlertButton
        Public ReadOnly Property Info As AlertInfo
        Public ReadOnly Property AlertForm As AlertForm

        Public ReadOnly Property ButtonName As String
            Get
                Return Button.Name
            End Get
        End Property
    End Class

    Public Delegate Sub AlertButtonClickEventHandler(sender As Object, e As AlertButtonClickEventArgs)

    Public Class AlertControl
        Inherits Component
        Private ReadOnly _open As New List(Of AlertForm)

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public Event ButtonClick As AlertButtonClickEventHandler

        Public ReadOnly Property Buttons As New AlertButtonCollection
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        ''' <summary>Milliseconds until a popup closes itself; 0 keeps it open.</summary>
        Public Property AutoFormDelay As Integer = 7000
        Public Property AllowHtmlText As Boolean
        ''' <summary>
        ''' Never read: the popup's height is always fitted to its text and buttons, whereas the
        ''' real control fits the height to the content only when this is True.
        ''' </summary>
        Public Property AutoHeight As Boolean
        ''' <summary>
        ''' Never read by Show: the popup appears at once, whereas the real control animates it in
        ''' at this speed.
        ''' </summary>
        Public Property FormDisplaySpeed As AlertFormDisplaySpeed = AlertFormDisplaySpeed.Moderate
        Public Property FormLocation As AlertFormLocation = AlertFormLocation.BottomRight
        ''' <summary>Most popups open at once (0: no limit); the oldest closes first.</summary>
        Public Property FormMaxCount As Integer
        ''' <summary>ImageList or ImageCollection the buttons' ImageIndex refers to.</summary>
        Public Property Images As Object

        ''' <summary>Opens a popup; called off the UI thread it moves there through the owner.</summary>
        Public Sub Show(owner As Form, info As AlertInfo)
            If owner IsNot Nothing AndAlso owner.IsHandleCreated AndAlso owner.InvokeRequired Then
                owner.BeginInvoke(New Action(Sub() Show(owner, info)))
                Return
            End If
            If FormMaxCount > 0 Then
                While _open.Count >= FormMaxCount
                    _open(0).Close()
                End While
            End If
            Dim text = If(info.Text, "")
            ' Tags are stripped here and their formatting lost, whereas the real control renders
            ' its supported HTML tags, such as bold and italic, when AllowHtmlText is set.
            If AllowHtmlText Then text = Regex.Replace(text, "<[^>]*>", "")
            Dim form As New AlertForm(Me, info, text)
            Dim area = Screen.PrimaryScreen.WorkingArea
            Dim offset = _open.Where(Function(f) f.Corner = FormLocation).Sum(Function(f) f.Height + 4)
            Dim left = If(FormLocation = AlertFormLocation.TopLeft OrElse FormLocation = AlertFormLocation.BottomLeft, area.Left, area.Right - form.Width)
            Dim top = If(FormLocation = AlertFormLocation.TopLeft OrElse FormLocation = AlertFormLocation.TopRight, area.Top + offset, area.Bottom - form.Height - offset)
            form.SetDesktopLocation(left, top)
            _open.Add(form)
            AddHandler form.FormClosed, Sub(s, e) _open.Remove(form)
            form.Show()
            If AutoFormDelay > 0 Then
                Dim timer As New Timer With {.Interval = AutoFormDelay}
                AddHandler timer.Tick, Sub(s, e)
                                           timer.Dispose()
                                           If Not form.IsDisposed Then form.Close()
                                       End Sub
                timer.Start()
            End If
        End Sub

        Friend Sub OnButtonClick(e As AlertButtonClickEventArgs)
            RaiseEvent ButtonClick(Me, e)
        End Sub
    End Class

    ''' <summary>The popup window of one AlertInfo.</summary>
    Public Class AlertForm
        Inherits Form

        Friend ReadOnly Corner As AlertFormLocation

        Friend Sub New(control As AlertControl, info As AlertInfo, text As String)
            Corner = control.FormLocation
            Me.Info = info
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ShowInTaskbar = False
            TopMost = True
            StartPosition = FormStartPosition.Manual
            MaximizeBox = False
            MinimizeBox = False
            Me.Text = info.Caption
            Width = 320
            Dim textLeft = 8
            If info.Image IsNot Nothing Then
                Controls.Add(New PictureBox With {.Image = info.Image, .SizeMode = PictureBoxSizeMode.Zoom, .Bounds = New Rectangle(8, 8, 48, 48)})
                textLeft = 64
            End If
            ' The text wraps at the popup's width; the label takes the height of its lines.
            Dim label As New Label With {.Text = text, .Location = New Point(textLeft, 8),
                                         .Size = TextRenderer.MeasureText(text, Font, New Size(ClientSize.Width - textLeft - 8, 0), TextFormatFlags.WordBreak)}
            Controls.Add(label)
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .WrapContents = True}
            For Each b In control.Buttons.Where(Function(x) x.Visible)
                Dim image = If(b.Image, Stub.GetImage(control.Images, b.ImageIndex))
                Dim button As New Button With {.Image = image, .Text = If(image Is Nothing, If(b.Hint, b.Name), ""), .AutoSize = True,
                                               .MinimumSize = New Size(28, 28), .Tag = b}
                Stub.SetTip(button, b.Hint)
                Dim alertButton = b
                AddHandler button.Click, Sub(s, e) control.OnButtonClick(New AlertButtonClickEventArgs(alertButton, info, Me))
                bar.Controls.Add(button)
            Next
            Controls.Add(bar)
            ClientSize = New Size(ClientSize.Width, Math.Max(label.Bottom, If(info.Image Is Nothing, 0, 56)) + 8 + bar.GetPreferredSize(New Size(ClientSize.Width, 0)).Height)
        End Sub

        Public ReadOnly Property Info As AlertInfo

        Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

End Namespace
