Imports System.Collections.Concurrent
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms
Imports TordeZa

''' <summary>Starts stubs/OpenScape on 127.0.0.1:8802 (the port the client calls) and reads its log lines.</summary>
Public Class OpenScapeFixture
    Implements IDisposable

    Private ReadOnly server As Process
    ''' <summary>
    ''' Filled from the output handler on another thread; a BlockingCollection lets WaitFor block
    ''' with a timeout until a line arrives.
    ''' </summary>
    Public ReadOnly Lines As New BlockingCollection(Of String)

    Public Sub New()
        Dim exe = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "OpenScape.exe")
        ' The Mono.Runtime type exists only under Mono, where the server exe must be started
        ' through mono with its path as argument.
        Dim onMono = Type.GetType("Mono.Runtime") IsNot Nothing
        server = Process.Start(New ProcessStartInfo(If(onMono, "mono", exe), If(onMono, """" & exe & """", "")) With {
                               .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True})
        ' A null Data marks the end of the output and is not added.
        AddHandler server.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Lines.Add(e.Data)
        server.BeginOutputReadLine()
        ' Tests start only after the server reports it is listening.
        WaitFor("listening")
    End Sub

    ''' <summary>A console line to the stand-in (ring, connect, hangup).</summary>
    Public Sub Send(line As String)
        ' Works because standard input was redirected when starting the server.
        server.StandardInput.WriteLine(line)
    End Sub

    ''' <summary>The next log line containing text; fails after 30 s.</summary>
    Public Function WaitFor(text As String) As String
        Dim line As String = Nothing
        Do
            ' Each call of TryTake waits up to 30 s for one line, and lines without the text are
            ' taken and dropped, so a later WaitFor never sees them.
            Assert.True(Lines.TryTake(line, 30000), "OpenScape stand-in (127.0.0.1:8802): no line with " & text)
        Loop Until line.Contains(text)
        Return line
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server may have ended already; waiting afterwards lets the killed process end before
        ' the next fixture starts on the same port.
        If Not server.HasExited Then server.Kill()
        server.WaitForExit(10000)
    End Sub
End Class

''' <summary>The OpenScape line: CallState's decoding of device states, and TK.OpenScape's jobs and error answers against stubs/OpenScape.</summary>
<Collection("TordeZa")>
Public Class OpenScapeTests
    Implements IClassFixture(Of OpenScapeFixture), IDisposable

    Private ReadOnly pbx As OpenScapeFixture

    Public Sub New(fixture As OpenScapeFixture)
        pbx = fixture
        ' Runs for each test, as xUnit builds the class anew for each.
        Common.DeactivateLogging = True
        ' Without a main form the client reads the PBX address from the saved settings.
        Common.MainFrm = Nothing
        Common.Config.AppConfigValues.IPPABX = "127.0.0.1"
        Common.Config.SaveConfig()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Common.DeactivateLogging = False
    End Sub

    ''' <summary>
    ''' Expected is the state number, where 0 means the decoding returns False; incoming calls take
    ''' the number from Calling and the MSN from Called, outgoing ones the other way round, and idle
    ''' or a call without id give 4.
    ''' </summary>
    <Theory>
    <InlineData("<phstate>ringing</phstate><calllist><call><CallID.ref>7</CallID.ref><Calling>0301234567</Calling><Called>100</Called><State>ringing</State><f>incoming</f></call></calllist>", 2, False, "0301234567", "100")>
    <InlineData("<phstate>queued</phstate><calllist><call><CallID.ref>7</CallID.ref><Calling>100</Calling><Called>0401112</Called><State>queued</State><f>outgoing</f></call></calllist>", 1, True, "0401112", "100")>
    <InlineData("<phstate>established</phstate><calllist><call><CallID.ref>7</CallID.ref><Calling>0301234567</Calling><Called>100</Called><State>established</State><f>incoming</f></call></calllist>", 3, False, "0301234567", "100")>
    <InlineData("<phstate>idle</phstate><calllist></calllist>", 4, False, Nothing, Nothing)>
    <InlineData("<phstate>ringing</phstate><calllist><call><State>ringing</State></call></calllist>", 4, False, Nothing, Nothing)>
    <InlineData("<phstate>ringing</phstate>", 0, False, Nothing, Nothing)>
    Public Sub CallState_DecodesDeviceStates(state As String, expected As Integer, outgoing As Boolean, number As String, msn As String)
        Dim cs As New TK.CallState
        ' Wraps each case in the DeviceState element of device 100.
        Assert.Equal(expected <> 0, cs.DecodeOpenScapeEventsAndUpdateCallState("<DeviceState><device>100</device>" & state & "</DeviceState>"))
        Assert.Equal(CType(expected, TK.CallState.States), cs.State)
        Assert.Equal(outgoing, cs.Outgoing)
        Assert.Equal(number, cs.Number)
        Assert.Equal(msn, cs.MSN)
    End Sub

    <Fact>
    Public Sub Login_WrongPasswordAsksAgain_StaleSessionAndErrorsEndConnect()
        Dim message As String = Nothing
        ' The timer takes the login dialog's error text and cancels it, so that Login returns
        ' instead of waiting on the user.
        Using closer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        Dim dlg = Application.OpenForms.OfType(Of frmLogin)().FirstOrDefault()
                                        If dlg Is Nothing Then Return
                                        message = dlg.Controls.Find("lblErrorMessage", True)(0).Text
                                        dlg.DialogResult = DialogResult.Cancel
                                    End Sub
            closer.Start()
            Assert.False(New TK.OpenScape With {.UserName = "tordeza", .Password = "falsch", .Extension = "100"}.Login())
        End Using
        Assert.Equal("Benutzername oder Passwort unbekannt !", message)

        ' A session id the server does not know: Connect fails with not_logged_in and resets the
        ' id to 0.
        Dim stale As New TK.OpenScape With {.UserName = "tordeza", .Password = "geheim", .Extension = "100", .Hostname = "127.0.0.1", .SID = "abgelaufen"}
        Assert.False(stale.Connect())
        Assert.Contains("<error>not_logged_in</error>", pbx.WaitFor("MonitorStart"))
        Assert.Equal("0", stale.SID)

        ' Extension 101 is refused with INVALID_DEVICE, and the line is then not logged in.
        Dim foreign As New TK.OpenScape With {.UserName = "tordeza", .Password = "geheim", .Extension = "101"}
        Assert.False(foreign.Connect())
        Assert.Contains("<error>INVALID_DEVICE</error>", pbx.WaitFor("MonitorStart"))
        Assert.False(foreign.LoggdIn)
    End Sub

    ''' <summary>A session that the PBX answers with 401 is left: after one message the line logs in again (with the login given anew).</summary>
    <Fact>
    Public Sub ExpiredSession_ConnectLogsInAgain_AfterOneMessage()
        Dim first As New TK.OpenScape With {.UserName = "tordeza", .Password = "geheim", .Extension = "100"}
        Assert.True(first.Login())
        ' The server expires all sessions, so the one just obtained becomes stale.
        pbx.Send("expire")
        pbx.WaitFor("sessions expired")
        Dim line As New TK.OpenScape With {.UserName = "tordeza", .Password = "geheim", .Extension = "100", .Hostname = "127.0.0.1", .SID = first.SID}
        ' A box stays open across ticks until closed; Add returns False on one already seen, so
        ' each box is counted once.
        Dim boxes As New HashSet(Of Form)
        Using closer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                            Dim dlg = TryCast(f, frmLogin)
                                            If dlg IsNot Nothing Then
                                                ' The dialog gets a valid login, so the login given
                                                ' anew succeeds.
                                                dlg.txtUser.Text = "tordeza" : dlg.txtPasswort.Text = "geheim" : dlg.cboExtension.Text = "100"
                                                dlg.DialogResult = DialogResult.OK
                                            ElseIf f.GetType().Name.Contains("MessageBox") AndAlso boxes.Add(f) Then
                                                ' Every try on the expired session asks again: ended after the third.
                                                If boxes.Count > 2 Then line.SID = ""
                                                f.Close()
                                            End If
                                        Next
                                    End Sub
            closer.Start()
            Try
                Assert.True(line.Connect())
            Finally
                ' Logging out and deleting the saved login in Finally keeps later tests from
                ' reusing them.
                line.Disconnect()
                File.Delete(Common.FilePathLoginLocal)
            End Try
        End Using
        ' A single box shows the line gave up the stale session after its first message.
        Assert.Single(boxes)
    End Sub

    ''' <summary>Disconnect ends the listening: the line logs in no more after its logout.</summary>
    <Fact>
    Public Sub Disconnect_WhileListening_LogsInNoMore()
        ' Drains earlier tests' lines, so the waits and checks here see only this test's lines.
        Do While pbx.Lines.TryTake(Nothing) : Loop
        Dim line As New TK.OpenScape With {.UserName = "tordeza", .Password = "geheim", .Extension = "100"}
        Assert.True(line.Connect())
        pbx.WaitFor("SetFilter")
        line.Disconnect()
        pbx.WaitFor("Logout")
        ' Two seconds give a still-running listener time to try a login, which would then show in
        ' the queue.
        Thread.Sleep(2000)
        Assert.DoesNotContain(pbx.Lines, Function(l) l.StartsWith("Login"))
    End Sub

    ''' <summary>While the PBX is unreachable the listening line asks again after a pause, not at once.</summary>
    <Fact>
    Public Sub Listening_PbxUnreachable_AsksAgainAfterAPause()
        Do While pbx.Lines.TryTake(Nothing) : Loop
        Dim line As New TK.OpenScape With {.UserName = "tordeza", .Password = "geheim", .Extension = "100"}
        Assert.True(line.Connect())
        pbx.WaitFor("SetFilter")
        pbx.Send("down 3")
        Thread.Sleep(3500)
        line.Disconnect()
        ' One or two reports in the 3.5 s show the line waited between its tries rather than
        ' asking at once.
        Assert.InRange(pbx.Lines.AsEnumerable().Count(Function(l) l.Contains("the PBX is down")), 1, 2)
    End Sub

    ''' <summary>The saved login's password comes back whole, on one line, whatever salt it was written with.</summary>
    <Fact>
    Public Sub SavedPassword_EverySalt_ReadsBackOnOneLine()
        ' Each Crypt call writes with a new salt, so 3000 rounds cover many salts; a CR or LF
        ' would split the saved value over two lines.
        For n = 1 To 3000
            Dim saved = PWDCrypter.Crypt("geheim")
            Assert.DoesNotContain(vbLf, saved)
            Assert.DoesNotContain(vbCr, saved)
            Assert.Equal("geheim", PWDCrypter.Decrypt(saved))
        Next
    End Sub

    <Fact>
    Public Sub Redirect_RingingCallIsTransferredToTheChosenExtension()
        Dim line As New TK.OpenScape With {.UserName = "tordeza", .Password = "geheim", .Extension = "100"}
        Assert.True(line.Connect())
        pbx.WaitFor("SetFilter")
        pbx.Send("ring 0301234567")
        ' The call id is taken from the server's log line, as the server assigns it.
        Dim callid = Regex.Match(pbx.WaitFor("(from 0301234567) at 100: ringing"), "call (\d+)").Groups(1).Value
        Assert.Contains("<State>ringing</State>", pbx.WaitFor("GetDeviceState"))

        ' The call is not awaited; the waits on the server's log below mark its end.
        line.TransferCallAsync("23", callid)
        pbx.WaitFor("at 23: ringing")
        Assert.Contains("transferredTo=23 callID=" & callid & " ", pbx.WaitFor("TransferCall"))

        ' The call has moved to 23 already, so the same id is refused, after which the line logs
        ' out.
        line.TransferCallAsync("23", callid)
        Assert.Contains("<CSTAErrorCode>invalidCallIdentifier</CSTAErrorCode>", pbx.WaitFor("TransferCall"))
        pbx.WaitFor("Logout")
        ' SpinUntil gives the line up to 10 s to mark itself logged out after that error.
        Assert.True(SpinWait.SpinUntil(Function() Not line.LoggdIn, 10000))
    End Sub

End Class
