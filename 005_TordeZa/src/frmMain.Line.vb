Imports DevExpress.XtraBars.Alerter
Imports TordeZa.My.Resources

''' <summary>
''' The phone line of frmMain: the line list, opening and closing the chosen line (a TAPI line,
''' the call monitor of a FRITZ!Box, an OpenScape PBX, or the ISDN card through CAPI), dialling,
''' and FindNumber, which signals a call: caller, popup, last calls.
''' </summary>
Partial Class frmMain

    ''' <summary>Entries of the line list beside the TAPI lines.</summary>
    Private Const LineFritzBox As String = "FRITZ!Box"
    Private Const LineOpenScape As String = "OpenScape"

    ''' <summary>The last call signalled, for the rule TimeBetweenSameNumberCallsInS.</summary>
    Private Shared lastSignalledCall As CallInfo

#Region "Line"
    ''' <summary>Lists the TAPI lines and the other line kinds in cboTAPILine; False where the control fails.</summary>
    Private Function FillCBOTAPILines() As Boolean
        Try
            With cboTAPILine.Properties.Items
                .Clear()
                For Each line As TAPIEXLib.ITAPILine In TAPI.Lines
                    .Add(line.Name)
                Next
                .Add(LineFritzBox)
                .Add(LineOpenScape)
            End With
            Return True
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the line of the setting TAPILine. A line that can't be opened is tried again by
    ''' retryTAPITimer; retry is True for those tries.
    ''' </summary>
    Private Sub TAPI_Initialize(retry As Boolean)
        Dim lineName As String = Config.AppConfigValues.TAPILine
        Dim opened As Boolean
        Select Case lineName
            Case LineFritzBox
                If Config.AppConfigValues.IPPABX.IsNotEmptyOrWhiteSpace Then TK.FritzBox.Hostname = Config.AppConfigValues.IPPABX
                fritzbox = New TK.FritzBox
                opened = fritzbox.Connect(fritzboxShowErrors AndAlso Not retry)
            Case LineOpenScape
                openscape = New TK.OpenScape
                opened = openscape.Connect()
            Case Else
                currLine = TAPI.Lines.Cast(Of TAPIEXLib.ITAPILine)().FirstOrDefault(Function(l) l.Name = lineName)
                opened = currLine IsNot Nothing AndAlso currLine.Open()
                If Not opened Then currLine = Nothing
        End Select
        If opened Then
            retryTAPITimer.Stop()
            tapiOpenHours = 0
            If currLine IsNot Nothing Then restartTAPITimer.Start()
        Else
            Logging.AddLog(String.Format("Leitung '{0}' konnte nicht geöffnet werden.", lineName), False)
            retryTAPITimer.Start()
        End If
    End Sub

    Private Sub retryTAPITimer_Tick(sender As Object, e As EventArgs) Handles retryTAPITimer.Tick
        retryTAPITimer.Stop()
        TAPI_Initialize(True)
    End Sub

    ''' <summary>Closes the line and ends the TAPI control.</summary>
    Private Sub TAPI_Shutdown()
        retryTAPITimer.Stop()
        restartTAPITimer.Stop()
        currLine?.Close()
        currLine = Nothing
        fritzbox?.Disconnect()
        fritzbox = Nothing
        openscape?.Disconnect()
        openscape = Nothing
        TAPI?.Shutdown()
    End Sub

    ''' <summary>Starts the ISDN card's CAPI.</summary>
    Private Sub CAPI_Initialize()
        If Not AxISDNPhone1.startCAPI() Then Logging.AddLog("CAPI konnte nicht gestartet werden.", False)
    End Sub

    ''' <summary>Dials the number on the open line.</summary>
    Public Sub MakeCall(number As String)
        Try
            If fritzbox IsNot Nothing Then
                fritzbox.DialingAsync(number)
            ElseIf openscape IsNot Nothing Then
                openscape.DialingAsync(number)
            ElseIf currLine IsNot Nothing Then
                currLine.MakeCall(number)
            Else
                Logging.AddLog(String.Format("Keine Leitung offen, {0} wird nicht gewählt.", number), False)
            End If
        Catch ex As Exception
            Logging.Save(ex, Me)
        End Try
    End Sub

    ''' <summary>Ends the calls of the open line.</summary>
    Public Sub DropCall()
        Try
            If fritzbox IsNot Nothing Then
                fritzbox.DropCallAsync()
            ElseIf openscape IsNot Nothing Then
                openscape.DropCallAsync()
            ElseIf currLine IsNot Nothing Then
                For Each c As TAPIEXLib.ITAPICall In currLine.Calls
                    c.Drop()
                Next
            End If
        Catch ex As Exception
            Logging.Save(ex, Me)
        End Try
    End Sub

    ''' <summary>Answers the popup's ringing call on the open line (OpenScape, TAPI).</summary>
    Private Sub AnswerCall(item As IWorkerItem)
        Try
            If openscape IsNot Nothing Then
                openscape.AnswerCallAsync()
            ElseIf currLine IsNot Nothing Then
                currLine.Calls.Cast(Of TAPIEXLib.ITAPICall)().FirstOrDefault(Function(c) c.CallID = item.ItemSettings.CallID)?.Answer()
            End If
        Catch ex As Exception
            Logging.Save(ex, Me)
        End Try
    End Sub
#End Region

#Region "Signalling a call"
    ''' <summary>
    ''' Signals a call, or a number looked up (Search): numbers shorter than InternalNumberLength
    ''' are internal and signalled only where InterneRufnummer allows it, the same number within
    ''' TimeBetweenSameNumberCallsInS once. A work item of the call finds the caller and does what
    ''' the settings ask (contact, journal, task, mail); the popup shows the caller; the call goes
    ''' first into the saved last calls. Returns the work item, or Nothing where the call is skipped.
    ''' </summary>
    Public Function FindNumber(info As CallInfo) As IWorkerItem
        If InvokeRequired Then Return CType(Invoke(Function() FindNumber(info)), IWorkerItem)
        Try
            If String.IsNullOrWhiteSpace(info.Number) Then info.Number = LanguageStrings.Global_UnknownNumber
            If info.Number <> LanguageStrings.Global_UnknownNumber AndAlso info.Number.Length < Config.AppConfigValues.InternalNumberLength Then
                info.Intern = True
                If Not Config.AppConfigValues.InterneRufnummer Then Return Nothing
            End If
            If Not info.Search Then
                If lastSignalledCall IsNot Nothing AndAlso lastSignalledCall.Number = info.Number AndAlso
                   (info.calltime - lastSignalledCall.calltime).TotalSeconds < Config.AppConfigValues.TimeBetweenSameNumberCallsInS Then
                    Logging.AddLog(String.Format(LanguageStrings.SkipSignalizingNumber, info.Number), False)
                    Return Nothing
                End If
                lastSignalledCall = info
            End If

            Dim settings As New IWorkerItem.Settings With {.CallID = info.CallID, .PhoneNumber = info.Number, .PhoneNumberTAPI = info.Number, .Out = info.Out, .Intern = info.Intern}
            With Config.AppConfigValues
                If flagCRM Then
                    settings.CreateContact = .CRMCreateContact
                    settings.OpenContact = .CRMOpenContact
                    settings.CreateJournal = .CRMCreateCallItem
                    settings.OpenJournal = .CRMOpenCallItem
                Else
                    settings.CreateContact = .CreateContact
                    settings.OpenContact = If(info.Out, .OpenContactOnOutgoingCalls, .OpenContactInOL)
                    settings.CreateJournal = .Journal
                    settings.OpenJournal = If(info.Out, .OpenJournalOnOutgoingCalls, .JournalOpen)
                End If
            End With
            info.IntCallID = settings.IntCallID
            Dim item = worker.Add(settings)
            Dim candidates = item.FindContact(info)

            Dim contact = settings.Contact
            info.FullName = contact?.FullName
            info.Company = contact?.CompanyName
            info.MonitorTitle = If(info.Intern, LanguageStrings.Global_InternCall, If(info.Out, LanguageStrings.OutgoingCall, LanguageStrings.IncomingCall))
            Dim lines As New List(Of String)
            If candidates IsNot Nothing Then
                lines.Add(String.Format("{0} ({1})", LanguageStrings.MultipleContacts, candidates.Length))
            Else
                If info.FullName.IsNotEmptyOrWhiteSpace Then lines.Add(info.FullName)
                If info.Company.IsNotEmptyOrWhiteSpace Then lines.Add(info.Company)
            End If
            lines.Add(info.Number)
            info.MonitorTxt = String.Join(vbNewLine, lines)
            AlertControl1.Show(Me, New AlertInfo(info.MonitorTitle, info.MonitorTxt) With {.Tag = item})

            If Not info.Search Then
                LastCalls.Insert(0, info)
                If LastCalls.Count > 100 Then LastCalls.RemoveRange(100, LastCalls.Count - 100)
                SaveLastCalls()
            End If
            Return item
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>Saves the last calls to FilePathLastCallsLocal, where Start reads them.</summary>
    Friend Sub SaveLastCalls()
        Try
            Extensions.SaveToFile(LastCalls, FilePathLastCallsLocal)
            ToolStripMenuItemGetLastCall.Visible = True
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub
#End Region

#Region "Call states of the FRITZ!Box and OpenScape lines"
    ''' <summary>The work item of each call on the line, by the line's call id.</summary>
    Private ReadOnly lineCalls As New Dictionary(Of String, IWorkerItem)

    ''' <summary>
    ''' A new call (ringing or dialling) is signalled through FindNumber; on connect its work item
    ''' does the settings' connected work (journal, task, mail) and times the call; on disconnect
    ''' the journal gets its duration and the last calls are saved.
    ''' </summary>
    Private Sub Line_NewCallState(cs As TK.CallState) Handles fritzbox.NewCallState, openscape.NewCallState
        Try
            Dim key = If(cs.CallIDStr.IsNotEmptyOrWhiteSpace, cs.CallIDStr, cs.CallID.ToString())
            Select Case cs.State
                Case TK.CallState.States.Ringing, TK.CallState.States.Dialing
                    LineCallStarted(key, New CallInfo With {.Number = cs.Number, .Msn = cs.MSN, .CallID = cs.CallID, .Out = cs.Outgoing, .calltime = Date.Now})
                Case TK.CallState.States.Connected
                    LineCallConnected(key)
                Case TK.CallState.States.Disconnected
                    ' An idle OpenScape device reports no call id: it ends the line's last call.
                    If key = "-1" AndAlso Not lineCalls.ContainsKey(key) AndAlso lineCalls.Count > 0 Then key = lineCalls.Keys.Last()
                    LineCallEnded(key)
            End Select
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>A new call on a line, by the line's key for it: signalled once.</summary>
    Private Sub LineCallStarted(key As String, info As CallInfo)
        If lineCalls.ContainsKey(key) Then Return
        Dim item = FindNumber(info)
        If item IsNot Nothing Then lineCalls(key) = item
    End Sub

    Private Sub LineCallConnected(key As String)
        Dim item As IWorkerItem = Nothing
        If lineCalls.TryGetValue(key, item) Then CallConnected(item)
    End Sub

    Private Sub LineCallEnded(key As String)
        Dim item As IWorkerItem = Nothing
        If Not lineCalls.TryGetValue(key, item) Then Return
        lineCalls.Remove(key)
        CallEnded(item)
    End Sub

    ''' <summary>The call was answered: its work item does the settings' connected work and times the call.</summary>
    Private Sub CallConnected(item As IWorkerItem)
        Dim info = LastCalls.FirstOrDefault(Function(c) c.IntCallID = item.ItemSettings.IntCallID)
        If info IsNot Nothing Then info.Connected = True
        item.WorkOptions(False, True)
        item.StartJournal()
    End Sub

    ''' <summary>The call ended: the journal gets its duration, the last calls are saved.</summary>
    Private Sub CallEnded(item As IWorkerItem)
        item.StopJournal()
        SaveLastCalls()
        If Config.AppConfigValues.DialinghelpCloseWhenCallFinished Then frmAnruf?.Hide()
        Dim info = LastCalls.FirstOrDefault(Function(c) c.IntCallID = item.ItemSettings.IntCallID)
        If showDurationAfterCall AndAlso info IsNot Nothing Then AlertControl1.Show(Me, New AlertInfo(LanguageStrings.Duration, String.Format("{0}{1}{2:hh\:mm\:ss}", info.MonitorTxt, vbNewLine, info.Duration)) With {.Tag = item})
    End Sub
#End Region

#Region "Call popup"
    ''' <summary>The popup's buttons work on the call it shows.</summary>
    Private Sub AlertControl1_ButtonClick(sender As Object, e As AlertButtonClickEventArgs) Handles AlertControl1.ButtonClick
        Dim item = TryCast(e.Info.Tag, IWorkerItem)
        If item Is Nothing Then Return
        Select Case e.Button.Name
            Case "alertButtonContact"
                item.OpenContact()
            Case "alertButtonJournal"
                item.OpenJournal(True)
            Case "alertButtonCall"
                AnswerCall(item)
            Case "alertButtonCallDrop"
                DropCall()
            Case "alertButtonEmail"
                item.OpenEmail()
            Case "alertButtonTask"
                item.OpenTask()
            Case "alertButtonOITask"
                item.OpenOITask()
            Case "alertButtonRedirect"
                RedirectToolStripMenuItem.PerformClick()
        End Select
    End Sub
#End Region

#Region "Call states of the TAPI line and the ISDN card"
    ''' <summary>
    ''' The TAPI control reports every state of the calls on the open line: an offered (incoming)
    ''' or dialled (outgoing) call is signalled once, then connected and ended as on the other lines.
    ''' </summary>
    Private Sub TAPI_OnCallStateChange(m_Call As TAPIEXLib.ITAPICall, NewState As TAPIEXLib.TAPI_CALLSTATE) Handles TAPI.OnCallStateChange
        Try
            Dim key = "TAPI" & m_Call.CallID
            Select Case NewState
                Case TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_OFFERING, TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_DIALING, TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_PROCEEDING, TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_RINGBACK
                    Dim out = NewState <> TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_OFFERING
                    LineCallStarted(key, New CallInfo With {.Number = If(out, m_Call.CalledID, m_Call.CallerID), .Msn = If(out, m_Call.CallerID, m_Call.CalledID), .CallID = m_Call.CallID, .Out = out,
                                                            .Intern = (m_Call.Origin And TAPIEXLib.LINECALLORIGIN.CALLORIGIN_INTERNAL) <> 0, .calltime = Date.Now})
                Case TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_CONNECTED
                    LineCallConnected(key)
                Case TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_DISCONNECTED, TAPIEXLib.TAPI_CALLSTATE.CALLSTATE_IDLE
                    LineCallEnded(key)
            End Select
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>Hours the TAPI line has been open, for the setting TAPIReconnectTimeHours.</summary>
    Private tapiOpenHours As Integer

    ''' <summary>Restarts TAPI every TAPIReconnectTimeHours hours (0: never).</summary>
    Private Sub restartTAPITimer_Tick(sender As Object, e As EventArgs) Handles restartTAPITimer.Tick
        tapiOpenHours += 1
        If Config.AppConfigValues.TAPIReconnectTimeHours > 0 AndAlso tapiOpenHours >= Config.AppConfigValues.TAPIReconnectTimeHours Then
            tapiOpenHours = 0
            Logging.AddLog("TAPI wird neu gestartet.", True)
            ReloadConfig()
        End If
    End Sub

    ''' <summary>A call on the ISDN card for one of the MSNs of the settings (or any, where none is set).</summary>
    Private Sub AxISDNPhone1_IncomingCall(sender As Object, e As AxISDNPhoneCtlProject.__ISDNPhone_IncomingCallEvent) Handles AxISDNPhone1.IncomingCall
        If Config.MSNConfig.Count > 0 AndAlso Not Config.MSNConfig.Any(Function(m) m.MSN = e.calledNumber) Then Return
        LineCallStarted("CAPI", New CallInfo With {.Number = e.callingNumber, .Msn = e.calledNumber, .calltime = Date.Now})
    End Sub

    Private Sub AxISDNPhone1_Connected(sender As Object, e As AxISDNPhoneCtlProject.__ISDNPhone_ConnectedEvent) Handles AxISDNPhone1.Connected
        LineCallConnected("CAPI")
    End Sub

    Private Sub AxISDNPhone1_Disconnected(sender As Object, e As AxISDNPhoneCtlProject.__ISDNPhone_DisconnectedEvent) Handles AxISDNPhone1.Disconnected
        LineCallEnded("CAPI")
    End Sub
#End Region

End Class
