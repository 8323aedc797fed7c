Imports TordeZa

''' <summary>
''' 005's TAPI and ISDN lines: the control's call states become CallInfo for FindNumber, through
''' frmMain's own handlers, with the line stand-ins raising the events.
''' </summary>
<Collection("TordeZa")>
Public Class LineTests

    Private Shared Function StartWith(tapi As Boolean, msn As String, Optional line As String = "TAPI-Line") As frmMain
        Dim seed As New dsConfig
        seed.LoadConfig()
        seed.AppConfigValues.TAPI = tapi
        seed.AppConfigValues.TAPILine = line
        seed.AppConfigValues.TimeBetweenSameNumberCallsInS = 0
        seed.MSNConfig.Clear()
        If msn IsNot Nothing Then seed.MSNConfig.Rows.Add(msn, "Büro")
        seed.SaveConfig()
        File.Delete(Common.FilePathLastCallsLocal)
        ' An earlier test's form keeps its control and line open: lost, its line takes no more calls.
        TAPIEXLib.TAPIExCtl.Simulate("down TAPI-Line")
        ' The form's default instance, as the program runs it: its work items reach it as frmMain.
        Return TordeZa.My.MyProject.Forms.frmMain
    End Function

    ''' <summary>Pumps the message loop until the stand-in's timer has raised its events (at most 5 s).</summary>
    Private Shared Sub Pump(Optional calls As Integer = 0)
        Dim until = Date.Now.AddSeconds(If(calls = 0, 1.5, 5))
        While Date.Now < until AndAlso (calls = 0 OrElse frmMain.LastCalls.Count < calls)
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub Tapi_OfferedAndDialledCalls_BecomeIncomingAndOutgoingCalls()
        Using frm = StartWith(True, Nothing)
            TAPIEXLib.TAPIExCtl.Simulate("incoming 0301234567")
            Pump(1)
            Assert.Equal("0301234567", frmMain.LastCalls(0).Number)
            Assert.False(frmMain.LastCalls(0).Out)

            TAPIEXLib.TAPIExCtl.Simulate("outgoing 0897654321")
            Pump(2)
            Assert.Equal("0897654321", frmMain.LastCalls(0).Number)
            Assert.True(frmMain.LastCalls(0).Out)
            Assert.Equal(2, frmMain.LastCalls.Count)
        End Using
    End Sub

    ''' <summary>With no journal chosen (the default), an answered call ends with no error and stays in the last calls.</summary>
    <Fact>
    Public Sub Tapi_AnsweredCallWithoutJournal_EndsWithoutError()
        Dim errorLog = Common.FolderPathConfigLocal & "\errorlogFile.txt"
        File.Delete(errorLog)
        Using frm = StartWith(True, Nothing)
            TAPIEXLib.TAPIExCtl.Simulate("incoming 0301234567")
            Pump(1)
            TAPIEXLib.TAPIExCtl.Simulate("connect 0301234567")
            Pump()
            TAPIEXLib.TAPIExCtl.Simulate("disconnect 0301234567")
            Pump()
            Assert.True(frmMain.LastCalls.Single().Connected)
            Assert.False(File.Exists(errorLog) AndAlso File.ReadAllText(errorLog).Contains("StopJournal"), "StopJournal logged an error")
        End Using
    End Sub

    <Fact>
    Public Sub CalltoLink_IsDialledNormalised()
        Using frm = StartWith(True, Nothing)
            CommandLines.Check({"callto://+49 30 1234567"})
            Pump(1)
            Assert.Equal("0049301234567", frmMain.LastCalls.Single().Number)
            Assert.True(frmMain.LastCalls(0).Out)
        End Using
    End Sub

    <Fact>
    Public Sub Tapi_PopupsAnswerButton_AnswersTheOfferedCall()
        Using frm = StartWith(True, Nothing)
            TAPIEXLib.TAPIExCtl.Simulate("incoming 0301234567")
            Pump(1)
            Dim info = frmMain.LastCalls(0)
            Dim popup = Windows.Forms.Application.OpenForms.OfType(Of DevExpress.XtraBars.Alerter.AlertForm)().
                First(Function(f) CType(f.Info.Tag, IWorkerItem).ItemSettings.IntCallID = info.IntCallID)
            popup.Controls.OfType(Of Windows.Forms.FlowLayoutPanel)().Single().Controls.OfType(Of Windows.Forms.Button)().
                Single(Function(b) CType(b.Tag, DevExpress.XtraBars.Alerter.AlertButton).Name = "alertButtonCall").PerformClick()
            Pump()
            ' Answered, not dialled back.
            Assert.True(info.Connected)
            Assert.DoesNotContain(frmMain.LastCalls, Function(c) c.Out)
        End Using
    End Sub

    <Fact>
    Public Sub Capi_CallsForOtherMsnsAreIgnored()
        Using frm = StartWith(False, "201")
            AxISDNPhoneCtlProject.AxISDNPhone.Simulate("incoming 0301234567 999")
            Pump()
            Assert.Empty(frmMain.LastCalls)
            AxISDNPhoneCtlProject.AxISDNPhone.Simulate("disconnect")

            AxISDNPhoneCtlProject.AxISDNPhone.Simulate("incoming 0301234567 201")
            Pump(1)
            Assert.Equal("201", frmMain.LastCalls.Single().Msn)
        End Using
    End Sub

    ''' <summary>Login Reset is in the tray menu on a line that keeps a saved login (FRITZ!Box), not on a TAPI line.</summary>
    <Fact>
    Public Sub LoginReset_ShowsOnTheFritzBoxLineOnly()
        Common.DeactivateLogging = True
        Try
            Using frm = StartWith(True, Nothing, "FRITZ!Box")
                Assert.True(frm.LoginResetToolStripMenuItem.Available)
            End Using
            Using frm = StartWith(True, Nothing)
                Assert.False(frm.LoginResetToolStripMenuItem.Available)
            End Using
        Finally
            Common.DeactivateLogging = False
        End Try
    End Sub

    ''' <summary>The box closing the call monitor's connection ends the monitor's reading, which then takes no more processor time.</summary>
    <Fact>
    Public Sub FritzBox_ConnectionClosedByTheBox_MonitorStopsReading()
        Dim box As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 1012)
        box.Start()
        Dim monitor As New TK.FritzBox
        ' Connected, the monitor saves its host into the configuration: the one on disk, not an earlier test's.
        Common.Config = New dsConfig
        Common.Config.LoadConfig()
        Dim host = TK.FritzBox.Hostname
        TK.FritzBox.Hostname = "127.0.0.1"
        Try
            monitor.Connect(False)
            box.AcceptTcpClient().Close()
            Threading.Thread.Sleep(500)
            Dim cpu = Process.GetCurrentProcess().TotalProcessorTime
            Threading.Thread.Sleep(2000)
            Assert.True((Process.GetCurrentProcess().TotalProcessorTime - cpu).TotalSeconds < 1, "the monitor reads on at the end of the stream")
        Finally
            monitor.Disconnect()
            box.Stop()
            TK.FritzBox.Hostname = host
        End Try
    End Sub

End Class
