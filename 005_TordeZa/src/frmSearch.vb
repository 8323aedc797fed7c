Imports TordeZa.My.Resources

''' <summary>
''' Looks a number up in the contacts as a call would, without journal entry: the call popup shows
''' what was found.
''' </summary>
Public Class frmSearch
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents txtNumber As New DevExpress.XtraEditors.TextEdit With {.Location = New Point(12, 12), .Width = 260}
    Friend WithEvents cmdSuche As New DevExpress.XtraEditors.SimpleButton With {.Location = New Point(147, 44), .Width = 125}

    Public Sub New()
        Text = "TordeZa"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Size(284, 80)
        cmdSuche.Text = LanguageStrings.FrmSearch_CmdSuche
        Controls.AddRange({txtNumber, cmdSuche})
        ' Enter in the number box presses the search button, so typing a number and pressing Enter
        ' runs the lookup.
        AcceptButton = cmdSuche
    End Sub

    ''' <summary>
    ''' Empty or whitespace-only input is ignored. Otherwise the lookup runs with the current time,
    ''' and the window hides afterwards only when SearchClose is set; if not, it stays open for the
    ''' next number.
    ''' </summary>
    Private Sub cmdSuche_Click(sender As Object, e As EventArgs) Handles cmdSuche.Click
        If String.IsNullOrWhiteSpace(txtNumber.Text) Then Return
        MainFrm.FindNumber(New CallInfo With {.Number = NumberHelper.GetPureNumber(txtNumber.Text), .calltime = Date.Now, .Search = True})
        If Config.AppConfigValues.SearchClose Then Hide()
    End Sub

    Private Sub frmSearch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only the user's own close becomes a hide, which keeps this instance for the next search.
        ' Application exit or Windows shutdown still close it for real.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
