Imports System.IO
Imports System.Net

''' <summary>
''' Shows the installed and the new version; on the user's word (at once when told not to ask) closes the
''' running TordeZa, downloads the setup to a temporary file with progress and starts it.
''' </summary>
Public Class frmUpdater
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' This is set once by the constructor. When it is True, the form clicks its own update button
    ''' as soon as it is shown.
    ''' </summary>
    Private ReadOnly withOutAskingUser As Boolean
    Friend WithEvents lblVersions As New DevExpress.XtraEditors.LabelControl With {.Location = New Drawing.Point(12, 12)}
    Friend WithEvents lblStatus As New DevExpress.XtraEditors.LabelControl With {.Location = New Drawing.Point(12, 84)}
    Friend WithEvents progress As New ProgressBar With {.Location = New Drawing.Point(12, 104), .Width = 360}
    Friend WithEvents cmdUpdate As New DevExpress.XtraEditors.SimpleButton With {.Location = New Drawing.Point(222, 136), .Width = 150}

    Public Sub New(lic As Boolean, currentVersion As String, newVersion As String, withOutAskingUser As Boolean)
        Me.withOutAskingUser = withOutAskingUser
        Text = "TordeZa - " & LanguageStrings.CheckForUpdates
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Drawing.Size(384, 170)
        lblVersions.Text = String.Format("{0}{1}{2}{1}{1}{3}: {4}", LanguageStrings.NewVersionAvailable, vbNewLine, newVersion, LanguageStrings.CurrentInstalledVersion, currentVersion)
        cmdUpdate.Text = LanguageStrings.ClosePhone
        Controls.AddRange({lblVersions, lblStatus, progress, cmdUpdate})
        AcceptButton = cmdUpdate
    End Sub

    Private Sub frmUpdater_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown fires after the window is first displayed, so the unattended path runs the same
        ' click handler and still shows its status and progress.
        If withOutAskingUser Then cmdUpdate.PerformClick()
    End Sub

    Private Async Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        ' The button is disabled first and never re-enabled. Neither a second click nor Enter
        ' through AcceptButton can start another run while the awaits below keep the window
        ' responsive.
        cmdUpdate.Enabled = False
        Try
            lblStatus.Text = LanguageStrings.ClosingTordeZa
            ' The kill helper is waited for before anything is downloaded, so TordeZa has already
            ' ended when the setup starts.
            Process.Start(Path.Combine(Application.StartupPath, "TordeZa.Kill.exe")).WaitForExit()
            lblStatus.Text = LanguageStrings.DownloadingSetup
            Dim setupFile = Path.Combine(Path.GetTempPath(), "TordeZaSetup.msi")
            Using client As New WebClient
                ' ProgressPercentage runs from 0 to 100, the ProgressBar's default range, so it is
                ' assigned unchanged. WebClient raises this event on the UI thread that started
                ' the download.
                AddHandler client.DownloadProgressChanged, Sub(s, ev) progress.Value = ev.ProgressPercentage
                Await client.DownloadFileTaskAsync(CStr(Global.TordeZa.Update.Update.URLUpdateSetup), setupFile)
            End Using
            lblStatus.Text = LanguageStrings.UpdatingTordeZa
            Dim setup = Process.Start(setupFile)
            ' WaitForExit blocks, so it runs on a pool thread. The finished status appears only
            ' after the setup process has ended.
            Await Threading.Tasks.Task.Run(New Action(AddressOf setup.WaitForExit))
            lblStatus.Text = LanguageStrings.UpdatingFinished
        Catch ex As Exception
            ' If any step fails, from the kill helper to starting the setup, its message is shown
            ' and the updater closes.
            MsgBox(String.Format("Update fehlgeschlagen!{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Critical)
            Close()
        End Try
    End Sub
End Class
