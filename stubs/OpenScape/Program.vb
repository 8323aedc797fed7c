' Stand-in for the OpenScape PBX these machines lack: the gadget API that 005's TK/OpenScape.vb calls
' (/cgi-bin/gadgetapi?cmd=… and /cgi-bin/gadgetapi/GetEvents), over HTTPS on 127.0.0.1 with the
' self-signed certificate OpenScape.pfx (subject CN=127.0.0.1, built in). Logins are checked; each
' session monitors one device and gets that device's states queued as events; GetDeviceState answers
' the state of the event fetched last (else the device's state now). GetEvents waits up to 10 s.
'
'   mono OpenScape.exe [--port N] [--user NAME:PASSWORD:EXTENSION]...
'   port 8802 by default (the client's); without --user the login tordeza / geheim at extension 100.
' Lines on stdin start and end calls (EXT: the first user's extension where left out):
'   ring NUMBER [EXT]   an outside call from NUMBER rings at EXT
'   connect [EXT]       the call at EXT is answered
'   hangup [EXT]        the call at EXT ends
'   expire              the sessions end; their requests are answered 401 Unauthorized
'   down SECONDS        for that long each connection is closed unanswered (the PBX unreachable)
' Each request (but empty GetEvents) and each change is written to stdout as one line.
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

