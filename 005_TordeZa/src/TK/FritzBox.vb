Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports FritzTR064
Imports FritzTR064.Generated

Namespace TK
''' <summary>
''' Listens to the box's call monitor over a raw TCP connection and turns each received text line
''' into a CallState update. Dialing and hanging up go either through the TR-064 Voip SOAP service
''' or, when UseAlternate is set, through plain HTTP requests to the box's web pages with a session
''' ID. Host, credentials, extension and mode are Shared properties, so every instance uses the same
''' values.
''' </summary>
Public Class FritzBox
    ''' <summary>
    ''' The stream and its reader and writer are created together in Connect and closed in
    ''' Disconnect.
    ''' </summary>
    Private stream As NetworkStream
    Private streamw As StreamWriter
    Private streamr As StreamReader
    ''' <summary>
    ''' Connect replaces this instance after a failed first attempt, so references to it must not be
    ''' kept elsewhere.
    ''' </summary>
    Private client As New TcpClient

    ''' <summary>
    ''' Each incoming line is first offered to the entries here. New entries are appended, and the
    ''' shown code never removes any.
    ''' </summary>
    Public Property ListOfCalls As New List(Of CallState)
#Region "Properties"
    Public Shared Property Hostname As String = "fritz.box"
    ''' <summary>
    ''' Cleared whenever an error text reaches SetCredentials, which forces a new login prompt.
    ''' </summary>
    Public Shared Property Creds As NetworkCredential
    Public Shared Property UseAlternate As Boolean = False
    Public Shared Property ClientName As String
