''' <summary>
''' Lists the profiles (Standard first) and starts TordeZa with the chosen one, or with a new one made
''' from Standard.
''' </summary>
Public Class frmProfiles
    Inherits Form

    Friend WithEvents lstProfiles As New ListBox With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(260, 160)}
    Friend WithEvents cmdStart As New Button With {.Text = "Starten", .Location = New Drawing.Point(12, 180), .Width = 125}
    Friend WithEvents cmdNew As New Button With {.Text = "Neues Profil", .Location = New Drawing.Point(147, 180), .Width = 125}

    Public Sub New()
        Text = "TordeZa - Profil-Manager"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Drawing.Size(284, 215)
        Controls.AddRange({lstProfiles, cmdStart, cmdNew})
        AcceptButton = cmdStart
        lstProfiles.Items.AddRange(ProfilManager.GetProfiles().ToArray())
        lstProfiles.SelectedItem = ProfilManager.GetCurrentProfile()
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click, lstProfiles.DoubleClick
        If lstProfiles.SelectedItem IsNot Nothing Then Start(lstProfiles.SelectedItem)
    End Sub

    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        Dim files = IO.Directory.GetFiles(ProfilManager.folderPathProfiles)
        ProfilManager.AddNewProfil()
        ' The file AddNewProfil made, config-<name>.xml; none when the name was cancelled.
        Dim made = IO.Directory.GetFiles(ProfilManager.folderPathProfiles).Except(files).FirstOrDefault()
        If made Is Nothing Then Return
        Dim name = IO.Path.GetFileNameWithoutExtension(made).Substring(7)
        ' config.xml holds the new profile's settings now: the switch must not save them over the profile before.
        ProfilManager.SetCurrentProfile(name)
        Start(name)
    End Sub

    Private Sub Start(name As String)
        If ProfilManager.SelectProfileAndStart(name) Then Close() Else MsgBox("Es ist ein Fehler aufgetreten.")
    End Sub
End Class
