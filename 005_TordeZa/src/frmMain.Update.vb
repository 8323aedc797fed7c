''' <summary>
''' The update check of frmMain: the tray menu item and the update timer start TordeZaUpdate.exe beside
''' TordeZa.exe; AutoUpdate switches the timer, and the interval chosen is kept in the registry.
''' </summary>
Partial Class frmMain

    ''' <summary>Starts the updater with the licence flag; without asking when the timer starts it.</summary>
    Private Sub StartUpdater(withOutAskingUser As Boolean)
        Try
            Process.Start(IO.Path.Combine(Application.StartupPath, "TordeZaUpdate.exe"), String.Format("{0} {1}", Config.User > 0, withOutAskingUser))
        Catch ex As Exception
            Logging.Save(ex, Me)
        End Try
    End Sub

    Private Sub ToolStripMenuItemCheckForUpdates_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemCheckForUpdates.Click
        StartUpdater(False)
    End Sub

    ''' <summary>Ticks every six minutes: the updater starts once the chosen interval has passed since the last check.</summary>
    Private Sub updatetimer_Tick(sender As Object, e As EventArgs) Handles updatetimer.Tick
        Dim lastCheck As Date
        If Date.TryParse(GetRegValue("LastUpdateCheck"), lastCheck) AndAlso lastCheck.AddHours(GetUpdateInterval()) > Date.Now Then Return
        StartUpdater(True)
    End Sub

    Private Sub CheckEditAutoUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditAutoUpdate.CheckedChanged
        updatetimer.Enabled = CheckEditAutoUpdate.Checked
        cboAutoUpdateTime.Enabled = CheckEditAutoUpdate.Checked
    End Sub

    ''' <summary>The list holds the intervals in the order of Updateinterval.</summary>
    Private Sub cboAutoUpdateTime_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAutoUpdateTime.SelectedIndexChanged
        ' The designer and InitForm set the text too; only the user's choice in the open window is kept.
        If Not Visible OrElse cboAutoUpdateTime.SelectedIndex < 0 Then Return
        SetRegValue("UpdateInterval", CInt([Enum].GetValues(GetType(Updateinterval))(cboAutoUpdateTime.SelectedIndex)))
    End Sub

End Class
