''' <summary>Asks for one value (e.g. the phone system's host name) in TextEdit1.</summary>
Public Class frmInput
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' TextEdit1 is Friend, so the caller reads the typed value from it once ShowDialog returns.
    ''' </summary>
    Friend WithEvents TextEdit1 As New DevExpress.XtraEditors.TextEdit With {.Location = New Point(12, 12), .Width = 260}
    Friend WithEvents cmdOK As New DevExpress.XtraEditors.SimpleButton With {.Text = "OK", .Location = New Point(197, 44), .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "TordeZa"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(284, 80)
        Controls.AddRange({TextEdit1, cmdOK})
        ' Because cmdOK's DialogResult is OK, pressing Enter closes the modal dialog with OK, just
        ' as clicking the button does.
        AcceptButton = cmdOK
    End Sub
End Class
