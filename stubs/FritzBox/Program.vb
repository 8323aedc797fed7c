' Stand-in for the FRITZ!Box these machines lack: what 005's TK/FritzBox.vb and stubs/FritzTR064 reach
' of it, on 127.0.0.1.
'  - The call monitor, TCP 1012: each line typed or piped into stdin goes to every connected client.
'    A line with ";" goes as it is; a short form becomes the box's line (date dd.MM.yy HH:mm:ss, call id):
'      ring NUMBER [MSN]           date;RING;id;NUMBER;MSN;SIP0;
'      call NUMBER [MSN [EXT]]     date;CALL;id;EXT;MSN;NUMBER;SIP0;
'      connect [NUMBER]            date;CONNECT;id;EXT;NUMBER;
'      disconnect [NUMBER]         date;DISCONNECT;id;seconds connected;
'    connect/disconnect take the call with NUMBER, else the last one. MSN 201 and EXT 0 where left out.
'  - TR-064 X_VoIP (POST /upnp/control/x_voip) over HTTPS 49443 (the built-in self-signed certificate
'    FritzBox.pfx, CN=127.0.0.1) and HTTP 49000, with HTTP digest: X_AVM-DE_DialNumber (rings the dial
'    config's phone, then sends the CALL line), X_AVM-DE_DialHangup, X_AVM-DE_DialGetConfig/DialSetConfig,
'    X_AVM-DE_GetNumberOfClients, X_AVM-DE_GetPhonePort (index from 1).
'  - The web login on HTTP 80 (and the ports above): /login_sid.lua (challenge; the response is
'    challenge-md5(UTF-16LE "challenge-password")), /fon_num/fonbook_list.lua?dial=N|Hangup|logout=1&sid=SID.
'
'   mono FritzBox.exe [--user NAME:PASSWORD] [--phone NAME]... [--web-port N]
'   without --user the login tordeza / geheim; phones by default "FON1: Telefon" and "FON2: Empfang".
' Each request, dial and line sent is written to stdout as one line.
Imports System.Globalization
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Public Module Program
    Private Class BoxCall
        Public Id As Integer, Number, Ext As String, Connected As Date
    End Class

    Const Realm As String = "F!Box SOAP-Auth"
    Const NoSession As String = "0000000000000000"
    ReadOnly users As New Dictionary(Of String, String)
    ReadOnly phones As New List(Of String)
    ReadOnly monitors As New List(Of TcpClient)
    ReadOnly calls As New List(Of BoxCall)
    ReadOnly sessions As New HashSet(Of String)
    ReadOnly nonce As String = Guid.NewGuid().ToString("N")
    ''' <summary>
    ''' One challenge serves the whole run and every login_sid.lua answer, whereas a real FRITZ!Box
    ''' hands out a fresh challenge, so a response computed once stays valid here until restart.
    ''' </summary>
    ReadOnly challenge As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    ReadOnly gate As New Object
    Private dialPhone As String
    Private cert As X509Certificate2

    Public Sub Main(args As String())
        Dim webPort = 80
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--user" : Dim u = args(i + 1).Split({":"c}, 2) : users(u(0)) = u(1)
                Case "--phone" : phones.Add(args(i + 1))
                Case "--web-port" : webPort = CInt(args(i + 1))
            End Select
        Next
        If users.Count = 0 Then users("tordeza") = "geheim"
        If phones.Count = 0 Then phones.AddRange({"FON1: Telefon", "FON2: Empfang"})
        dialPhone = phones(0)
        Using res = GetType(Program).Assembly.GetManifestResourceStream("FritzBox.pfx"), mem As New IO.MemoryStream
            res.CopyTo(mem)
            cert = New X509Certificate2(mem.ToArray(), "")
        End Using
        Listen(1012, AddressOf ServeMonitor)
        Listen(49443, Sub(c) Serve(c, True))
        Listen(49000, Sub(c) Serve(c, False))
        Try
            Listen(webPort, Sub(c) Serve(c, False))
        Catch ex As SocketException
            Console.WriteLine("web login port {0} not served: {1}", webPort, ex.Message)
        End Try
        Console.WriteLine("FRITZ!Box listening on 127.0.0.1: call monitor 1012, TR-064 https 49443 / http 49000, web {0}; users: {1}; phones: {2}",
                          webPort, String.Join(", ", users.Keys), String.Join(", ", phones))
        Dim line = Console.ReadLine()
        Do While line IsNot Nothing
            If line.Trim() <> "" Then
                SyncLock gate
                    Dim boxLine = If(line.Contains(";"), line.Trim(), MonitorLine(line.Trim().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)))
                    If boxLine IsNot Nothing Then Send(boxLine)
                End SyncLock
            End If
            line = Console.ReadLine()
        Loop
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub Listen(port As Integer, accepted As Action(Of TcpClient))
        ' Every port binds the loopback address alone, so only clients on this machine reach it,
        ' unlike a real box, which answers on its network.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Call New Thread(Sub()
                            Do
                                Dim client = listener.AcceptTcpClient()
                                Call New Thread(Sub() accepted(client)) With {.IsBackground = True}.Start()
                            Loop
                        End Sub) With {.IsBackground = True}.Start()
    End Sub

    ''' <summary>A call monitor client gets the lines sent until it closes the connection.</summary>
    Private Sub ServeMonitor(client As TcpClient)
        SyncLock gate
            monitors.Add(client)
        End SyncLock
        Console.WriteLine("call monitor: client connected")
        Try
            Do While client.GetStream().Read(New Byte(0) {}, 0, 1) > 0 : Loop
        Catch ex As Exception
        End Try
        SyncLock gate
            monitors.Remove(client)
        End SyncLock
        Console.WriteLine("call monitor: client gone")
    End Sub

    ''' <summary>The box's call monitor line of a short form; Nothing (and a note) where it names no call.</summary>
    Private Function MonitorLine(w As String()) As String
        Dim arg = Function(i As Integer, def As String) If(w.Length > i, w(i), def)
        Dim now = Date.Now.ToString("dd.MM.yy HH:mm:ss", CultureInfo.InvariantCulture)
        Dim c = calls.LastOrDefault(Function(x) w.Length < 2 OrElse x.Number = w(1))
        Select Case w(0).ToLower()
            Case "ring", "call"
                c = New BoxCall With {.Id = Enumerable.Range(0, 1000).First(Function(i) Not calls.Any(Function(x) x.Id = i)), .Number = arg(1, ""), .Ext = arg(3, "0")}
                calls.Add(c)
                If w(0).ToLower() = "ring" Then Return String.Format("{0};RING;{1};{2};{3};SIP0;", now, c.Id, c.Number, arg(2, "201"))
                Return String.Format("{0};CALL;{1};{2};{3};{4};SIP0;", now, c.Id, c.Ext, arg(2, "201"), c.Number)
            Case "connect", "disconnect"
                If c Is Nothing Then Console.WriteLine("no call " & arg(1, "")) : Return Nothing
                If w(0).ToLower() = "connect" Then c.Connected = Date.Now : Return String.Format("{0};CONNECT;{1};{2};{3};", now, c.Id, c.Ext, c.Number)
                calls.Remove(c)
                Return String.Format("{0};DISCONNECT;{1};{2};", now, c.Id, If(c.Connected = Nothing, 0, CInt((Date.Now - c.Connected).TotalSeconds)))
        End Select
        Console.WriteLine("unknown line: " & String.Join(" ", w))
        Return Nothing
    End Function

    ''' <summary>Sends the line to every call monitor client; clients gone are dropped.</summary>
    Private Sub Send(line As String)
        Dim bytes = Encoding.UTF8.GetBytes(line & vbLf)
        For Each c In monitors.ToList()
            Try
                c.GetStream().Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                monitors.Remove(c)
            End Try
        Next
        Console.WriteLine("sent to {0} client(s): {1}", monitors.Count, line)
    End Sub

    ''' <summary>One HTTP request on the connection, answered and closed.</summary>
    Private Sub Serve(client As TcpClient, secure As Boolean)
        Using client
            Try
                Dim stream As IO.Stream = client.GetStream()
                If secure Then
                    Dim ssl As New SslStream(stream)
                    ssl.AuthenticateAsServer(cert, False, SslProtocols.Tls12, False)
                    stream = ssl
                End If
                Dim request = ReadLine(stream).Split(" "c)
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim h = ReadLine(stream)
                Do While h <> ""
                    headers(h.Substring(0, h.IndexOf(":"c))) = h.Substring(h.IndexOf(":"c) + 1).Trim()
                    h = ReadLine(stream)
                Loop
                Dim body(If(headers.ContainsKey("Content-Length"), CInt(headers("Content-Length")), 0) - 1) As Byte
                Dim read = 0
                Do While read < body.Length
                    Dim n = stream.Read(body, read, body.Length - read)
                    If n = 0 Then Throw New IO.EndOfStreamException("request body cut short")
                    read += n
                Loop
                Dim status = "200 OK", type = "text/xml; charset=utf-8", extra = ""
                Dim answer As String
                Dim uri As New Uri("http://127.0.0.1" & request(1))
                If uri.AbsolutePath = "/upnp/control/x_voip" Then
                    Dim auth As String = Nothing
                    headers.TryGetValue("Authorization", auth)
                    If Not Authorized(request(0), auth) Then
                        Console.WriteLine("{0} {1}: 401, digest challenge{2}", request(0), uri.AbsolutePath, If(auth Is Nothing, "", " (wrong login)"))
                        status = "401 Unauthorized" : type = "text/html"
                        extra = String.Format("WWW-Authenticate: Digest realm=""{0}"", nonce=""{1}"", algorithm=MD5, qop=""auth""{2}", Realm, nonce, vbCrLf)
                        answer = "<HTML><HEAD><TITLE>401 Unauthorized</TITLE></HEAD><BODY>Unauthorized</BODY></HTML>"
                    Else
                        answer = Soap(XDocument.Parse(Encoding.UTF8.GetString(body)))
                        If answer.Contains("UPnPError") Then status = "500 Internal Server Error"
                    End If
                Else
                    answer = Web(uri)
                End If
                Dim bytes = Encoding.UTF8.GetBytes(answer)
                Dim head = Encoding.ASCII.GetBytes(String.Format("HTTP/1.1 {1}{0}Content-Type: {2}{0}{3}Content-Length: {4}{0}Connection: close{0}{0}", vbCrLf, status, type, extra, bytes.Length))
                stream.Write(head, 0, head.Length)
                stream.Write(bytes, 0, bytes.Length)
                stream.Flush()
            Catch ex As Exception
                Console.WriteLine("connection dropped: " & ex.Message)
            End Try
        End Using
    End Sub

    Private Function ReadLine(stream As IO.Stream) As String
        Dim bytes As New List(Of Byte)
        Dim b = stream.ReadByte()
        Do While b >= 0 AndAlso b <> 10
            If b <> 13 Then bytes.Add(CByte(b))
            b = stream.ReadByte()
        Loop
        Return Encoding.UTF8.GetString(bytes.ToArray())
    End Function

    Private Function Md5Hex(text As String, encoding As Encoding) As String
        Using md5 = System.Security.Cryptography.MD5.Create()
            Return String.Concat(md5.ComputeHash(encoding.GetBytes(text)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    ''' <summary>HTTP digest (RFC 2617, MD5, qop auth or none) against the users' passwords.</summary>
    Private Function Authorized(method As String, header As String) As Boolean
        If header Is Nothing OrElse Not header.StartsWith("Digest ", StringComparison.OrdinalIgnoreCase) Then Return False
        Dim p As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(header.Substring(7), "(\w+)\s*=\s*(""([^""]*)""|[^,\s]*)")
            p(m.Groups(1).Value.ToLower()) = If(m.Groups(3).Success, m.Groups(3).Value, m.Groups(2).Value)
        Next
        Dim pass As String = Nothing, v = Function(k As String) If(p.ContainsKey(k), p(k), "")
        If Not users.TryGetValue(v("username"), pass) OrElse v("nonce") <> nonce Then Return False
        Dim ha1 = Md5Hex(v("username") & ":" & Realm & ":" & pass, Encoding.UTF8)
        Dim ha2 = Md5Hex(method & ":" & v("uri"), Encoding.UTF8)
        Dim expected = Md5Hex(ha1 & ":" & nonce & ":" & If(v("qop") = "", "", v("nc") & ":" & v("cnonce") & ":" & v("qop") & ":") & ha2, Encoding.UTF8)
        Return expected = v("response")
    End Function

    ''' <summary>Answers one X_VoIP action, or a UPnP error where the box refuses it.</summary>
    Private Function Soap(request As XDocument) As String
        Dim act = request.Descendants().First(Function(x) x.Name.LocalName = "Body").Elements().First()
        Dim action = act.Name.LocalName
        Dim arg = Function(name As String) act.Elements().FirstOrDefault(Function(x) x.Name.LocalName = name)?.Value
        Dim outs = ""
        Dim fault = Function(code As Integer, text As String)
                        Console.WriteLine("{0}: error {1} {2}", action, code, text)
                        Return String.Format("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><s:Fault><faultcode>s:Client</faultcode><faultstring>UPnPError</faultstring>" &
                                             "<detail><UPnPError xmlns=""urn:dslforum-org:control-1-0""><errorCode>{0}</errorCode><errorDescription>{1}</errorDescription></UPnPError></detail></s:Fault></s:Body></s:Envelope>", code, text)
                    End Function
        SyncLock gate
            Select Case action
                Case "X_AVM-DE_DialNumber"
                    Console.WriteLine("dial {0} from extension {1}", arg("NewX_AVM-DE_PhoneNumber"), dialPhone)
                    ' A real box would ring the dial phone and only then report the call; here no
                    ' phone rings, and the CALL line (MSN 201, the dial phone's zero-based list
                    ' index as extension) goes to the monitor clients at once.
                    Send(MonitorLine({"call", arg("NewX_AVM-DE_PhoneNumber"), "201", phones.IndexOf(dialPhone).ToString()}))
                Case "X_AVM-DE_DialHangup"
                    Console.WriteLine("hang up at {0}", dialPhone)
                    If calls.Any() Then Send(MonitorLine({"disconnect"}))
                Case "X_AVM-DE_DialGetConfig"
                    outs = "<NewX_AVM-DE_PhoneName>" & System.Security.SecurityElement.Escape(dialPhone) & "</NewX_AVM-DE_PhoneName>"
                Case "X_AVM-DE_DialSetConfig"
                    If Not phones.Contains(arg("NewX_AVM-DE_PhoneName")) Then Return fault(402, "Invalid Args")
                    dialPhone = arg("NewX_AVM-DE_PhoneName")
                Case "X_AVM-DE_GetNumberOfClients"
                    outs = "<NewX_AVM-DE_NumberOfClients>" & phones.Count & "</NewX_AVM-DE_NumberOfClients>"
                Case "X_AVM-DE_GetPhonePort"
                    Dim i = CInt(arg("NewIndex"))
                    If i < 1 OrElse i > phones.Count Then Return fault(713, "SpecifiedArrayIndexInvalid")
                    outs = "<NewX_AVM-DE_PhoneName>" & System.Security.SecurityElement.Escape(phones(i - 1)) & "</NewX_AVM-DE_PhoneName>"
                Case Else
                    Return fault(401, "Invalid Action")
            End Select
        End SyncLock
        Console.WriteLine("{0} ({1}) -> OK {2}", action, String.Join(" ", act.Elements().Select(Function(x) x.Name.LocalName & "=" & x.Value)), outs)
        Return String.Format("<?xml version=""1.0""?><s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/"" s:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""><s:Body>" &
                             "<u:{0}Response xmlns:u=""urn:dslforum-org:service:X_VoIP:1"">{1}</u:{0}Response></s:Body></s:Envelope>", action, outs)
    End Function

    ''' <summary>The web login (login_sid.lua) and the dial page of the alternate path.</summary>
    Private Function Web(uri As Uri) As String
        Dim q As New Dictionary(Of String, String)
        For Each pair In uri.Query.TrimStart("?"c).Split("&"c).Where(Function(x) x <> "")
            q(pair.Split("="c)(0)) = Uri.UnescapeDataString(pair.Substring(pair.IndexOf("="c) + 1))
        Next
        Dim v = Function(k As String) If(q.ContainsKey(k), q(k), "")
        SyncLock gate
            Select Case uri.AbsolutePath
                Case "/login_sid.lua"
                    Dim sid = NoSession, pass As String = Nothing
                    If users.TryGetValue(v("username"), pass) AndAlso v("response") = challenge & "-" & Md5Hex(challenge & "-" & pass, Encoding.Unicode) Then
                        sid = Guid.NewGuid().ToString("N").Substring(0, 16)
                        ' Sessions end only by logout=1 or restart, whereas a real box ends an
                        ' idle session after a while.
                        sessions.Add(sid)
                    End If
                    Console.WriteLine("login_sid.lua {0}-> SID {1}", If(q.ContainsKey("username"), "user " & v("username") & " ", ""), sid)
                    ' BlockTime is 0 here even after wrong responses; a real box makes the client
                    ' wait after failed logins.
                    Return String.Format("<?xml version=""1.0"" encoding=""utf-8""?><SessionInfo><SID>{0}</SID><Challenge>{1}</Challenge><BlockTime>0</BlockTime><Rights></Rights></SessionInfo>", sid, challenge)
                Case "/fon_num/fonbook_list.lua"
                    If Not sessions.Contains(v("sid")) Then Console.WriteLine("fonbook_list.lua without session") : Return "<html>login</html>"
                    If q.ContainsKey("dial") Then
                        Console.WriteLine("dial {0} from extension {1} (web login)", v("dial"), dialPhone)
                        Send(MonitorLine({"call", v("dial"), "201", phones.IndexOf(dialPhone).ToString()}))
                    ElseIf q.ContainsKey("Hangup") Then
                        Console.WriteLine("hang up at {0} (web login)", dialPhone)
                        If calls.Any() Then Send(MonitorLine({"disconnect"}))
                    ElseIf q.ContainsKey("logout") Then
                        sessions.Remove(v("sid"))
                        Console.WriteLine("logout " & v("sid"))
                    End If
                    Return "<html>ok</html>"
            End Select
        End SyncLock
        Console.WriteLine("unknown page " & uri.PathAndQuery)
        Return "<html>not found</html>"
    End Function
End Module
