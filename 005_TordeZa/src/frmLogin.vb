' A login dialog that collects a user name, password and extension. It switches into a special
' mode when the caller's title contains "fritz". In that mode the extension is optional. Typing
' valid credentials reveals a button that reads the extension list from the configured PBX host.
' Either Enter in a field or the OK button runs the same validation, and the dialog closes with OK
' only when it passes.
Imports System.Net
Imports PGK.Extensions
Imports PGK.Extensions.Windows.Forms

Public Class frmLogin

#Region " Properties "

    ''' <summary>
    ''' Set only in frmLogin_Shown. It decides whether the extension is required and whether the
    ''' refresh button can appear.
    ''' </summary>
    Property IsFRITZBox As Boolean

#End Region

#Region " Ereignisse "

    Sub New()
        InitializeComponent()
        TranslateForm()
    End Sub

    Private Sub TranslateForm()
        Me.lblExtension.ToolTip = My.Resources.LanguageStrings.ExtensionTooltip
        Me.cboExtension.ToolTip = My.Resources.LanguageStrings.ExtensionTooltip
        Me.btnAbort.Text = My.Resources.LanguageStrings.FrmMain_AbbrechenToolStripMenuItem_Abort
        Me.lblUser.Text = My.Resources.LanguageStrings.LoginUser
        Me.lblPasswort.Text = My.Resources.LanguageStrings.LoginPassword
        Me.lblExtension.Text = My.Resources.LanguageStrings.Extension
        Me.lblInfo.Text = My.Resources.LanguageStrings.LoginInfos
        Me.cbAlternateFritzBox.Text = My.Resources.LanguageStrings.UseAlternateFritzBoxLogin
        Me.cbAlternateFritzBox.ToolTip = My.Resources.LanguageStrings.UseAlternateFritzBoxLoginTooltip
        Me.btnRefreshExtensionList.ToolTip = "Nebenstellen Ihrer FRITZ!Box auslesen" & vbCrLf & vbCrLf &
                                              "Sollten keine Nebenstellen ausgelesen werden überprüfen Sie bitte Ihr Login! Richten Sie zuvor die FRITZ!Box wie in der Hilfe (Fragezeichen rechts-oben) beschrieben ein."
    End Sub

    ''' <summary>
    ''' This runs at Shown rather than in the constructor, so the caller has already set the title.
    ''' The match ignores case, so "FRITZ" and "Fritz" both count.
    ''' </summary>
    Private Sub frmLogin_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If Text.ToLower.Contains("fritz") Then
            IsFRITZBox = True
            Me.cbAlternateFritzBox.Visible = True
            ' The combo stays locked until LoadListOfClientNames fills it, and its free-text
            ' editor is hidden, so only listed items can be picked.
            Me.cboExtension.Enabled = False
            Me.cboExtension.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Else
            Me.HelpButton = False
        End If
    End Sub

    Private Sub txtPasswort_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtPasswort.GotFocus
        Me.txtPasswort.SelectAll()
    End Sub

    ''' <summary>
    ''' The refresh button's visibility is recalculated on every key release in any of the three
    ''' inputs. Enter submits the form.
    ''' </summary>
    Private Sub txt_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtUser.KeyUp, txtPasswort.KeyUp, cboExtension.KeyUp
        If sender Is Me.cboExtension Then
            ' This undoes the placeholder styling handled in cboExtension_Enter once the user
            ' types into the combo.
            Me.cboExtension.Properties.Appearance.ForeColor = Color.Black
        End If
        If IsFRITZBox AndAlso Not Me.txtUser.Text.IsEmptyOrWhiteSpace AndAlso
            Not Me.txtPasswort.Text.IsEmptyOrWhiteSpace AndAlso Not Me.cbAlternateFritzBox.Checked Then
            Me.btnRefreshExtensionList.Visible = True
        Else
            Me.btnRefreshExtensionList.Visible = False
        End If
        If e.KeyCode = Keys.Enter Then
            CheckInput()
        End If
    End Sub

    ''' <summary>
    ''' Same condition as in txt_KeyUp, so ticking the alternate-login box hides the refresh button
    ''' and unticking it shows the button again.
    ''' </summary>
    Private Sub cbAlternateFritzBox_CheckedChanged(sender As Object, e As EventArgs) Handles cbAlternateFritzBox.CheckedChanged

        If IsFRITZBox AndAlso Not Me.txtUser.Text.IsEmptyOrWhiteSpace AndAlso
            Not Me.txtPasswort.Text.IsEmptyOrWhiteSpace AndAlso Not Me.cbAlternateFritzBox.Checked Then
            Me.btnRefreshExtensionList.Visible = True
        Else
            Me.btnRefreshExtensionList.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed, so a failing message box or document launch leaves the dialog open
    ''' and usable.
    ''' </summary>
    Private Sub frmLogin_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Try
            Me.ShowMsgBox(My.Resources.LanguageStrings.FritzBoxLoginHelp)
            System.Diagnostics.Process.Start("http://docs.example/manuals/TordeZa_Einrichtung_der_FRITZ!Box.pdf")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboExtension_Enter(sender As Object, e As EventArgs) Handles cboExtension.Enter
        ' Clears the "[optional]" placeholder on entry, so it is never submitted as a real
        ' extension.
        If Me.cboExtension.Text = "[optional]" Then
            Me.cboExtension.Text = ""
        End If
        Me.cboExtension.Properties.Appearance.ForeColor = Color.Black
    End Sub
#End Region

#Region " Methoden "

    ''' <summary>
    ''' For example, user "admin" with password "x" and a blank extension fails outside the special
    ''' mode with the extension message. In the special mode the same input closes with OK.
    ''' </summary>
    Private Sub CheckInput() Handles btnOK.Click

        If Me.txtUser.Text.IsEmptyOrWhiteSpace() OrElse Me.txtPasswort.Text.IsEmptyOrWhiteSpace Then
            Me.lblErrorMessage.Text = My.Resources.LanguageStrings.LoginEnterUserAndPassword
        ElseIf Not IsFRITZBox AndAlso Me.cboExtension.Text.IsEmptyOrWhiteSpace Then
            Me.lblErrorMessage.Text = My.Resources.LanguageStrings.LoginEntrYourExtension
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub LoadListOfClientNames() Handles btnRefreshExtensionList.Click

        Try
            Me.lblErrorMessage.Text = ""
            ' Hostname and Creds are set through the type name, so they must be assigned before
            ' GetListOfClientNames runs on the instance.
            Dim box As New TK.FritzBox()
            TK.FritzBox.Hostname = Common.Config.AppConfigValues.IPPABX
            TK.FritzBox.Creds = New NetworkCredential(Me.txtUser.Text, Me.txtPasswort.Text)
            Try
                ' Clearing first stops repeated clicks from adding duplicate entries.
                Me.cboExtension.Properties.Items.Clear()
                Me.cboExtension.Properties.Items.AddRange(box.GetListOfClientNames())
                Me.cboExtension.Enabled = True
            Catch ex As Exception
                Me.cboExtension.Enabled = False
                Logging.AddError(Me, ex, CType(-1, MsgBoxStyle), Nothing)
                Me.lblErrorMessage.Text = My.Resources.LanguageStrings.LoginNotOKReEnterLogin
            End Try

        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub
#End Region

End Class
