Imports TordeZa.My.Resources

''' <summary>
''' The dialling help: a number typed here is dialled on the watched line, with the dialling
''' prefix the form was made with in front of it.
''' </summary>
Public Class frmCall
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly prefix As String
    Friend WithEvents txtNumber As New DevExpress.XtraEditors.TextEdit With {.Location = New Point(12, 12), .Width = 260}
    Friend WithEvents cmdMakeCall As New DevExpress.XtraEditors.SimpleButton With {.Location = New Point(12, 44), .Width = 125}
    Friend WithEvents cmdDropCall As New DevExpress.XtraEditors.SimpleButton With {.Location = New Point(147, 44), .Width = 125}
    Friend WithEvents lblStatus As New DevExpress.XtraEditors.LabelControl With {.Location = New Point(12, 78)}

    Public Sub New(prefix As String)
        Me.prefix = prefix
        Text = "TordeZa - " & LanguageStrings.FrmCall_Dialinghelp
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Size(284, 100)
        cmdMakeCall.Text = LanguageStrings.FrmCall_CmdMakeCall_StartDialing
        cmdDropCall.Text = LanguageStrings.FrmCall_CmdDropCall_endCall
        Controls.AddRange({txtNumber, cmdMakeCall, cmdDropCall, lblStatus})
        AcceptButton = cmdMakeCall
    End Sub

    Private Sub cmdMakeCall_Click(sender As Object, e As EventArgs) Handles cmdMakeCall.Click
        If String.IsNullOrWhiteSpace(txtNumber.Text) Then Return
        lblStatus.Text = LanguageStrings.FrmCall_BarStaticItemAnrufStatusText_Dialing
        Helper.MakeCall(prefix & txtNumber.Text.Trim())
    End Sub

    Private Sub cmdDropCall_Click(sender As Object, e As EventArgs) Handles cmdDropCall.Click
        MainFrm.DropCall()
        lblStatus.Text = LanguageStrings.FrmCall_BarStaticItemAnrufStatusText_NoConnection
    End Sub

    Private Sub frmCall_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The dialling help is made once at start and shown again from the tray menu.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
