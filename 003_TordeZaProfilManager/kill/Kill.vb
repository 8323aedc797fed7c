Imports System.Text.RegularExpressions

''' <summary>Ends the running TordeZa (the process TordeZa); the profile manager starts it before each switch.</summary>
Module Kill
    Sub Main()
        For Each p In Process.GetProcesses()
            Try
                ' Under Mono every program's process is named mono-sgen: there the command line tells TordeZa.exe.
                If p.ProcessName = "TordeZa" OrElse Regex.IsMatch(IO.File.ReadAllText("/proc/" & p.Id & "/cmdline"), "(^|\x00|[/\\])TordeZa\.exe\x00") Then p.Kill()
            Catch
            End Try
        Next
    End Sub
End Module
