Imports Microsoft.Win32

''' <summary>
''' Small services of the program: version, user, registry values under Software\TordeZa,
''' window positions, autostart, the update interval and the journal entry of a call.
''' </summary>
Public Module Helper

    Private Const RegKeyPath As String = "Software\TordeZa"
    Private Const RunKeyPath As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>Intervals of the automatic update check in hours; the names are shown without "_".</summary>
    Public Enum Updateinterval
        _12h = 12
        Täglich = 24
        Wöchentlich = 168
        Monatlich = 720
    End Enum

    ''' <summary>The journal entry of one call, before and while Outlook holds it.</summary>
    Public Class JournalItem
        ''' <summary>TordeZa's own id of the entry (as IWorkerItem.Settings.IntCallID), mapped to Outlook's EntryID by OLNewHelper.</summary>
        Public Property JournalID As String = DateTime.Now.Ticks.ToString()
        Public Property EntryID As String
        Public Property Subject As String
        Public Property Start As Date
        Public Property Companies As String
        Public Property Categories As String
        ''' <summary>Minutes; Nothing until the call has a duration.</summary>
        Public Property Duration As String
        ''' <summary>EntryIDs of the contacts the journal entry links to.</summary>
        Public Property LinkList As New List(Of String)
    End Class

    ''' <summary>The version of TordeZa.exe, main version first ("6.2.0.0").</summary>
    Public Function GetVersion() As String
        Return GetType(Helper).Assembly.GetName().Version.ToString()
    End Function

    Public Function GetUserName() As String
        Return Environment.UserName
    End Function

    ''' <summary>A value of Software\TordeZa, the user's first, then the machine's; "" when neither has it.</summary>
    Public Function GetRegValue(name As String) As String
        For Each root In {Registry.CurrentUser, Registry.LocalMachine}
            Using key = root.OpenSubKey(RegKeyPath)
                Dim value = key?.GetValue(name)
                If value IsNot Nothing Then Return value.ToString()
            End Using
        Next
        Return ""
    End Function

    ''' <summary>True where Elledex, the Outlook add-in, is registered.</summary>
    Public Function IsElledexInstalled() As Boolean
        Return OLNewHelper.GetElledexEXEPath() IsNot Nothing OrElse Registry.CurrentUser.OpenSubKey("Software\Elledex") IsNot Nothing OrElse Registry.LocalMachine.OpenSubKey("Software\Elledex") IsNot Nothing
    End Function

    ''' <summary>True where the installed Outlook is the 64-bit build.</summary>
    Public Function IsOLx64() As Boolean
        Using key = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Office\Outlook")
            Return String.Equals(key?.GetValue("Bitness")?.ToString(), "x64", StringComparison.OrdinalIgnoreCase)
        End Using
    End Function

    ''' <summary>The location, moved where needed so that a window of that size lies whole on a screen.</summary>
    Public Function GetNewPosition(location As Point, size As Size) As Point
        Dim area = Screen.FromPoint(location).WorkingArea
        Dim x = Math.Max(area.Left, Math.Min(location.X, area.Right - size.Width))
        Dim y = Math.Max(area.Top, Math.Min(location.Y, area.Bottom - size.Height))
        Return New Point(x, y)
    End Function

    ''' <summary>Dials the number on the line that TordeZa watches.</summary>
    Public Sub MakeCall(number As String)
        MainFrm.MakeCall(number)
    End Sub

#Region "Autostart"
    Public Function IsAutostartUserActive() As Boolean
        Using key = Registry.CurrentUser.OpenSubKey(RunKeyPath)
            Return key?.GetValue("TordeZa") IsNot Nothing
        End Using
    End Function

    Public Function IsAutostartMachineActive() As Boolean
        Using key = Registry.LocalMachine.OpenSubKey(RunKeyPath)
            Return key?.GetValue("TordeZa") IsNot Nothing
        End Using
    End Function

    ''' <summary>Starts TordeZa at the user's logon; False where the key can't be written.</summary>
    Public Function ActivateUserAutostart() As Boolean
        Try
            Using key = Registry.CurrentUser.CreateSubKey(RunKeyPath)
                key.SetValue("TordeZa", """" & Application.ExecutablePath & """")
            End Using
            Return True
        Catch ex As Exception
            Logging.AddLog("Autostart konnte nicht gesetzt werden: " & ex.Message, True)
            Return False
        End Try
    End Function

    Public Function DeactivateUserAutostart() As Boolean
        Try
            Using key = Registry.CurrentUser.CreateSubKey(RunKeyPath)
                key.DeleteValue("TordeZa", False)
            End Using
            Return True
        Catch ex As Exception
            Logging.AddLog("Autostart konnte nicht entfernt werden: " & ex.Message, True)
            Return False
        End Try
    End Function
#End Region

    ''' <summary>The update interval saved in the registry; weekly where none is saved.</summary>
    Public Function GetUpdateInterval() As Updateinterval
        Dim value = GetRegValue("UpdateInterval")
        Return If(IsNumeric(value), CType(CInt(value), Updateinterval), Updateinterval.Wöchentlich)
    End Function

    ''' <summary>Writes a value of the user's Software\TordeZa.</summary>
    Public Sub SetRegValue(name As String, value As Object)
        Using key = Registry.CurrentUser.CreateSubKey(RegKeyPath)
            key.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>Notes the time of this update check; the update timer counts the interval from it.</summary>
    Public Sub SetLastUpdateCheck()
        SetRegValue("LastUpdateCheck", Date.Now.ToString("s"))
    End Sub

End Module
