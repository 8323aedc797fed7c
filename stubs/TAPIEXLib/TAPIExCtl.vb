' Stand-in for the TAPI ActiveX control (TAPIEXLib.TAPIExCtl) and its lines and calls. No phone
' system is behind it: its lines come from the environment variable TAPI_STUB_LINES
' ("name=own number;name=own number", default "TAPI-Line=201;TAPI-Line 2=202"), and a tryout rings,
' answers and ends calls with text files dropped into the folder named by TAPI_STUB_DIR (any
' *.txt; read and deleted) or in process through TAPIExCtl.Simulate. One command per line:
'   incoming <number> [line name]     an external call rings on the line (OFFERING)
'   internal <number> [line name]     an internal call rings on the line (OFFERING)
'   outgoing <number> [line name]     the phone on the line dials out (DIALING, PROCEEDING, RINGBACK)
'   connect [number]                  the call is answered (CONNECTED)
'   disconnect [number]               the call ends (DISCONNECTED, IDLE)
'   down <line name> / up <line name> the line is lost (closed, Open fails) / is back
' Without a line name the first open line is meant, without a number the latest call. Only open
' lines report calls. What happens, and what the program asks (open, makecall, answer, drop,
' transfer), is appended to calls.log in that folder.
Imports System.Threading
Imports CS = TAPIEXLib.TAPI_CALLSTATE

