Imports System.Data
Imports System.Globalization
Imports System.Threading
Imports TordeZa

''' <summary>
''' A call on the line: CallState's decoding of the FRITZ!Box call monitor's lines, and FindNumber's
''' rules in the running program (contact index under XDG_DATA_HOME, as the test command sets it).
''' </summary>
<Collection("TordeZa")>
Public Class CallTests

    ''' <summary>The box writes its dates the German way (dd.MM.yy), which CallState reads in the current culture.</summary>
    Private Shared Function Decode(cs As TK.CallState, line As String) As Boolean
        ' Keeps the thread's own culture so Finally can put it back even when decoding throws;
        ' otherwise every later test on this thread would read and write dates the German way.
        Dim before = Thread.CurrentThread.CurrentCulture
        ' Under de-DE a stamp beginning 15.12.26 reads as day 15, month 12, year 26; a month-first
        ' culture would reject month 15 and the decode would fail.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            ' The Return inside Try still runs Finally first, so the culture is restored before
            ' the caller sees the result.
            Return cs.DecodeFritzBoxMSGAndUpdateCallState(line)
        Finally
            Thread.CurrentThread.CurrentCulture = before
        End Try
    End Function

    ''' <summary>
    ''' Fields are split on semicolons: stamp, event, call id, then per event. The RING row has
    ''' caller 0301234567 and own number 201 and no extension, so -1 is expected. The CALL row's
    ''' extension 2 comes before own number 201 and target 040-999, which is expected back as 040999
    ''' without its hyphen.
    ''' </summary>
    <Theory>
    <InlineData("15.12.26 22:40:20;RING;0;0301234567;201;SIP0;", 2, False, "0301234567", "201", -1)>
    <InlineData("15.12.26 22:40:20;CALL;1;2;201;040-999;SIP1;", 1, True, "040999", "201", 2)>
    Public Sub CallState_DecodesRingAndCall(line As String, state As Integer, outgoing As Boolean, number As String, msn As String, extension As Integer)
        Dim cs As New TK.CallState
        ' True means the line was taken into this CallState; the later test relies on the False
        ' case.
        Assert.True(Decode(cs, line))
        ' InlineData passes the state as its number (2 for the ring, 1 for the call); the cast
        ' lets it be compared as the enum.
        Assert.Equal(CType(state, TK.CallState.States), cs.State)
        Assert.Equal(outgoing, cs.Outgoing)
        Assert.Equal(number, cs.Number)
        Assert.Equal(msn, cs.MSN)
        Assert.Equal(extension, cs.Extension)
        ' Both rows share one stamp, so Start must come from the line's first field, read under
        ' the culture that Decode sets.
        Assert.Equal(New Date(2026, 12, 15, 22, 40, 20), cs.Start)
    End Sub

    <Fact>
    Public Sub CallState_FollowsItsCallIdUntilDisconnect()
        Dim cs As New TK.CallState
        ' The RING ties this CallState to call id 3; every later line is judged by that id.
        Assert.True(Decode(cs, "15.12.26 22:40:20;RING;3;0301234567;201;SIP0;"))
        ' Id 4 is another call, so the line is refused and the state stays at ringing.
        Assert.False(Decode(cs, "15.12.26 22:40:21;CONNECT;4;1;0409999;"))
        Assert.True(Decode(cs, "15.12.26 22:40:25;CONNECT;3;1;0301234567;"))
        Assert.Equal(TK.CallState.States.Connected, cs.State)
        ' The extension comes from CONNECT's fourth field, here 1, and replaces the -1 a RING
        ' leaves.
        Assert.Equal(1, cs.Extension)
        ' DISCONNECT's last field, 65, is taken as the call's length in seconds.
        Assert.True(Decode(cs, "15.12.26 22:41:30;DISCONNECT;3;65;"))
        Assert.Equal(TK.CallState.States.Disconnected, cs.State)
        Assert.Equal(65, cs.DurationSecounds)
        ' The box gives the id to the next call: that is a new CallState.
        Assert.False(Decode(cs, "15.12.26 22:42:00;RING;3;0409999;201;SIP0;"))
    End Sub

    <Fact>
    Public Sub FindNumber_NamesKnownCallers_SkipsInternalAndRepeatedNumbers()
        ' The contact index is a DataSet with one table named Index. The stored number
        ' 0049301234567 has the country prefix, while the calls come in the national form
        ' 0301234567, so the lookup must bridge the two forms.
        Using ds As New DataSet, tbl = ds.Tables.Add("Index")
            For Each col In {"ENTRYID", "Fullname", "Companyname", "BusinessTelephoneNumber"}
                tbl.Columns.Add(col)
            Next
            tbl.Rows.Add("E1", "Max Muster", "Muster GmbH", "0049301234567")
            ' WriteXml does not create folders, so the index folder must exist first.
            Directory.CreateDirectory(Path.GetDirectoryName(Common.FilePathContactsXMLLocal))
            ' The schema is written along with the rows, so the file keeps its column definitions,
            ' not just its values.
            ds.WriteXml(Common.FilePathContactsXMLLocal, XmlWriteMode.WriteSchema)
        End Using
        ' Finally removes the file and clears Common.Contacts, so no later test finds this index
        ' still loaded.
        Try
            Using frm As New frmMain()
                ' A number of up to 5 digits counts as internal; "23" has 2, so it is skipped
                ' while internal numbers are off.
                frm.Config.AppConfigValues.InternalNumberLength = 5
                frm.Config.AppConfigValues.InterneRufnummer = False
                ' A second call from the same number within 60 s is skipped; the repeat below
                ' comes at +30 s.
                frm.Config.AppConfigValues.TimeBetweenSameNumberCallsInS = 60
                ' LastCalls is shared across forms and tests, so only its growth is checked, not
                ' its size.
                Dim calls = frmMain.LastCalls.Count

                ' A handled call returns an item and puts its entry first in LastCalls, which is
                ' why index 0 is read after each call.
                Assert.NotNull(frm.FindNumber(New CallInfo With {.Number = "0301234567", .calltime = Date.Now}))
                Assert.Equal("Max Muster", frmMain.LastCalls(0).FullName)
                Assert.Equal("Max Muster" & vbNewLine & "Muster GmbH" & vbNewLine & "0301234567", frmMain.LastCalls(0).MonitorTxt)

                Assert.NotNull(frm.FindNumber(New CallInfo With {.Number = "0409999999", .calltime = Date.Now}))
                Assert.True(String.IsNullOrEmpty(frmMain.LastCalls(0).FullName))
                Assert.Equal("0409999999", frmMain.LastCalls(0).MonitorTxt)

                ' Each of the next two calls returns Nothing and adds no entry, so the list grows
                ' by exactly the two calls above.
                Assert.Null(frm.FindNumber(New CallInfo With {.Number = "23", .calltime = Date.Now}))
                Assert.Null(frm.FindNumber(New CallInfo With {.Number = "0409999999", .calltime = Date.Now.AddSeconds(30)}))
                Assert.Equal(calls + 2, frmMain.LastCalls.Count)
                ' With internal numbers allowed, the same "23" is handled and marked as internal.
                frm.Config.AppConfigValues.InterneRufnummer = True
                Assert.NotNull(frm.FindNumber(New CallInfo With {.Number = "23", .calltime = Date.Now}))
                Assert.True(frmMain.LastCalls(0).Intern)
                ' A one-digit number that no one has, outside the area code, is still looked up to its end.
                frm.Config.AppConfigValues.Vorwahl = "030"
                ' Contact is read straight off the result, so a Nothing return would throw here
                ' instead of failing an assertion.
                Assert.NotNull(frm.FindNumber(New CallInfo With {.Number = "5", .calltime = Date.Now}).ItemSettings.Contact)
                ' The international form with its plus names the caller too.
                Assert.NotNull(frm.FindNumber(New CallInfo With {.Number = "+49301234567", .calltime = Date.Now}))
                Assert.Equal("Max Muster", frmMain.LastCalls(0).FullName)
            End Using
        Finally
            File.Delete(Common.FilePathContactsXMLLocal)
            Common.Contacts = Nothing
        End Try
    End Sub

    ''' <summary>With Elledex there, the call's task is handed to it, each value one argument (the subject and the date hold spaces).</summary>
    <Fact>
    Public Sub OITask_HandsTheCallToElledex_ValueByValue()
        ' A fresh folder per run, named by a hyphen-free GUID, so no two runs share an args file.
        Dim dir = Path.Combine(Path.GetTempPath(), "oi-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim exe = Path.Combine(dir, "Elledex.sh")
        ' The script writes each argument it receives on a line of its own, so a value with spaces
        ' stays one line and can be matched whole.
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & dir & "/args""" & vbLf)
        ' The script is made executable, and the call waits until that is done, before the program
        ' can start it.
        Process.Start("chmod", "+x " & exe).WaitForExit()
        ' The program finds the executable through this per-user registry value; Finally removes
        ' the whole key again.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Elledex").SetValue("ExePath", exe)
        Try
            Using frm As New frmMain()
                ' Out = True marks the call as outgoing, which gives the subject asserted below.
                Dim item = frm.FindNumber(New CallInfo With {.Number = "0407777777", .Out = True, .calltime = Date.Now})
                item.OpenOITask()
                ' The script runs as its own process, so the test polls every 100 ms, for at most
                ' 10 s, until the file appears.
                Dim deadline = Date.Now.AddSeconds(10)
                Do Until File.Exists(Path.Combine(dir, "args")) OrElse Date.Now > deadline
                    Thread.Sleep(100)
                Loop
                ' The shell creates the file when it opens it for redirection, before printf has
                ' written to it; the extra wait lets the writing finish.
                Thread.Sleep(200)
                Dim args = File.ReadAllLines(Path.Combine(dir, "args"))
                Assert.Contains("/subject:Ausgehender_Anruf - TordeZa", args)
                ' The expected date uses the same parameterless ToString, so it matches under
                ' whatever culture the run uses.
                Assert.Contains("/entrydate:" & item.ItemSettings.CallStart.ToString(), args)
            End Using
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Elledex")
            Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>The last calls window: "Layout zurücksetzen" leaves no saved layout, and a closed window refreshes no more.</summary>
    <Fact>
    Public Sub LastCalls_ResetLayoutLeavesNoSavedLayout_ClosedWindowStopsRefreshing()
        ' The grid's layout file in the local config folder; the two halves of the test check that
        ' it appears and then that it is gone.
        Dim layout = Path.Combine(Common.FolderPathConfigLocal, "Layout", "Layout-LastCalls-Grid.xml")
        Dim frm As New frmLastCalls()
        ' Showing and then closing the window is what writes the layout asserted next.
        frm.Show()
        frm.Close()
        Assert.True(File.Exists(layout))
        ' The refresh timer is private, so it is read by reflection; after the close it must be
        ' stopped.
        Dim refresh = GetType(frmLastCalls).GetField("_refreshTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.False(CType(refresh.GetValue(frm), Windows.Forms.Timer).Enabled)

        frm = New frmLastCalls()
        frm.Show()
        ' The status bar holds exactly one ToolStrip, and within it exactly one item carries the
        ' localized reset text, so the lookup works in any UI language and fails if either is
        ' missing or doubled.
        frm.RibbonStatusBar.Controls.OfType(Of Windows.Forms.ToolStrip)().Single().Items.Cast(Of Windows.Forms.ToolStripItem)().
            Single(Function(i) i.Text = TordeZa.My.Resources.LanguageStrings.ResetLayout).PerformClick()
        ' The reset closes and disposes the window itself, and the closing does not write the
        ' layout again.
        Assert.True(frm.IsDisposed)
        Assert.False(File.Exists(layout))
    End Sub

End Class