#End Region
    ''' <summary>
    ''' Raised only from NewMSGFromFritzBox, on the UI thread.
    ''' </summary>
    Public Event NewCallState(callState As CallState)
#Region "Methods"
    ''' <summary>
    ''' Returns True only when the TCP connection to port 1012 is up; on success the listener is
    ''' started and the host name is saved to config. With showErrors, a failure may prompt for a
    ''' new host, offer a retry or fetch a setup guide, and each of those retries calls Connect()
    ''' recursively with errors shown.
    ''' </summary>
    Public Function Connect(Optional showErrors As Boolean = True) As Boolean
        If Hostname.IsEmptyOrWhiteSpace Then Hostname = "fritz.box"
        Try
            Try
                ' A failed Connect can leave the TcpClient unusable, so a fresh instance is
                ' created for the single retry. A second failure falls to the outer handler.
                client.Connect(Hostname, 1012)
            Catch ex As Exception
                client = New TcpClient
                client.Connect(Hostname, 1012)
            End Try

            ' Both wrappers sit on the same NetworkStream, and ListenAsync must come after they
            ' exist because its loop reads from streamr.
            If client.Connected Then
                stream = client.GetStream
                streamw = New StreamWriter(stream)
                streamr = New StreamReader(stream)
                ListenAsync()
            End If
        Catch ex As Exception
            Save(ex, Me)

            If showErrors Then
                ' The double negation reduces to: the message mentions an unknown host ("unkown"
                ' or "unbekannt") or an unreachable one ("nicht erreichbar"). A new host is asked
                ' for only then, and only while no PBX address is configured.
                If Not (Not ex.Message.Contains("unkown") AndAlso Not ex.Message.Contains("unbekannt")) OrElse ex.Message.Contains("nicht erreichbar") Then
                    If Common.Config.AppConfigValues.IPPABX.IsEmptyOrWhiteSpace Then
                        Dim frm = New frmInput
                        frm.ShowDialog()
                        Dim newhostname = frm.TextEdit1.Text
                        ' The dialog's text is used only when it is non-blank and differs from the
                        ' current host, so the same name is not retried endlessly; otherwise the
                        ' method returns False.
                        If newhostname <> Hostname AndAlso newhostname.IsNotEmptyOrWhiteSpace Then
                            Common.Config.AppConfigValues.IPPABX = newhostname
                            Common.Config.SaveConfig()
                            Hostname = newhostname
                            Return Connect()
                        End If
                    End If
                    Return False
                ElseIf ex.Message.ToLower.Contains("verweigert") Then
                    Dim msg = $"Verbindung mit {Hostname} nicht möglich!{vbNewLine}{vbNewLine}Bitte aktivieren Sie den FRITZ!Box Call-Monitor mit der Eingabe folgender Tastenkombination an einem an der FRITZ!Box angeschlossenem Telefon:{vbNewLine}#96*5*{vbNewLine}{vbNewLine}Erneut versuchen zu verbinden ?"
                    If msg.ShowMsgBox(MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        Return Connect()
                    Else
                        Return False
                    End If
                End If
            End If
        End Try
        ' Reached after a swallowed failure or when the socket did not connect. The guide is shown
        ' only if the network is up and either no PBX address is configured or that address
        ' answers a ping.
        If client.IsNull OrElse Not client.Connected Then
            If showErrors AndAlso My.Computer.Network.IsAvailable AndAlso (String.IsNullOrWhiteSpace(Common.Config.AppConfigValues.IPPABX) OrElse My.Computer.Network.Ping(Common.Config.AppConfigValues.IPPABX)) Then
                Call $"Verbindung mit {Hostname} nicht möglich!{vbNewLine}{vbNewLine}Bitte richten Sie Ihre FRITZ!Box wie in der folgenden Anleitung ein und starten das TordeZa erneut. (Es wird eine Anleitung in Form einer PDF-Datei auf Ihrem Desktop gespeichert wenn Internet-Zugang besteht){vbNewLine}{vbNewLine}Denken Sie auch an die Aktivierung des Call-Monitors!".ShowMsgBox
                Dim tmpFileName = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "TordeZa - Einrichtung der FRITZ!Box.pdf")
                Try
                    Dim file = New IO.FileInfo(tmpFileName)
                    ' A local copy older than 14 days is deleted so that a fresh one is downloaded
                    ' below. Errors in this step are ignored.
                    If IO.File.Exists(tmpFileName) AndAlso file.LastWriteTime < Now.Subtract(New TimeSpan(14, 0, 0, 0)) Then
                        IO.File.Delete(tmpFileName)
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not IO.File.Exists(tmpFileName) AndAlso My.Computer.Network.IsAvailable Then
                        ' Downloads with a 10-second timeout and overwrites any existing file. If
                        ' the download or opening fails, the handler removes a possibly partial
                        ' file.
                        My.Computer.Network.DownloadFile("http://downloads.example/manuals/Phone_Einrichtung_der_FRITZ!Box.pdf", tmpFileName, "", "", True, 10000, True)
                    End If
                    If IO.File.Exists(tmpFileName) Then
                        Process.Start(tmpFileName)
                        ' Exit Function returns the default False, so opening the guide still
                        ' counts as a failed connect.
                        Exit Function
                    End If
                Catch ex As Exception
                    Try
                        IO.File.Delete(tmpFileName)
                    Catch ex1 As Exception
                    End Try
                End Try
            End If
            Return False
        End If

        ' The host is persisted only after a successful connect, so the next start uses it as
        ' IPPABX.
        Common.Config.AppConfigValues.IPPABX = Hostname
        Common.Config.SaveConfig()
        Return True
    End Function

    ''' <summary>
    ''' Closes the client first, then the stream and both wrappers. Each is checked for Nothing
    ''' because Connect may have failed before creating it, and errors are logged rather than
    ''' thrown.
    ''' </summary>
    Public Sub Disconnect()
        Try
            If client.IsNotNull Then
                client.Close()
            End If
            If stream.IsNotNull Then
                stream.Close()
            End If
            If streamw.IsNotNull Then
                streamw.Close()
            End If
            If streamr.IsNotNull Then
                streamr.Close()
            End If
        Catch ex As Exception
            Save(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' If the socket is down, this only calls Connect, which starts a listener itself on success.
    ''' In that case the reading loop below is not started here.
    ''' </summary>
    Public Sub ListenAsync()
        If Not client.Connected Then
            Connect()
            Exit Sub
        End If
        ' Each background task dispatches at most one non-blank line. After dispatching, Exit Sub
        ' ends the task, and NewMSGFromFritzBox calls ListenAsync on the UI thread to start the
        ' next one. Blank lines keep the loop reading.
        System.Threading.Tasks.Task.Factory.StartNew(Sub()
                                                         While client.Connected
                                                             Try
                                                                 Dim zeile = ""
                                                                 Try
                                                                     zeile = streamr.ReadLine
                                                                 Catch ex As Exception
                                                                     ' These messages come from a blocking read
                                                                     ' interrupted by closing the socket, for example
                                                                     ' through Disconnect, so they are not reported.
                                                                     ' zeile stays "", and the loop then re-checks
                                                                     ' client.Connected.
                                                                     If Not ex.Message.Contains("WSACancelBlockingCall") AndAlso Not ex.Message.Contains("interrupted") Then AddError(Me, ex)
                                                                 End Try
                                                                 ' Nothing: the box closed the connection; reading on would only spin.
                                                                 If zeile Is Nothing Then Exit While
                                                                 If zeile.IsNotEmptyOrWhiteSpace Then
                                                                     Dim newCallState = False
                                                                     ' The first existing CallState that accepts the line
                                                                     ' gets it, and the rest are not asked. With two
                                                                     ' calls in the list, a line accepted by the first
                                                                     ' never reaches the second.
                                                                     For Each callstate In ListOfCalls
                                                                         If callstate.DecodeFritzBoxMSGAndUpdateCallState(zeile) Then
                                                                             NewMSGFromFritzBox(callstate)
                                                                             newCallState = True
                                                                             Exit Sub
                                                                         End If
                                                                     Next
                                                                     ' When no existing call matched, the line starts a
                                                                     ' new CallState. It is added to the list before the
                                                                     ' event so that later lines can find it.
                                                                     If Not newCallState Then
                                                                         Dim callstate = New CallState
                                                                         callstate.DecodeFritzBoxMSGAndUpdateCallState(zeile)
                                                                         ListOfCalls.Add(callstate)
                                                                         NewMSGFromFritzBox(callstate)
                                                                         Exit Sub
                                                                     End If
                                                                 End If
                                                             Catch ex As Exception
                                                                 Save(ex, Me)
                                                             End Try
                                                         End While
                                                     End Sub)
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread so handlers of NewCallState can touch controls. Restarting the
    ''' listener there starts the next read task after each message, and a Nothing callstate only
    ''' restarts listening.
    ''' </summary>
    Public Sub NewMSGFromFritzBox(callstate As CallState)
        Try
            MainFrm.RunInUIThread(Sub()
                                      If callstate IsNot Nothing Then
                                          RaiseEvent NewCallState(callstate)
                                      End If
                                      ListenAsync()
                                  End Sub)
        Catch ex As Exception
            Save(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a background task. Any failure calls DialingAsync again with the error text;
    ''' SetCredentials then drops the credentials and shows the login form with that text. The chain
    ''' ends on success or when the user cancels the form.
    ''' </summary>
    Public Sub DialingAsync(number As String, Optional errortext As String = Nothing)
        System.Threading.Tasks.Task.Factory.StartNew(Sub()
                                                         If SetCredentials(errortext) Then
                                                             If UseAlternate Then
                                                                 Dim alternateError = DialingAlternate(number)
                                                                 If alternateError.IsNotEmptyOrWhiteSpace Then
                                                                     DialingAsync(number, alternateError)
                                                                 End If
                                                             Else
                                                                 Try
                                                                     Dim voipService = GetVoipService()
                                                                     Dim currentClientName
                                                                     ' With an extension configured, the box's current
                                                                     ' dial configuration is read into currentClientName
                                                                     ' and switched to ClientName for this call.
                                                                     ' Afterwards it is restored when it differed.
                                                                     If ClientName.IsNotEmptyOrWhiteSpace Then
                                                                         voipService.DialGetConfig(currentClientName)
                                                                         voipService.DialSetConfig(ClientName)
                                                                     End If
                                                                     voipService.DialNumber(number)
                                                                     If ClientName.IsNotEmptyOrWhiteSpace AndAlso ClientName <> currentClientName Then
                                                                         voipService.DialSetConfig(currentClientName)
                                                                     End If
                                                                 Catch ex As Exception
                                                                     Save(ex)
                                                                     DialingAsync(number, ex.Message)
                                                                 End Try
                                                             End If
                                                         End If
                                                     End Sub)
    End Sub

    ''' <summary>
    ''' Uses the same retry pattern as DialingAsync: an error re-enters with its message, which
    ''' forces a new login prompt.
    ''' </summary>
    Public Sub DropCallAsync(Optional errortext As String = Nothing)
        System.Threading.Tasks.Task.Factory.StartNew(Sub()
                                                         If SetCredentials(errortext) Then
                                                             If UseAlternate Then
                                                                 Dim alternateError = DropCallAlternate()
                                                                 If alternateError.IsNotEmptyOrWhiteSpace Then
                                                                     DropCallAsync(alternateError)
                                                                 End If
                                                             Else
                                                                 Try
                                                                     Dim voipService = GetVoipService()
                                                                     voipService.DialHangup()
                                                                 Catch ex As Exception
                                                                     Save(ex)
                                                                     DropCallAsync(ex.Message)
                                                                 End Try
                                                             End If
                                                         End If
                                                     End Sub)
    End Sub

    ''' <summary>
    ''' Asks the Voip service for the client count, then reads the phone port name for each index
    ''' from 0 up to and including that count. Indices that throw are skipped, and blank or
    ''' duplicate names are left out. It uses Creds as currently set, because SetCredentials is not
    ''' called here.
    ''' </summary>
    Public Function GetListOfClientNames() As String()
        Dim listOfNames = New List(Of String)
        Dim voipService = GetVoipService()
        Dim numberofclients As UShort = 0
        voipService.GetNumberOfClients(numberofclients)
        For i As Integer = 0 To numberofclients
            Try
                Dim newPhoneName As String = ""
                voipService.GetPhonePort(CUShort(i), newPhoneName)
                If Not String.IsNullOrWhiteSpace(newPhoneName) AndAlso Not listOfNames.Contains(newPhoneName) Then
                    listOfNames.Add(newPhoneName)
                End If
            Catch ex As Exception
            End Try
        Next
        Return listOfNames.ToArray
    End Function

    Private Function SetCredentials(Optional errortext As String = Nothing) As Boolean
        If errortext.IsNotEmptyOrWhiteSpace Then Creds = Nothing

        If Creds.IsNull Then
            If errortext.IsEmptyOrWhiteSpace Then
                Try
                    If IO.File.Exists(FilePathLoginLocal) Then
                        Dim lines = IO.File.ReadAllLines(FilePathLoginLocal)
                        If lines.Count > 1 Then
                            Dim user = lines(0)
                            Dim pass = PWDCrypter.Decrypt(lines(1))
                            Try
                                ClientName = lines(2)
                            Catch ex As Exception
                            End Try
                            Try
                                UseAlternate = CBool(lines(3))
                            Catch ex As Exception
                            End Try
                            Creds = New NetworkCredential(user, pass)
                            Return True
                        End If
                    End If
                Catch ex As Exception
                    ' An unreadable or undecryptable file is treated like a missing one, which
                    ' leads to the login form.
                    Creds = Nothing
                End Try
            End If
        Else
            Return True
        End If

        If Creds.IsNull Then
            Dim loginForm = New frmLogin() With {.Text = "FRITZ!Box - {0}".FormatWith(My.Resources.LanguageStrings.LoginData)}
            With loginForm
                .lblErrorMessage.Text = errortext
                If loginForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Creds = New NetworkCredential(.txtUser.Text, .txtPasswort.Text)
                    UseAlternate = .cbAlternateFritzBox.Checked
                    ClientName = .cboExtension.Text
                    Try
                        ' Writing the file is best effort; the credentials stay in memory even
                        ' when writing fails.
                        IO.File.WriteAllLines(FilePathLoginLocal, {.txtUser.Text, PWDCrypter.Crypt(.txtPasswort.Text), .cboExtension.Text, .cbAlternateFritzBox.Checked.ToString})
                    Catch ex As Exception
                    End Try
                    Return True
                End If
            End With
        Else
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Installs a process-wide callback, so it affects every HTTPS request in the application.
    ''' Certificates without policy errors pass. Others are accepted only for HttpWebRequest calls
    ''' to the current Hostname whose certificate has a non-empty subject.
    ''' </summary>
    Private Sub SetSSLSecurity()
        ServicePointManager.ServerCertificateValidationCallback = Function(obj As Object, certificate As X509Certificate, chain As X509Chain, errors As SslPolicyErrors)
                                                                      If errors = SslPolicyErrors.None Then Return True
                                                                      Dim request = TryCast(obj, HttpWebRequest)
                                                                      If request Is Nothing OrElse Not String.Equals(request.RequestUri.Host, Hostname, StringComparison.OrdinalIgnoreCase) Then Return False
                                                                      Return certificate.Subject.IsNotEmptyOrWhiteSpace
                                                                  End Function
    End Sub
    Private Function GetVoipService() As Generated.Voip
        SetSSLSecurity()
        If Hostname.IsEmptyOrWhiteSpace Then Hostname = "fritz.box"
        Dim voipService = New Generated.Voip("https://{0}".FormatWith(Hostname))
        voipService.SoapHttpClientProtocol.Credentials = Creds
        Return voipService
    End Function
    ''' <summary>
    ''' Dials through the box's phone book page: it gets a session ID, sends the dial request, then
    ''' logs the session out. Returns Nothing on success or the error text, which DialingAsync
    ''' treats as a reason to ask for login again.
    ''' </summary>
    Public Function DialingAlternate(number As String) As String
        Try
            ' Each later ProgID is tried only while no object has been created yet. If none is
            ' created, a fixed error text is returned.
            Dim http = CreateObject("WinHttp.WinHttpRequest.5.1")
            If http Is Nothing Then http = CreateObject("WinHttp.WinHttpRequest.5")
            If http Is Nothing Then http = CreateObject("WinHttp.WinHttpRequest")
            If http Is Nothing Then http = CreateObject("MSXML2.ServerXMLHTTP")
            If http Is Nothing Then http = CreateObject("Microsoft.XMLHTTP")

            If http Is Nothing Then Return "Missing System DLL!"

            Dim fonbookPage = "/fon_num/fonbook_list.lua"
            Dim sid = GetSessionID()
            ' The requests are synchronous (third argument False), so the logout is sent only
            ' after the dial request completes. An empty sid from GetSessionID is still sent.
            http.Open("GET", $"http://{Hostname}{fonbookPage}?dial={number}&sid={sid}", False)
            http.Send()
            http.Open("GET", $"http://{Hostname}{fonbookPage}?logout=1&sid={sid}", False)
            http.send()
        Catch ex As Exception
            Save(ex, , MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Follows the same sequence as DialingAlternate, but the request asks the page to hang up.
    ''' </summary>
    Public Function DropCallAlternate() As String
        Try
            Dim http = CreateObject("WinHttp.WinHttpRequest.5.1")
            If http Is Nothing Then http = CreateObject("WinHttp.WinHttpRequest.5")
            If http Is Nothing Then http = CreateObject("WinHttp.WinHttpRequest")
            If http Is Nothing Then http = CreateObject("MSXML2.ServerXMLHTTP")
            If http Is Nothing Then http = CreateObject("Microsoft.XMLHTTP")

            If http Is Nothing Then Return "Missing System DLL!"

            Dim fonbookPage = "/fon_num/fonbook_list.lua"
            Dim sid = GetSessionID()
            http.Open("GET", $"http://{Hostname}{fonbookPage}?Hangup&sid={sid}", False)
            http.Send()
            http.Open("GET", $"http://{Hostname}{fonbookPage}?logout=1&sid={sid}", False)
            http.send()
        Catch ex As Exception
            Save(ex, , MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads SID and Challenge from login_sid.lua. If the SID equals the zero string, the user name
    ''' and a response to the challenge are sent, and the SID from that reply is used. A SID that
    ''' still equals the zero string, or any exception, yields "".
    ''' </summary>
    Public Function GetSessionID() As String
        Try
            Dim sid = ""
            Dim doc = LoadXml($"http://{Hostname}/login_sid.lua")
            sid = doc.GetValue("SID")
            Dim challenge = doc.GetValue("Challenge")

            If sid = "0000000000000000" Then
                challenge = doc.GetValue("Challenge")
                Dim Url = $"http://{Hostname}/login_sid.lua?username={Creds.UserName}&response={GetResponse(challenge)}"
                doc = LoadXml(Url)
                sid = doc.GetValue("SID")
            End If
            If sid = "0000000000000000" Then sid = ""
            Return sid
        Catch ex As Exception
            Save(ex, , MsgBoxStyle.Critical)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' DTD processing is prohibited, so a document with a DOCTYPE makes loading throw. GetSessionID
    ''' catches that exception.
    ''' </summary>
    Private Shared Function LoadXml(url As String) As XDocument
        Using reader = XmlReader.Create(url, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit})
            Return XDocument.Load(reader)
        End Using
    End Function

    ''' <summary>
    ''' Builds "challenge-hash", where hash is the MD5 of "challenge-password". For challenge "abc"
    ''' and password "pw", "abc-pw" is hashed and the result is "abc-" followed by 32 hex digits.
    ''' </summary>
    Public Function GetResponse(challenge As String) As String
        Return $"{challenge}-{GetMD5Hash($"{challenge}-{Creds.Password}")}"
    End Function

    ''' <summary>
    ''' Hashes the UTF-16 little-endian bytes of input (Encoding.Unicode, two bytes per character),
    ''' not UTF-8. Each of the 16 digest bytes becomes two lowercase hex digits, giving 32
    ''' characters.
    ''' </summary>
    Public Function GetMD5Hash(input As String) As String
        Dim check As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim cryptArray As Byte() = check.ComputeHash(System.Text.Encoding.Unicode.GetBytes(input))
        Dim cryptString As New System.Text.StringBuilder()
        For i As Integer = 0 To cryptArray.Length - 1
            cryptString.Append(cryptArray(i).ToString("x2"))
        Next
        Return cryptString.ToString()
    End Function
#End Region
End Class
End Namespace
