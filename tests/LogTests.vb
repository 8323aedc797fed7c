Imports System.Threading
Imports TordeZa

''' <summary>
''' 005's log (LogFile.txt beside the configuration): entries written by tasks at the same time, an entry
''' whose file is busy for a moment, and logging after the settings window was closed.
''' </summary>
<Collection("TordeZa")>
Public Class LogTests

    Private ReadOnly log As String = Path.Combine(Common.FolderPathConfigLocal, "LogFile.txt")

    Private Function WaitForLog(ParamArray entries As String()) As String()
        Dim deadline = Date.Now.AddSeconds(15)
        Dim lines As String() = {}
        Do
            Thread.Sleep(200)
            Try
                lines = File.ReadAllLines(log)
            Catch ex As IOException
            End Try
        Loop Until entries.All(Function(e) lines.Contains(e)) OrElse Date.Now > deadline
        Return lines
    End Function

    <Fact>
    Public Sub EntriesAtTheSameTime_AndAnEntryWhileTheFileIsBusy_AreAllKept()
        Directory.CreateDirectory(Common.FolderPathConfigLocal)
        File.Delete(log)
        Dim entries = Enumerable.Range(1, 20).Select(Function(i) "Eintrag " & i).ToArray()
        For Each entry In entries
            Logging.AddLog(entry)
        Next
        Dim lines = WaitForLog(entries)
        Assert.All(entries, Sub(e) Assert.Contains(e, lines))

        Using busy As New FileStream(log, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Logging.AddLog("Nach der Sperre")
            Thread.Sleep(1500)
        End Using
        Assert.Contains("Nach der Sperre", WaitForLog("Nach der Sperre"))
    End Sub

    <Fact>
    Public Sub ClosingTheSettingsWindow_KeepsLoggingOn()
        Common.DeactivateLogging = False
        Using frm As New frmMain()
            ' Shown at the start, the window goes to the tray; the settings item opens it.
            frm.Show()
            frm.ToolStripMenuItemSetup.PerformClick()
            frm.Close()
            Assert.False(frm.Visible OrElse frm.IsDisposed)
            Assert.False(Common.DeactivateLogging)
        End Using
    End Sub

End Class
