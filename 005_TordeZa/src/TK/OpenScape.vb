Imports System.Net
Imports System.Net.Security

Namespace TK
''' <summary>
''' Client for the PBX gadget API over HTTPS on port 8802. Each request is a URL with a cmd
''' parameter and, once logged in, the session ID as gsSession. Each command first calls Login. An
''' error answer ends the session with Logout, and a 401 clears the credentials so that the next
''' Login asks for them again.
''' </summary>
Class OpenScape
    Public Property ListOfCalls As New List(Of CallState)

    Public Property Hostname As String
    Public Property UserName As String
    Public Property Password As String
    Public Property Extension As String
    ''' <summary>
    ''' Session ID returned by Login. It is empty before the first login, and "0" after a failed
    ''' login or a successful Logout; GetResponse appends it to request URLs.
    ''' </summary>
    Public Property SID As String
    ''' <summary>
    ''' True only after Login received an ID other than "0". Logout clears it in its Finally block
    ''' even when the logout request throws, and the polling loop in ListenAsync stops repeating
    ''' once it is False.
    ''' </summary>
    Public Property LoggdIn As Boolean
    ''' <summary>Set by Disconnect: the listener logs in no more and is not started again.</summary>
    Private disconnected As Boolean

    ''' <summary>
    ''' Raised on the UI thread by DecodeServerEvent, with a fresh CallState each time decoding
    ''' reports success.
    ''' </summary>
    Public Event NewCallState(callState As CallState)

    ''' <summary>
    ''' Logs in, starts monitoring the extension, sets the event filter, then starts the listener.
    ''' It returns False on any failure, and returns True as soon as the listener task is started,
    ''' before any event arrives.
    ''' </summary>
    Public Function Connect() As Boolean
        Try
            Dim res As String
            ' Clears the flag set by Disconnect, so that Login and the listener chain work again
            ' after a reconnect.
            disconnected = False
            If Login() Then
                'Device in Überwachung aufnehmen
                Try
                    res = GetResponse(
                        "https://{0}:8802/cgi-bin/gadgetapi?cmd=MonitorStart&deviceObject={1}".FormatWith(Hostname, Extension),
                        SID)
                    Logging.AddLog("Connect-Result1:" & vbNewLine & res, True)
                    ' An error answer ends the session; a not_logged_in error is only logged out,
                    ' without showing an error message.
                    If res.ToLower.Contains("<error>") Then
                        If Not res.ToLower.Contains("not_logged_in") Then _
                            Logging.AddError(Me, Nothing, ,
                                             "Ein unbekannter Fehler beim Verbinden ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                        Logout()
                        Return False
                    End If
                Catch ex As Exception
                    ' A 401 in the exception text means the credentials were rejected. Clearing
                    ' them sends the next Login through SetCredentials, which rereads the saved
                    ' file and shows the login dialog if that gives no complete set. Connect then
                    ' starts over from the top, and cancelling the dialog makes it return False.
                    If ex.Message.Contains("401") Then
                        ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                        UserName = ""
                        Password = ""
                        Return Connect()
                    Else
                        Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
                        Return False
                    End If
                End Try

                'Event-Filter setzen
                Try
                    ' Unlike MonitorStart, the filter is set per user, so UserName goes into the
                    ' URL rather than Extension.
                    res = GetResponse(
                        "https://{0}:8802/cgi-bin/gadgetapi?cmd=SetFilter&user={1}&filter={{PRESENCE,DIALPARAM,DEVSTATE,HOOKSTATE,USERCONF,JOURNAL,PHBOOK}}".FormatWith(
                            Hostname, UserName),
                        SID)
                    Logging.AddLog("Connect-Result2:" & vbNewLine & res, True)
                    If res.ToLower.Contains("<error>") Then
                        If Not res.ToLower.Contains("not_logged_in") Then _
                            Logging.AddError(Me, Nothing, ,
                                             "Ein unbekannter Fehler beim Verbinden ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                        Logout()
                        Return False
                    End If
                Catch ex As Exception
                    If ex.Message.Contains("401") Then
                        ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                        UserName = ""
                        Password = ""
                        Return Connect()
                    Else
                        Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
                        Return False
                    End If
                End Try

                ' The listener runs on a pool task and this returns at once. Each round ends in
                ' DecodeServerEvent, which schedules the next round, so the chain keeps itself
                ' going until Disconnect sets the flag.
                ListenAsync()

                Return True
            End If
        Catch ex As Exception
            Logging.Save(ex, Me)
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Sets the flag first, so that a listener round in flight neither logs in again nor restarts.
    ''' If a session exists, it then stops monitoring and logs out in the Finally block, even when
    ''' MonitorStop throws.
    ''' </summary>
    Public Sub Disconnect()
        disconnected = True
        If LoggdIn Then
            Try
                Try
                    Dim res As String = GetResponse(
                        String.Format(
                            "https://{0}:8802/cgi-bin/gadgetapi?cmd=MonitorStop&deviceObject={1}", Hostname,
                            Extension), SID)

                    Logging.AddLog("Disconnect-Result1:" & vbNewLine & res, True)
                Catch ex As Exception
                    Logging.Save(ex, Me)
                End Try
            Catch ex As Exception
                Logging.Save(ex, Me)
            Finally
                Logout()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' One round of the listener on a pool task. It polls GetEvents until an answer is non-blank or
    ''' the session ends, then asks for the device state and hands the last answer it holds to
    ''' DecodeServerEvent.
    ''' </summary>
    Public Sub ListenAsync()
        Task.Factory.StartNew(
            Sub()
                'Ausstehende Events abholen
                Dim res As String

                ' A blank answer means no events were returned, so the request is sent again. An
                ' error answer, a 401 or a Logout that clears LoggdIn ends the loop.
                Do
                    If Login() Then
                        Try
                            res = GetResponse(
                                "https://{0}:8802/cgi-bin/gadgetapi/GetEvents?deviceObject={1}".FormatWith(Hostname,
                                                                                                          Extension),
                                SID)
                            If res.IsNotEmptyOrWhiteSpace Then Logging.AddLog("ListenAsync-Result:" & vbNewLine & res, False)
                            If res.ToLower.Contains("<error>") Then
                                If Not res.ToLower.Contains("not_logged_in") Then _
                                    Logging.AddError(Me, Nothing, ,
                                                     "Ein unbekannter Fehler beim Verbinden ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                                Logout()
                                ' Leaving the loop here keeps the error text in res, which is then
                                ' logged and passed on. Because Logout set SID to "0", the Login
                                ' below opens a new session.
                                Exit Do
                            End If
                        Catch ex As Exception
                            If ex.Message.Contains("401") Then
                                ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                                UserName = ""
                                Password = ""
                                ' After leaving the loop, the Login below finds no password and
                                ' goes through SetCredentials.
                                Exit Do
                            End If
                            ' Unreachable PBX: asked again after a pause, not at once.
                            Logging.AddError(Me, ex, CType(-1, MsgBoxStyle))
                            Threading.Thread.Sleep(5000)
                        End Try
                    End If

                Loop While Not res.IsNotEmptyOrWhiteSpace AndAlso LoggdIn

                ' Logs the GetEvents answer before the device state request below overwrites res.
                If res.IsNotEmptyOrWhiteSpace Then Logging.AddLog("ListenAsync-Int-Result:" & vbNewLine & res, True)

                ' With a live session, the device state answer replaces res, so DecodeServerEvent
                ' receives the current state. If Login fails or the request throws, the GetEvents
                ' answer or error text is passed on instead.
                If Login() Then
                    Try
                        'Aktuellen Status abhholen
                        res = GetResponse(
                            "https://{0}:8802/cgi-bin/gadgetapi?cmd=GetDeviceState&device={1}".FormatWith(Hostname, Extension),
                            SID)
                        If res.ToLower.Contains("<error>") Then
                            If Not res.ToLower.Contains("not_logged_in") Then _
                                Logging.AddError(Me, Nothing, ,
                                                 "Ein unbekannter Fehler beim Verbinden ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                            Logout()
                        End If
                    Catch ex As Exception
                        If ex.Message.Contains("401") Then
                            ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                            UserName = ""
                            Password = ""
                        Else
                            Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
                        End If

                    End Try
                End If

                ' This call must be reached even when res is blank, since only DecodeServerEvent
                ' starts the next round.
                DecodeServerEvent(res)
            End Sub)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through MainFrm.RunInUIThread. It decodes res into a new CallState and
    ''' raises NewCallState only when decoding succeeds. Unless Disconnect was called, it then
    ''' starts another listener round, so a call from outside the listener also starts an extra
    ''' round.
    ''' </summary>
    Public Sub DecodeServerEvent(res As String)
        Try
            MainFrm.RunInUIThread(
                                      Sub()
                                          Try
                                              If res.IsNotEmptyOrWhiteSpace Then
                                                  Logging.AddLog("DecodeServerEvent-Result:" & vbNewLine & res, True)
                                                  Dim state = New CallState()
                                                  If state.DecodeOpenScapeEventsAndUpdateCallState(res) Then
                                                      RaiseEvent NewCallState(state)
                                                  End If
                                              End If
                                          Catch ex As Exception
                                              Logging.Save(ex, Me)
                                          End Try
                                          ' Placed after the Try, so that a decoding exception
                                          ' does not end the listener chain.
                                          If Not disconnected Then ListenAsync()
                                      End Sub)
        Catch ex As Exception
            Logging.Save(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Sends MakeCall from the own extension to the cleaned number on a pool task. It returns
    ''' before the call is placed and reports failures only through logging and message boxes.
    ''' </summary>
    Public Sub DialingAsync(number As String)
        Task.Factory.StartNew(
            Sub()
                If Login() Then
                    Try
                        Dim res As String = GetResponse(
                            "https://{0}:8802/cgi-bin/gadgetapi?cmd=MakeCall&callingDevice={1}&calledDirectoryNumber={2}".FormatWith(
                                Hostname,
                                Extension,
                                GetNumberForDialing(number)),
                            SID)
                        Logging.AddLog("DialingAsync-Result:" & vbNewLine & res, True)
                        ' In the call commands, only CSTAErrorCode in the answer counts as a
                        ' failure. It is matched case-sensitively, unlike the lowercase <error>
                        ' check in Connect and ListenAsync.
                        If res.Contains("CSTAErrorCode") Then
                            If Not res.ToLower.Contains("not_logged_in") Then _
                                Logging.AddError(Me, Nothing, ,
                                                 "Ein unbekannter Fehler beim Wählen ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                            Logout()
                        End If
                    Catch ex As Exception
                        ' After a 401 the credentials are cleared and the whole command runs again
                        ' as a new task, whose Login asks for credentials.
                        If ex.Message.Contains("401") Then
                            ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                            UserName = ""
                            Password = ""
                            DialingAsync(number)
                        Else
                            Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
                        End If
                    End Try
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' Returns at once, sending no request, when either the target extension or the call ID is
    ''' blank.
    ''' </summary>
    Public Sub TransferCallAsync(destExtension As String, callid As String)
        If destExtension.IsEmptyOrWhiteSpace OrElse callid.IsEmptyOrWhiteSpace Then Exit Sub
        Task.Factory.StartNew(
            Sub()
                If Login() Then
                    Try
                        Dim res As String = GetResponse(
                            "https://{0}:8802/cgi-bin/gadgetapi?cmd=TransferCall&deviceID={1}&transferredTo={2}&callID={3}".
                                FormatWith(
                                Hostname,
                                Extension,
                                destExtension, callid),
                                SID)
                        Logging.AddLog("TransferCallAsync-Result:" & vbNewLine & res, True)
                        If res.Contains("CSTAErrorCode") Then
                            If Not res.ToLower.Contains("not_logged_in") Then _
                                Logging.AddError(Me, Nothing, ,
                                                 "Ein unbekannter Fehler beim Weiterleiten ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                            Logout()
                        End If
                    Catch ex As Exception
                        If ex.Message.Contains("401") Then
                            ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                            UserName = ""
                            Password = ""
                            TransferCallAsync(destExtension, callid)
                        Else
                            Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
                        End If
                    End Try
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' ClearConnection names only the own device and no call ID.
    ''' </summary>
    Public Sub DropCallAsync()
        Task.Factory.StartNew(
            Sub()
                If Login() Then
                    Try
                        Dim res As String = GetResponse(
                            "https://{0}:8802/cgi-bin/gadgetapi?cmd=ClearConnection&deviceID={1}".FormatWith(
                                Hostname,
                                Extension),
                            SID)
                        Logging.AddLog("DropCallAsync-Result:" & vbNewLine & res, True)
                        If res.Contains("CSTAErrorCode") Then
                            If Not res.ToLower.Contains("not_logged_in") Then _
                                Logging.AddError(Me, Nothing, ,
                                                 "Ein unbekannter Fehler beim Auflegen ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                            Logout()
                        End If
                    Catch ex As Exception
                        If ex.Message.Contains("401") Then
                            ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                            UserName = ""
                            Password = ""
                            DropCallAsync()
                        Else
                            Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
                        End If
                    End Try
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' Like DropCallAsync, it names only the own device, and an error answer is reported with the
    ''' Critical style.
    ''' </summary>
    Public Sub AnswerCallAsync()
        Task.Factory.StartNew(
            Sub()
                If Login() Then
                    Try
                        Dim res As String = GetResponse(
                            "https://{0}:8802/cgi-bin/gadgetapi?cmd=AnswerCall&deviceID={1}".FormatWith(Hostname,
                                                                                                       Extension),
                            SID)
                        Logging.AddLog("AnswerCallAsync-Result:" & vbNewLine & res, True)
                        If res.Contains("CSTAErrorCode") Then
                            If Not res.ToLower.Contains("not_logged_in") Then _
                                Logging.AddError(Me, Nothing, MsgBoxStyle.Critical,
                                                 "Ein unbekannter Fehler beim Auflegen ist aufgetreten{0}{0}({1})".FormatWith(vbNewLine, res))
                            Logout()
                        End If
                    Catch ex As Exception
                        If ex.Message.Contains("401") Then
                            ShowMsgBox("Login inkorrekt! ... Bitte geben Sie Ihre Logindaten erneut ein.")
                            UserName = ""
                            Password = ""
                            AnswerCallAsync()
                        Else
                            Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
                        End If
                    End Try
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' Returns True at once for a reusable session. Otherwise it gathers credentials, reads the PBX
    ''' address from the configuration and requests a new session ID. A rejected login clears the
    ''' credentials and calls itself with the translated reason. That makes SetCredentials skip the
    ''' saved file and show the reason in the dialog, and this repeats until a login succeeds or the
    ''' dialog is cancelled.
    ''' </summary>
    Public Function Login(Optional errortext As String = "") As Boolean
        Try
            ' After Disconnect no new session is opened, which ends the listener chain.
            If disconnected Then Return False
            ' A session stays in use until a 401 clears the password.
            If SID.IsNotEmptyOrWhiteSpace AndAlso SID.Length > 1 AndAlso Password.IsNotEmptyOrWhiteSpace Then
                Return True
            End If
            If UserName.IsEmptyOrWhiteSpace OrElse Password.IsEmptyOrWhiteSpace OrElse
               Extension.IsEmptyOrWhiteSpace Then
                If Not SetCredentials(errortext) Then
                    Return False
                End If
            End If

            Try
                ' The address is read again at each new login, so a changed setting takes effect
                ' with the next session. If the MainFrm configuration cannot be read, the
                ' configuration is loaded and read through Config instead.
                Hostname = MainFrm.Config.AppConfigValues.IPPABX

            Catch
                '*** IP Adresse konnte nicht geändert werden, weil nicht ausgefullt
                Config.LoadConfig()
                Hostname = Config.AppConfigValues.IPPABX
            End Try

            '*** Die IP-Adresse ist erforderlich, also wird eine Warnung gezeigt, wenn sie leer ist
            If Hostname.IsEmptyOrWhiteSpace Then
                Logging.AddError("Openscape-Login", Nothing, MsgBoxStyle.Critical,
                                 "Die IP der Telefonanlage wurde nicht angegeben. Bitte tragen Sie sie unter 'Weitere Einstellungen - IP PABX' ein oder wenden sich an Ihren Administrator und versuchen es erneut.")
                Return False
            End If
            ' Cleared before the request, so an exception leaves no old session ID behind.
            ' GetResponse then sends the URL without gsSession.
            SID = ""

            ' Installed before XDocument.Load, so that the certificate check also covers the login
            ' request.
            SetSSLSecurity()

            ' SID abholen
            Dim xml As XDocument =
                        XDocument.Load(
                            String.Format("https://{0}:8802/cgi-bin/gadgetapi?cmd=Login&gsUser={1}&gsPass={2}", Hostname,
                                          Uri.EscapeDataString(If(UserName, "")),
                                          Uri.EscapeDataString(If(Password, ""))))
            SID = GetValue(xml, "ID")

            ' The server answers a failed login with ID 0 and gives the reason in ERROR.
            If SID = "0" Then
                errortext = GetValue(xml, "ERROR")
                Select Case errortext.ToLower
                    Case "login_failed" : errortext = "Benutzername oder Passwort unbekannt !"
                    Case "service_starting" : errortext = "Der Server startet derzeit. Versuchen Sie es in 30s erneut."
                    Case "login_pwweak" : errortext = "Der Benutzer muss ein neues Password hinterlegen." & vbNewLine & vbNewLine & "Bitte wenden Sie sich an Ihren Administrator!"
                    Case Else : errortext =
                        "Unbekannter Fehler ({0}).{1}{1}Bitte wenden Sie sich an Ihren Administrator!".FormatWith(errortext, vbNewLine)
                End Select

                Logging.AddError("Openscape-Login", Nothing, , errortext)
                UserName = ""
                Password = ""
                ' The recursion ends only when a login succeeds or the user cancels the dialog
                ' inside SetCredentials.
                Return Login(errortext)
            Else
                LoggdIn = True
                Return True
            End If

        Catch ex As Exception
            Logging.Save(ex, Me, MsgBoxStyle.Critical)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends Logout with the current SID and clears LoggdIn in Finally, even if the request throws.
    ''' SID becomes "0" only when the request succeeds; otherwise it keeps its old value, and Login
    ''' reuses it while a password is set.
    ''' </summary>
    Public Sub Logout()
        Try
            Try
                Dim res As String = GetResponse(String.Format("https://{0}:8802/cgi-bin/gadgetapi?cmd=Logout", Hostname),
                                                SID)
                Logging.AddLog("Logout-Result:" & vbNewLine & res, True)
                SID = "0"
            Catch ex As Exception
                Logging.AddError(Me, ex)
            End Try
        Finally
            LoggdIn = False
        End Try
    End Sub

    ''' <summary>
    ''' With no error text, it first loads the saved file: line one is the user, line two the
    ''' encrypted password, line three the extension. It then shows frmLogin until all three values
    ''' are non-blank, returns False on cancel, and saves the values it holds.
    ''' </summary>
    Private Function SetCredentials(Optional errortext As String = "") As Boolean
        If errortext.IsEmptyOrWhiteSpace Then
            Try
                If IO.File.Exists(FilePathLoginLocal) Then
                    Dim cred() As String = IO.File.ReadAllLines(FilePathLoginLocal)
                    ' Count > 2 needs at least three lines. A shorter file is ignored, and lines
                    ' after the third are never read.
                    If cred.Count > 2 Then
                        UserName = cred(0)
                        Password = PWDCrypter.Decrypt(cred(1))
                        Extension = cred(2)
                    End If
                End If
            Catch ex As Exception
                ' Any read or decrypt failure empties all three values, so the dialog below is
                ' shown.
                UserName = ""
                Password = ""
                Extension = ""
            End Try
        End If

        While Not (UserName.IsNotEmptyOrWhiteSpace AndAlso Password.IsNotEmptyOrWhiteSpace AndAlso
                   Extension.IsNotEmptyOrWhiteSpace)
            With New frmLogin
                .lblErrorMessage.Text = errortext
                .Text = "Openscape - {0}".FormatWith(My.Resources.LanguageStrings.LoginData)
                ' The extension field starts empty, so it has to be entered each time the dialog
                ' appears.
                .cboExtension.Text = ""
                If .ShowDialog() = DialogResult.OK Then
                    UserName = .txtUser.Text
                    Password = .txtPasswort.Text
                    Extension = .cboExtension.Text
                Else
                    Return False
                End If
            End With
        End While

        Try
            ' The password is stored only in encrypted form. A failed write is ignored, and the
            ' login goes ahead with the values in memory.
            IO.File.WriteAllLines(FilePathLoginLocal, {UserName, PWDCrypter.Crypt(Password), Extension})
        Catch ex As Exception

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Appends the session as gsSession. For example, a Logout URL with sid 42 ends in
    ''' ?cmd=Logout&amp;gsSession=42. Every URL here already has a query, so &amp; joins correctly.
    ''' In VB a Nothing sid also equals "", so it too is sent without gsSession.
    ''' </summary>
    Private Function GetResponse(url As String, sid As String) As String
        SetSSLSecurity()
        Dim destination As New Uri(String.Format("{0}&gsSession={1}", url, sid))
        If sid = "" Then destination = New Uri(url)

        Return GetWebContentFromWebPage(destination)
    End Function

    ''' <summary>
    ''' The parameter is untyped, so CStr converts it. If cleaning the number throws, the number is
    ''' dialled as given.
    ''' </summary>
    Private Function GetNumberForDialing(number) As String
        Try
            Return NumberHelper.GetPureNumber(CStr(number))
        Catch ex As Exception
            Logging.AddError(Me, ex, ,
                             "Die Nummer konnte nicht korrekt formatiert werden.")
        End Try
        Return CStr(number)
    End Function

    ''' <summary>
    ''' Sets a static ServicePointManager callback, so it applies to every HttpWebRequest of the
    ''' process, not only this class. A certificate passes when there are no policy errors, or when
    ''' the request goes to Hostname and the certificate has a non-blank subject. Hostname is read
    ''' at check time, not when the callback is set.
    ''' </summary>
    Private Sub SetSSLSecurity()
        ServicePointManager.ServerCertificateValidationCallback =
            Function(obj, certificate, chain, errors) errors = SslPolicyErrors.None OrElse
                (TypeOf obj Is HttpWebRequest AndAlso
                 String.Equals(DirectCast(obj, HttpWebRequest).RequestUri.Host, Hostname, StringComparison.OrdinalIgnoreCase) AndAlso
                 certificate IsNot Nothing AndAlso certificate.Subject.IsNotEmptyOrWhiteSpace)
    End Sub

End Class
End Namespace
