' Stand-in for the Windows Forms wrapper (AxISDNPhoneCtlProject.AxISDNPhone) of the ISDN phone
' control, whose interop types are 001's ISDNPhoneCtlProject. Mono hosts no ActiveX, so this is a
' plain hidden Control with the control's methods the program calls and the 21 events of 001's
' __ISDNPhone_Event. No ISDN card is behind it: once startCAPI has run, a tryout drives calls with
' text files dropped into the folder named by CAPI_STUB_DIR (any *.txt; read and deleted) or in
' process through AxISDNPhone.Simulate. One command per line:
'   incoming <calling number> <called MSN>   a call rings (IncomingCall)
'   connect                                  the call is answered (Connected)
'   disconnect [reason]                      the call ends (Disconnected; reason default &H3490)
' What happens, and startCAPI/stopCAPI, are appended to calls.log in that folder.
Namespace AxISDNPhoneCtlProject

    ''' <summary>IncomingCall: a call from callingNumber to the MSN calledNumber rings.</summary>
    Public Class __ISDNPhone_IncomingCallEvent
        Inherits EventArgs
        Public callingNumber, calledNumber As String
        Public Sub New(callingNumber As String, calledNumber As String)
            Me.callingNumber = callingNumber
            Me.calledNumber = calledNumber
        End Sub
    End Class

    ''' <summary>Connected: the call from callingNumber to calledNumber is up.</summary>
    Public Class __ISDNPhone_ConnectedEvent
        Inherits EventArgs
        Public callingNumber, calledNumber As String
        Public Sub New(callingNumber As String, calledNumber As String)
            Me.callingNumber = callingNumber
            Me.calledNumber = calledNumber
        End Sub
    End Class

    ''' <summary>Disconnected: the call has ended; reason is the ISDN cause (&amp;H3490 normal clearing).</summary>
    Public Class __ISDNPhone_DisconnectedEvent
        Inherits EventArgs
        Public callingNumber, calledNumber As String
        Public reason As Integer
        Public Sub New(callingNumber As String, calledNumber As String, reason As Integer)
            Me.callingNumber = callingNumber
            Me.calledNumber = calledNumber
            Me.reason = reason
        End Sub
    End Class

    Public Delegate Sub __ISDNPhone_IncomingCallEventHandler(sender As Object, e As __ISDNPhone_IncomingCallEvent)
    Public Delegate Sub __ISDNPhone_ConnectedEventHandler(sender As Object, e As __ISDNPhone_ConnectedEvent)
    Public Delegate Sub __ISDNPhone_DisconnectedEventHandler(sender As Object, e As __ISDNPhone_DisconnectedEvent)

    Public Class AxISDNPhone
        Inherits Control
        Implements ISupportInitialize

        Public Event IncomingCall As __ISDNPhone_IncomingCallEventHandler
        Public Event IncomingCallAdditionalNumberInformation As EventHandler
        Public Event IncomingPhoneCall As EventHandler
        Public Event CallProgress As EventHandler
        Public Event Connected As __ISDNPhone_ConnectedEventHandler
        Public Event Disconnected As __ISDNPhone_DisconnectedEventHandler
        Public Event Held As EventHandler
        Public Event Retrieved As EventHandler
        Public Event Suspended As EventHandler
        Public Event Resumed As EventHandler
        Public Event Dialtones As EventHandler
        Public Event UserMessage As EventHandler
        Public Event IncomingAudioFormat As EventHandler
        Public Event InformationElement As EventHandler
        Public Event GiveMoreData As EventHandler
        Public Event YouGotData As EventHandler
        Public Event DebuggingMessage As EventHandler
        Public Event FilePlaybackStarted As EventHandler
        Public Event FilePlaybackFinished As EventHandler
        Public Event FileRecordingStarted As EventHandler
        Public Event FileRecordingStopped As EventHandler

        Private Shared ReadOnly Started As New List(Of AxISDNPhone)
        Private ReadOnly pending As New Queue(Of Action)
        Private ReadOnly folder As String = Environment.GetEnvironmentVariable("CAPI_STUB_DIR")
        Private WithEvents timer As Timer
        ' The control's one call: calling and called number; Nothing when there is none.
        Private current As String()

        ''' <summary>The designer's saved ActiveX state: kept, may be Nothing.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>From now on the tryout's calls arrive as events.</summary>
        Public Overridable Function startCAPI() As Boolean
            Log("startCAPI")
            If timer Is Nothing Then timer = New Timer With {.Interval = 250}
            timer.Start()
            SyncLock Started
                If Not Started.Contains(Me) Then Started.Add(Me)
            End SyncLock
            Return True
        End Function

        Public Overridable Function stopCAPI() As Boolean
            Log("stopCAPI")
            SyncLock Started
                Started.Remove(Me)
            End SyncLock
            If timer IsNot Nothing Then timer.Stop()
            current = Nothing
            Return True
        End Function

        ''' <summary>
        ''' Runs one command (as in a trigger file) on every started control. Any thread may call
        ''' it; the events follow on the control's thread at its next timer tick.
        ''' </summary>
        Public Shared Sub Simulate(command As String)
            SyncLock Started
                For Each ctl In Started
                    ctl.Enqueue(Sub() ctl.Execute(command))
                Next
            End SyncLock
        End Sub

        Private Sub Enqueue(work As Action)
            SyncLock pending
                pending.Enqueue(work)
            End SyncLock
        End Sub

        Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
            If Not String.IsNullOrEmpty(folder) AndAlso Directory.Exists(folder) Then
                For Each file In Directory.GetFiles(folder, "*.txt")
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
            Dim words = command.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If words.Length = 0 Then Exit Sub
            Dim verb = words(0).ToLowerInvariant()
            If verb = "incoming" AndAlso current Is Nothing AndAlso words.Length > 2 Then
                current = {words(1), words(2)}
                Log("IncomingCall " & words(1) & " to " & words(2))
                RaiseEvent IncomingCall(Me, New __ISDNPhone_IncomingCallEvent(words(1), words(2)))
            ElseIf verb = "connect" AndAlso current IsNot Nothing Then
                Log("Connected " & current(0) & " to " & current(1))
                RaiseEvent Connected(Me, New __ISDNPhone_ConnectedEvent(current(0), current(1)))
            ElseIf verb = "disconnect" AndAlso current IsNot Nothing Then
                Dim reason = If(words.Length > 1, CInt(words(1)), &H3490)
                Dim ended = current
                current = Nothing
                Log("Disconnected " & ended(0) & " to " & ended(1) & " reason " & Hex(reason))
                RaiseEvent Disconnected(Me, New __ISDNPhone_DisconnectedEvent(ended(0), ended(1), reason))
            Else
                Log("ignored (unknown, line busy or no call): " & command)
            End If
        End Sub

        Private Sub Log(text As String)
            Trace.WriteLine("AxISDNPhone stand-in: " & text)
            If String.IsNullOrEmpty(folder) Then Exit Sub
            Try
                IO.File.AppendAllText(Path.Combine(folder, "calls.log"), Date.Now.ToString("HH:mm:ss ") & text & Environment.NewLine)
            Catch ex As IOException
            End Try
        End Sub
    End Class

End Namespace