Namespace TAPIEXLib

    ''' <summary>The control: the machine's lines and the call-state event of all open lines.</summary>
    Public Class TAPIExCtl

        ''' <summary>Raised on the thread that created the control, for every state a call enters.</summary>
        Public Event OnCallStateChange As _ITAPIExEvents_OnCallStateChangeEventHandler

        Public Property AboutSerialNumber As String
        Public Property AboutUserName As String
        Public Property WriteLogFile As Boolean

        Private Shared ReadOnly Live As New List(Of TAPIExCtl)
        Private Shared lastCallID As Integer
        Private ReadOnly lineList As New List(Of TAPILine)
        Private ReadOnly callList As New List(Of TAPICall)
        Private ReadOnly pending As New Queue(Of Action)
        Private ReadOnly folder As String = Environment.GetEnvironmentVariable("TAPI_STUB_DIR")
        Private WithEvents timer As New System.Windows.Forms.Timer With {.Interval = 250, .Enabled = True}

        Public Sub New()
            Dim spec = Environment.GetEnvironmentVariable("TAPI_STUB_LINES")
            If String.IsNullOrWhiteSpace(spec) Then spec = "TAPI-Line=201;TAPI-Line 2=202"
            For Each part In spec.Split(";"c)
                Dim nameAndNumber = part.Split("="c)
                If nameAndNumber(0).Trim() <> "" Then lineList.Add(New TAPILine(Me, nameAndNumber(0).Trim(), If(nameAndNumber.Length > 1, nameAndNumber(1).Trim(), "")))
            Next
            SyncLock Live
                Live.Add(Me)
            End SyncLock
        End Sub

        Public ReadOnly Property Lines As ITAPILines
            Get
                Return New ItemList(lineList.ToArray())
            End Get
        End Property

        ''' <summary>Closes every line and stops the control: no more events.</summary>
        Public Sub Shutdown()
            SyncLock Live
                Live.Remove(Me)
            End SyncLock
            timer.Stop()
            lineList.ForEach(Sub(l) l.Close())
        End Sub

        ''' <summary>
        ''' Runs one command (as in a trigger file) on every control not shut down. Any thread may
        ''' call it; the events follow on the control's own thread at its next timer tick.
        ''' </summary>
        Public Shared Sub Simulate(command As String)
            SyncLock Live
                For Each ctl In Live
                    ctl.Enqueue(Sub() ctl.Execute(command))
                Next
            End SyncLock
        End Sub

        Friend Sub Enqueue(work As Action)
            SyncLock pending
                pending.Enqueue(work)
            End SyncLock
        End Sub

        Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
            Dim newest As Boolean
            SyncLock Live
                newest = Live.LastOrDefault() Is Me
            End SyncLock
            ' Only the newest control reads the folder, so a control left open never takes its files.
            If newest AndAlso Not String.IsNullOrEmpty(folder) AndAlso Directory.Exists(folder) Then
                For Each file In Directory.GetFiles(folder, "*.txt").OrderBy(Function(f) f)
                    Try
                        Dim commands = IO.File.ReadAllLines(file)
                        IO.File.Delete(file)
                        For Each cmd As String In commands
                            Enqueue(Sub() Execute(cmd))
                        Next
                    Catch ex As IOException
                        ' Still being written: taken at the next tick.
                    End Try
                Next
            End If
            Do
                Dim work As Action = Nothing
                SyncLock pending
                    If pending.Count > 0 Then work = pending.Dequeue()
                End SyncLock
                If work Is Nothing Then Exit Do
                Try
                    work()
                Catch ex As Exception
                    ' As at the control's COM boundary, a failing command or handler ends only itself.
                    Log("error: " & ex.ToString())
                End Try
            Loop
        End Sub

        Private Sub Execute(command As String)
            Dim text = command.Trim()
            If text = "" Then Exit Sub
            Dim verb = text.Split(" "c)(0).ToLowerInvariant()
            Dim rest = text.Substring(verb.Length).Trim()
            Dim number = rest.Split(" "c)(0)
            Dim lineName = rest.Substring(number.Length).Trim()
            Select Case verb
                Case "incoming", "internal", "outgoing"
                    Dim line = lineList.FirstOrDefault(Function(l) l.IsOpen AndAlso (lineName = "" OrElse String.Equals(l.Name, lineName, StringComparison.OrdinalIgnoreCase)))
                    If line Is Nothing OrElse number = "" Then
                        Log("ignored (no such open line): " & text)
                    ElseIf verb = "outgoing" Then
                        SetState(NewCall(line, LINECALLORIGIN.CALLORIGIN_OUTBOUND, line.OwnNumber, number), CS.CALLSTATE_DIALING, CS.CALLSTATE_PROCEEDING, CS.CALLSTATE_RINGBACK)
                    Else
                        Dim origin = If(verb = "internal", LINECALLORIGIN.CALLORIGIN_INTERNAL, LINECALLORIGIN.CALLORIGIN_EXTERNAL)
                        SetState(NewCall(line, origin, number, line.OwnNumber), CS.CALLSTATE_OFFERING)
                    End If
                Case "connect", "disconnect"
                    Dim c = callList.LastOrDefault(Function(x) x.Owner.IsOpen AndAlso (number = "" OrElse x.CallerID = number OrElse x.CalledID = number))
                    If c Is Nothing Then
                        Log("ignored (no such call): " & text)
                    ElseIf verb = "connect" Then
                        SetState(c, CS.CALLSTATE_CONNECTED)
                    Else
                        SetState(c, CS.CALLSTATE_DISCONNECTED, CS.CALLSTATE_IDLE)
                    End If
                Case "down", "up"
                    For Each line In lineList.Where(Function(l) String.Equals(l.Name, rest, StringComparison.OrdinalIgnoreCase))
                        line.IsDown = (verb = "down")
                        line.IsOpen = line.IsOpen AndAlso Not line.IsDown
                        Log(verb & " " & line.Name)
                    Next
                Case Else
                    Log("unknown command: " & text)
            End Select
        End Sub

        Friend Function NewCall(line As TAPILine, origin As LINECALLORIGIN, caller As String, called As String) As TAPICall
            Dim c As New TAPICall(Me, line, Interlocked.Increment(lastCallID), origin, caller, called)
            callList.Add(c)
            Return c
        End Function

        Friend Function CallsOn(line As TAPILine) As TAPICall()
            Return callList.Where(Function(c) c.Owner Is line).ToArray()
        End Function

        Friend Sub SetState(c As TAPICall, ParamArray states As CS())
            For Each newState In states
                c.State = newState
                If newState = CS.CALLSTATE_IDLE Then callList.Remove(c)
                Log(String.Format("call {0} on {1} ({2} -> {3}, {4}): {5}", c.CallID, c.Owner.Name, c.CallerID, c.CalledID, c.Origin, newState))
                RaiseEvent OnCallStateChange(c, newState)
            Next
        End Sub

        Friend Sub Log(text As String)
            Trace.WriteLine("TAPIEXLib stand-in: " & text)
            If String.IsNullOrEmpty(folder) Then Exit Sub
            Try
                IO.File.AppendAllText(Path.Combine(folder, "calls.log"), Date.Now.ToString("HH:mm:ss ") & text & Environment.NewLine)
            Catch ex As IOException
            End Try
        End Sub
    End Class

    Friend Class TAPILine
        Implements ITAPILine

        Private ReadOnly ctl As TAPIExCtl
        Friend ReadOnly OwnNumber As String
        Friend IsOpen, IsDown As Boolean

        Friend Sub New(ctl As TAPIExCtl, name As String, ownNumber As String)
            Me.ctl = ctl
            Me.Name = name
            Me.OwnNumber = ownNumber
        End Sub

        Public ReadOnly Property Name As String Implements ITAPILine.Name, ITAPILine.DeviceName
        Public Property ExtensionHighVersion As Integer Implements ITAPILine.ExtensionHighVersion
        Public Property ATCommandMode As Boolean Implements ITAPILine.ATCommandMode

        Public Function Open() As Boolean Implements ITAPILine.Open
            ctl.Log("open " & Name & If(IsDown, ": failed, line is down", ""))
            IsOpen = Not IsDown
            Return IsOpen
        End Function

        Public Function Close() As Boolean Implements ITAPILine.Close
            If IsOpen Then ctl.Log("close " & Name)
            IsOpen = False
            Return True
        End Function

        Public ReadOnly Property Calls As ITAPICalls Implements ITAPILine.Calls
            Get
                Return New ItemList(ctl.CallsOn(Me))
            End Get
        End Property

        ''' <summary>Nothing when the line is not open; DIALING, PROCEEDING, RINGBACK follow.</summary>
        Public Function MakeCall(PhoneNumber As String) As ITAPICall Implements ITAPILine.MakeCall
            ctl.Log("makecall " & Name & " " & PhoneNumber & If(IsOpen, "", ": failed, line not open"))
            If Not IsOpen Then Return Nothing
            Dim c = ctl.NewCall(Me, LINECALLORIGIN.CALLORIGIN_OUTBOUND, OwnNumber, PhoneNumber)
            c.State = CS.CALLSTATE_DIALTONE
            ctl.Enqueue(Sub() ctl.SetState(c, CS.CALLSTATE_DIALING, CS.CALLSTATE_PROCEEDING, CS.CALLSTATE_RINGBACK))
            Return c
        End Function

        Public Function FindCall(State As CS) As ITAPICall Implements ITAPILine.FindCall
            Return ctl.CallsOn(Me).FirstOrDefault(Function(c) (c.State And State) <> 0)
        End Function
    End Class

    Friend Class TAPICall
        Implements ITAPICall

        Private ReadOnly ctl As TAPIExCtl
        Friend ReadOnly Owner As TAPILine

        Friend Sub New(ctl As TAPIExCtl, line As TAPILine, id As Integer, origin As LINECALLORIGIN, caller As String, called As String)
            Me.ctl = ctl
            Owner = line
            CallID = id
            Me.Origin = origin
            CallerID = caller
            CalledID = called
        End Sub

        Public ReadOnly Property CallID As Integer Implements ITAPICall.CallID
        Public ReadOnly Property CallerID As String Implements ITAPICall.CallerID
        Public ReadOnly Property CalledID As String Implements ITAPICall.CalledID
        Public ReadOnly Property Origin As LINECALLORIGIN Implements ITAPICall.Origin
        Public Property State As CS Implements ITAPICall.State

        Public ReadOnly Property Line As ITAPILine Implements ITAPICall.Line
            Get
                Return Owner
            End Get
        End Property

        Public Function Answer() As Boolean Implements ITAPICall.Answer
            ctl.Log("answer call " & CallID)
            If State <> CS.CALLSTATE_OFFERING AndAlso State <> CS.CALLSTATE_ACCEPTED Then Return False
            ctl.Enqueue(Sub() ctl.SetState(Me, CS.CALLSTATE_CONNECTED))
            Return True
        End Function

        Public Function Drop() As Boolean Implements ITAPICall.Drop
            ctl.Log("drop call " & CallID)
            Return EndCall()
        End Function

        Public Function BlindTransfer(PhoneNumber As String) As Boolean Implements ITAPICall.BlindTransfer
            ctl.Log("transfer call " & CallID & " to " & PhoneNumber)
            Return EndCall()
        End Function

        Private Function EndCall() As Boolean
            If State = CS.CALLSTATE_IDLE OrElse State = CS.CALLSTATE_DISCONNECTED Then Return False
            ctl.Enqueue(Sub() If State <> CS.CALLSTATE_IDLE Then ctl.SetState(Me, CS.CALLSTATE_DISCONNECTED, CS.CALLSTATE_IDLE))
            Return True
        End Function
    End Class

    Friend Class ItemList
        Implements ITAPILines, ITAPICalls
        Private ReadOnly items As Object()

        Friend Sub New(items As Object())
            Me.items = items
        End Sub

        Public ReadOnly Property Count As Integer Implements ITAPILines.Count, ITAPICalls.Count
            Get
                Return items.Length
            End Get
        End Property

        Public ReadOnly Property LineItem(Index As Integer) As ITAPILine Implements ITAPILines.Item
            Get
                Return CType(items(Index), ITAPILine)
            End Get
        End Property

        Public ReadOnly Property CallItem(Index As Integer) As ITAPICall Implements ITAPICalls.Item
            Get
                Return CType(items(Index), ITAPICall)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

End Namespace