''' <summary>
''' Serves a PBX's HTTP gadget API over TLS from one process: Main reads the options and the
''' embedded certificate, then hands each accepted connection to its own background thread running
''' Serve, while another background thread feeds console lines to ReadConsole. Serve reads only the
''' request line and skips the headers, Answer turns the query into name/value pairs and picks the
''' command, and Reply acts on it; Nothing becomes a 401 and any other string a 200 body. The call
''' list, the sessions and the expired session ids are shared by these threads and changed only
''' while holding gate. Change is the one place that adds, moves or ends a call; it queues a
''' DeviceState snapshot to each session watching the device the call leaves or reaches, then pulses
''' gate to wake a GetEvents request waiting in Monitor.Wait, which releases gate while it waits so
''' other requests can proceed.
''' </summary>
Public Module Program
    Private Class PbxCall
        Public Id As Integer, Device, Other, State As String, Outgoing As Boolean
    End Class

    Private Class Session
        Public User, Device, Snapshot As String
        Public ReadOnly Events As New Queue(Of String)
    End Class

    ReadOnly CstaCommands As String() = {"MakeCall", "TransferCall", "ClearConnection", "AnswerCall"}
    ReadOnly users As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
    ReadOnly sessions As New Dictionary(Of String, Session)
    ReadOnly expired As New HashSet(Of String)
    Private downUntil As Date
    ReadOnly calls As New List(Of PbxCall)
    ReadOnly gate As New Object
    Private lastId As Integer
    Private cert As X509Certificate2

    Public Sub Main(args As String())
        Dim port = 8802
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--user" : Dim u = args(i + 1).Split(":"c) : users(u(0)) = {u(1), u(2)}
            End Select
        Next
        If users.Count = 0 Then users("tordeza") = {"geheim", "100"}
        Using res = GetType(Program).Assembly.GetManifestResourceStream("OpenScape.pfx"), mem As New IO.MemoryStream
            res.CopyTo(mem)
            cert = New X509Certificate2(mem.ToArray(), "")
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("OpenScape listening on https://127.0.0.1:{0}/cgi-bin/gadgetapi ({1}); users: {2}", port, cert.Subject,
                          String.Join(", ", users.Select(Function(u) u.Key & " at " & u.Value(1))))
        Call New Thread(AddressOf ReadConsole) With {.IsBackground = True}.Start()
        Do
            Dim client = listener.AcceptTcpClient()
            Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
        Loop
    End Sub

    Private Sub ReadConsole()
        Dim line = Console.ReadLine()
        Do While line IsNot Nothing
            Dim w = line.Trim().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim ext = users.First().Value(1)
            SyncLock gate
                Select Case If(w.Length > 0, w(0).ToLower(), "")
                    Case "ring"
                        If w.Length > 2 Then ext = w(2)
                        If w.Length > 1 Then Change(New PbxCall With {.Device = ext, .Other = w(1), .State = "ringing"}, ext)
                    Case "connect", "hangup"
                        If w.Length > 1 Then ext = w(1)
                        Dim c = calls.LastOrDefault(Function(x) x.Device = ext)
                        If c Is Nothing Then
                            Console.WriteLine("no call at " & ext)
                        ElseIf w(0).ToLower() = "connect" Then
                            c.State = "established" : Change(c, ext)
                        Else
                            Change(c, Nothing)
                        End If
                    Case "expire"
                        expired.UnionWith(sessions.Keys) : sessions.Clear()
                        Console.WriteLine("sessions expired")
                    Case "down"
                        downUntil = Date.Now.AddSeconds(CDbl(w(1))) : Monitor.PulseAll(gate)
                    Case Else
                        If line.Trim() <> "" Then Console.WriteLine("unknown line: " & line)
                End Select
            End SyncLock
            line = Console.ReadLine()
        Loop
    End Sub

    ''' <summary>Puts a call at a device (Nothing: ends it) and queues the states of the devices it leaves and reaches.</summary>
    Private Sub Change(c As PbxCall, device As String)
        If c.Id = 0 Then c.Id = Interlocked.Increment(lastId) : calls.Add(c)
        Dim before = c.Device
        If device Is Nothing Then calls.Remove(c) Else c.Device = device
        Console.WriteLine("call {0} ({1} {2}) at {3}: {4}", c.Id, If(c.Outgoing, "to", "from"), c.Other, If(device, before), If(device Is Nothing, "ended", c.State))
        For Each s In sessions.Values.Where(Function(x) x.Device = before OrElse x.Device = device)
            s.Events.Enqueue(DeviceState(s.Device))
        Next
        Monitor.PulseAll(gate)
    End Sub

    Private Function DeviceState(device As String) As String
        Dim c = calls.LastOrDefault(Function(x) x.Device = device)
        If c Is Nothing Then Return String.Format("<DeviceState><device>{0}</device><phstate>idle</phstate><calllist></calllist></DeviceState>", device)
        Return String.Format("<DeviceState><device>{0}</device><phstate>{1}</phstate><calllist><call><CallID.ref>{2}</CallID.ref><Calling>{3}</Calling>" &
                             "<Called>{4}</Called><State>{1}</State><f>{5}</f></call></calllist></DeviceState>",
                             device, c.State, c.Id, If(c.Outgoing, device, c.Other), If(c.Outgoing, c.Other, device), If(c.Outgoing, "outgoing", "incoming"))
    End Function

    Private Sub Serve(client As TcpClient)
        Using ssl As New SslStream(client.GetStream())
            Try
                ssl.AuthenticateAsServer(cert, False, SslProtocols.Tls12, False)
                Dim reader As New IO.StreamReader(ssl)
                Dim target = reader.ReadLine().Split(" "c)(1)
                Do While reader.ReadLine() <> "" : Loop
                If Date.Now < downUntil Then Throw New IO.IOException("the PBX is down")
                Dim result = Answer(New Uri("https://127.0.0.1" & target))
                Dim body = Text.Encoding.UTF8.GetBytes(If(result, ""))
                Dim head = Text.Encoding.ASCII.GetBytes(String.Format("HTTP/1.1 {2}{0}Content-Type: text/xml; charset=utf-8{0}Content-Length: {1}{0}Connection: close{0}{0}", vbCrLf, body.Length, If(result Is Nothing, "401 Unauthorized", "200 OK")))
                ssl.Write(head, 0, head.Length)
                ssl.Write(body, 0, body.Length)
            Catch ex As Exception
                Console.WriteLine("connection dropped: " & ex.Message)
            End Try
        End Using
        client.Close()
    End Sub

    Private Function Answer(uri As Uri) As String
        Dim q As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair In uri.Query.TrimStart("?"c).Split("&"c).Where(Function(p) p.Contains("="))
            q(pair.Substring(0, pair.IndexOf("="c))) = Uri.UnescapeDataString(pair.Substring(pair.IndexOf("="c) + 1))
        Next
        Dim cmd = If(uri.AbsolutePath.EndsWith("/GetEvents"), "GetEvents", If(q.ContainsKey("cmd"), q("cmd"), ""))
        Dim arg = Function(name As String) If(q.ContainsKey(name), q(name), "")
        Dim result = Reply(cmd, arg)
        If result Is Nothing Then Console.WriteLine("{0} gsSession={1} -> 401", cmd, arg("gsSession"))
        If result?.Length > 0 Then Console.WriteLine("{0} {1} -> {2}", cmd, String.Join(" ", q.Where(Function(p) p.Key <> "cmd" AndAlso p.Key <> "gsPass").Select(Function(p) p.Key & "=" & p.Value)), result)
        Return result
    End Function

    Private Function Reply(cmd As String, arg As Func(Of String, String)) As String
        Dim fail = Function(text As String) If(CstaCommands.Contains(cmd), "<CSTAErrorCode>" & text & "</CSTAErrorCode>", "<error>" & text & "</error>")
        Dim s As Session = Nothing
        SyncLock gate
            If cmd = "Login" Then
                Dim u As String() = Nothing
                If Not users.TryGetValue(arg("gsUser"), u) OrElse u(0) <> arg("gsPass") Then Return "<result><ID>0</ID><ERROR>LOGIN_FAILED</ERROR></result>"
                Dim sid = Guid.NewGuid().ToString("N")
                sessions(sid) = New Session With {.User = arg("gsUser")}
                Return "<result><ID>" & sid & "</ID></result>"
            End If
            If expired.Contains(arg("gsSession")) Then Return Nothing
            If Not sessions.TryGetValue(arg("gsSession"), s) Then Return fail("not_logged_in")
            Dim c = calls.LastOrDefault(Function(x) x.Device = arg("deviceID"))
            Select Case cmd
                Case "Logout"
                    sessions.Remove(arg("gsSession")) : Monitor.PulseAll(gate)
                Case "MonitorStart"
                    If arg("deviceObject") <> users(s.User)(1) Then Return fail("INVALID_DEVICE")
                    s.Device = arg("deviceObject")
                Case "MonitorStop"
                    s.Device = Nothing
                Case "SetFilter"
                Case "GetEvents"
                    s.Device = arg("deviceObject")
                    If s.Events.Count = 0 Then Monitor.Wait(gate, 10000)
                    If s.Events.Count = 0 Then Return ""
                    s.Snapshot = s.Events.Dequeue()
                    Return "<events><event>DEVSTATE</event><device>" & s.Device & "</device></events>"
                Case "GetDeviceState"
                    Dim state = If(s.Snapshot, DeviceState(arg("device")))
                    s.Snapshot = Nothing
                    Return state
                Case "MakeCall"
                    Change(New PbxCall With {.Other = arg("calledDirectoryNumber"), .Outgoing = True, .State = "queued"}, arg("callingDevice"))
                Case "AnswerCall"
                    If c Is Nothing OrElse c.State <> "ringing" Then Return fail("invalidCallState")
                    c.State = "established"
                    Change(c, c.Device)
                Case "ClearConnection"
                    If c Is Nothing Then Return fail("invalidCallIdentifier")
                    Change(c, Nothing)
                Case "TransferCall"
                    c = calls.FirstOrDefault(Function(x) x.Device = arg("deviceID") AndAlso x.Id.ToString() = arg("callID"))
                    If c Is Nothing OrElse arg("transferredTo") = "" Then Return fail("invalidCallIdentifier")
                    c.State = "ringing"
                    Change(c, arg("transferredTo"))
                Case Else
                    Return fail("unknown_command")
            End Select
        End SyncLock
        Return "<result>OK</result>"
    End Function
End Module
