Public Class frmMSGBox

    Private closePhoneAfterDisplay As Boolean

    Public Sub New(ByVal prompt As String, ByVal msgStyle As MsgBoxStyle, Optional ByVal closePhoneAfterDisplay As Boolean = False, Optional ByVal title As String = "")
        InitializeComponent()

        lblMsg.Text = prompt
        Me.Prompt = prompt

        If title.IsNotEmptyOrWhiteSpace Then
            Text = title
        End If

        PerformLayout()
        'show msg allwais on top (cause of it to be a logging msgbox and not absing those times to always have the actual exception
        ' due to user having forgotten the displayed exception)
        TopMost = True
        TopMost = False 'this setting is needet to set the window over all other apps
        Focus()
        Me.closePhoneAfterDisplay = closePhoneAfterDisplay
        ' Only a dialog that will shut the application down stays above other windows.
        If closePhoneAfterDisplay Then
            TopMost = True
        End If
    End Sub

    Public Property Prompt As String

    ''' <summary>
    ''' The value is in milliseconds: 10000 gives the ten-second close.
    ''' </summary>
    Public Property TimeOutMilliseconds As Integer = 10000
    ''' <summary>
    ''' The interval is read once, when the form is built, so changing TimeOutMilliseconds
    ''' afterwards does not alter it.
    ''' </summary>
    Public WithEvents timer As New Windows.Forms.Timer With {.Interval = TimeOutMilliseconds}

    Private Sub SimpleButtonOK_Click(sender As Object, e As EventArgs) Handles SimpleButtonOK.Click
        Me.Close()
    End Sub


    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        timer.Stop()
        If closePhoneAfterDisplay Then

            Common.DeactivateLogging = True

            Application.Exit()
            MainFrm?.ApplicationExit(True)
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>A box that ends TordeZa ends it however it is closed, also while frmMain is being made.</summary>
    Private Sub frmMSGBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        timer.Stop()
        If closePhoneAfterDisplay Then MainFrm?.ApplicationExit(True)
    End Sub

    Private Sub SimpleButtonSendMail_Click(sender As Object, e As EventArgs) Handles SimpleButtonSendMail.Click
        ' Stop followed by Start restarts the countdown, so the dialog gets the full interval
        ' again after mailing.
        timer.Stop()
        Logging.SendMail()
        timer.Start()
    End Sub

    Private Sub frmMSGBox_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Counting starts when the form becomes visible, not when it is constructed.
        timer.Start()
    End Sub
End Class
