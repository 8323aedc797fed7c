Imports System.Collections.Concurrent
Imports System.Data
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Elledex.Crm

''' <summary>Starts stubs/CrmServer on a free 127.0.0.1 port with a few seeded records, and stops it.</summary>
Public Class CrmServerFixture
    Implements IDisposable

    ''' <summary>
    ''' The base address of the started server; tests build their connections and the dump request
    ''' from it.
    ''' </summary>
    Public ReadOnly Url As String
    Private ReadOnly server As Process
    ''' <summary>
    ''' The seed file lives in a temporary path and is deleted in Dispose.
    ''' </summary>
    Private ReadOnly seed As String = Path.GetTempFileName()

    Public Sub New()
        ' Port 0 lets the system choose a free port; the probe is stopped at once so the server
        ' can bind it.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Url = "http://127.0.0.1:" & port
        ' Each line is a record type followed by "; "-separated fields: one user for the login,
        ' one account, a contact with a desk number linked to that account, and a contact with
        ' only a mobile number.
        File.WriteAllLines(seed, {
            "user; name=anna; password=geheim",
            "account; name=Muster GmbH; telephone1=+49 30 1234560",
            "contact; firstname=Bernd; lastname=Roth; telephone1=+49 30 1234567; parentcustomerid=Muster GmbH",
            "contact; firstname=Clara; lastname=Klein; mobilephone=+49 171 2223334"})
        Dim exe = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "CrmServer.exe")
        Dim args = String.Format("--port {0} --seed ""{1}""", port, seed)
        ' The Mono.Runtime type exists only under Mono, where the exe is run by mono with its
        ' quoted path as the first argument; elsewhere it is started directly.
        Dim onMono = Type.GetType("Mono.Runtime") IsNot Nothing
        server = Process.Start(New ProcessStartInfo(If(onMono, "mono", exe), If(onMono, """" & exe & """ ", "") & args) With {
                               .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim started As New ManualResetEventSlim()
        ' The handler sets the event on the first output line containing "listening"; e.Data is
        ' Nothing when output ends.
        AddHandler server.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.Contains("listening") Then started.Set()
        ' The handler is attached before reading begins, so no early line can be missed.
        server.BeginOutputReadLine()
        Assert.True(started.Wait(TimeSpan.FromSeconds(60)), "CrmServer did not start")
    End Sub

    ''' <summary>
    ''' The store as text, one record per line, such as "contact &lt;id&gt; ..." and "phonecall
    ''' &lt;id&gt; | ..."; the tests parse these lines.
    ''' </summary>
    Public Function Dump() As String
        ' UTF-8 keeps non-ASCII letters in names and places intact.
        Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
            Return client.DownloadString(Url & "/")
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        ' The wait lets the process finish ending before its seed file is deleted.
        server.WaitForExit(10000)
        File.Delete(seed)
    End Sub
End Class

''' <summary>The CRM jobs of 004 through CrmTasks, called as 005's Worker.vb calls them, against stubs/CrmServer.</summary>
<Collection("TordeZa")>
Public Class CrmTests
    Implements IClassFixture(Of CrmServerFixture)

    Private ReadOnly crm As CrmServerFixture
    ''' <summary>
    ''' xUnit builds the class once per test, so each test has its own connection file, deleted when
    ''' that test ends.
    ''' </summary>
    Private ReadOnly config As String = Path.GetTempFileName()

    Public Sub New(fixture As CrmServerFixture)
        crm = fixture
    End Sub

    ''' <summary>Records the events of one CrmTasks. While waiting it answers the dialogs: frmLogin (asked
    ''' again after a refused login) with Abbruch, frmCrmContact with the name in ContactName (Nothing: as it
    ''' stands) and OK.</summary>
    Private Class Events
        ''' <summary>
        ''' The events arrive on thread-pool threads while WaitFor takes them here, hence the
        ''' blocking, thread-safe queue of name and payload.
        ''' </summary>
        Private ReadOnly queue As New BlockingCollection(Of KeyValuePair(Of String, Object))
        Public LoginDialogs As Integer
        Public ContactName As String()
        ''' <summary>
        ''' HashSet.Add returns False for a form already seen, so each dialog is answered only once.
        ''' </summary>
        Private ReadOnly answered As New HashSet(Of Form)

        Public Sub New(tasks As CrmTasks)
            ' Every event is queued under its name, with the payload where there is one (the
            ' table, or a new id).
            AddHandler tasks.Connected, Sub() queue.Add(New KeyValuePair(Of String, Object)("Connected", Nothing))
            AddHandler tasks.AuthentificationError, Sub() queue.Add(New KeyValuePair(Of String, Object)("AuthentificationError", Nothing))
            AddHandler tasks.AllContactsComplete, Sub(r) queue.Add(New KeyValuePair(Of String, Object)("AllContactsComplete", r))
            AddHandler tasks.CreateContactComplete, Sub(g) queue.Add(New KeyValuePair(Of String, Object)("CreateContactComplete", g))
            AddHandler tasks.SetPhoneCallGUIDComplete, Sub(g) queue.Add(New KeyValuePair(Of String, Object)("SetPhoneCallGUIDComplete", g))
            AddHandler tasks.ModifyPhonecallDurationComplete, Sub() queue.Add(New KeyValuePair(Of String, Object)("ModifyPhonecallDurationComplete", Nothing))
        End Sub

        ''' <summary>
        ''' Events other than the one awaited are dropped, so a test must wait for events in the
        ''' order they come.
        ''' </summary>
        Public Function WaitFor(name As String) As Object
            Dim deadline = DateTime.Now.AddSeconds(60)
            Dim item As KeyValuePair(Of String, Object)
            Do
                If queue.TryTake(item, 200) Then
                    If item.Key = name Then Return item.Value
                    ' An AuthentificationError fails the test unless it is the event being
                    ' awaited.
                    Assert.True(item.Key <> "AuthentificationError", "AuthentificationError while waiting for " & name)
                Else
                    ' Dialogs are answered only in rounds when no event arrived within 200 ms.
                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso answered.Add(x)).ToList()
                        If f.Name = "frmLogin" Then
                            LoginDialogs += 1
                            ' Abort cancels the modal login; it is set on the form's own thread
                            ' through Invoke.
                            f.Invoke(Sub() f.DialogResult = DialogResult.Abort)
                        ElseIf f.Name = "frmCrmContact" Then
                            f.Invoke(Sub()
                                         If ContactName IsNot Nothing Then
                                             ' ContactName(0) goes into the first-name box and
                                             ' ContactName(1) into the last-name box.
                                             f.Controls("txtFirstname").Text = ContactName(0)
                                             f.Controls("txtLastname").Text = ContactName(1)
                                         End If
                                         CType(f.Controls("btnOK"), Button).PerformClick()
                                     End Sub)
                        End If
                    Next
                End If
                ' The deadline is checked each round, so a missing event fails after about 60 s.
                Assert.True(DateTime.Now < deadline, "timed out waiting for " & name)
            Loop
        End Function
    End Class

    ''' <summary>As Worker.CrmWorker.ConnectToCrm: a new CrmTasks per connect. CRM 3/4 get the login that
    ''' 005 asks for in frmLogin; the newer SDK path reads it from ServerConnection's configuration.</summary>
    Private Function NewTasks(kind As String, password As String) As CrmTasks
        ' crm3 passes no domain and no organisation; crm4 passes both; crm4-spla differs from crm4
        ' only in the final True.
        Select Case kind
            Case "crm3" : Return New CrmTasks(crm.Url, "", "anna", password, "", False)
            Case "crm4" : Return New CrmTasks(crm.Url, "MUSTER", "anna", password, "Muster", False)
            Case "crm4-spla" : Return New CrmTasks(crm.Url, "MUSTER", "anna", password, "Muster", True)
            Case Else
                ' The SDK path takes its login from the file, so the password under test is
                ' written there instead.
                File.WriteAllLines(config, {"Server=" & crm.Url, "Organization=Muster", "User=anna", "Password=" & password})
                Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", config)
                Return New CrmTasks(crm.Url, "", "Muster", False)
        End Select
    End Function

    <Theory>
    <InlineData("crm3")>
    <InlineData("crm4")>
    <InlineData("crm4-spla")>
    <InlineData("sdk")>
    Public Sub JobsRunThroughCrmTasks(kind As String)
        ' BackgroundWorker reports to the context it starts on: the thread pool here, not xunit's.
        Dim previous = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            ' A wrong password is refused (CRM 3/4 then ask again in frmLogin, which is cancelled).
            Dim refused = NewTasks(kind, "falsch")
            ' The handlers are attached before connecting, so no early event can be missed.
            Dim refusedEvents As New Events(refused)
            refused.CRMConnect()
            refusedEvents.WaitFor("AuthentificationError")
            ' The SDK path shows no login dialog, so the count is checked only for CRM 3 and 4.
            If kind <> "sdk" Then Assert.Equal(1, refusedEvents.LoginDialogs)

            Dim tasks = NewTasks(kind, "geheim")
            Dim events As New Events(tasks)
            tasks.CRMConnect()
            events.WaitFor("Connected")

            ' The index of contacts and accounts with their numbers.
            tasks.GetAllContacts()
            ' The payload of AllContactsComplete is the finished index table.
            Dim table = CType(events.WaitFor("AllContactsComplete"), DataTable)
            Assert.Equal("CRMContactsAccounts", table.TableName)
            Dim bernd = table.Select("Fullname = 'Bernd Roth'").Single()
            Assert.Equal("Muster GmbH", bernd("Companyname"))
            ' NUMBER_2 holds the desk number and NUMBER_5 the mobile number, each kept exactly as
            ' stored, spaces included.
            Assert.Equal("+49 30 1234567", bernd("NUMBER_2"))
            Assert.Equal("+49 171 2223334", table.Select("Fullname = 'Clara Klein'").Single()("NUMBER_5"))

            ' A new contact through the edit dialog, an outgoing call to it, and the call's duration.
            events.ContactName = {"Dora", kind}
            ' The new contact's name comes only from the dialog, which WaitFor fills with
            ' ContactName.
            tasks.CreateContact(New ContactItem With {.TelephoneNumber = "+49 30 5550"}, True)
            Dim contactId = CStr(events.WaitFor("CreateContactComplete"))
            Assert.True(Guid.TryParse(contactId, Nothing), "contact id: " & contactId)
            ' An outgoing call; the dump below expects the contact as "to" and the system user as
            ' "from". Its duration starts at 1.
            tasks.SetPhonecallGUID(New CallData With {.Calldirection = True, .ContactGuid = contactId, .PhoneNumber = "+49 30 5550",
                                                      .Subject = "Anruf " & kind, .StartTime = DateTime.Now, .Duration = 1})
            Dim callId = CStr(events.WaitFor("SetPhoneCallGUIDComplete"))
            Assert.True(Guid.TryParse(callId, Nothing), "phone call id: " & callId)
            ' The duration is then changed to 7, which the dump shows as actualdurationminutes=7.
            tasks.SetPhonecallDuration(callId, 7)
            events.WaitFor("ModifyPhonecallDurationComplete")

            ' Empty lines are dropped, so Single below sees only records.
            Dim lines = crm.Dump().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim contactLine = lines.Single(Function(l) l.StartsWith("contact " & contactId))
            Assert.Contains("fullname=Dora " & kind, contactLine)
            Dim callLine = lines.Single(Function(l) l.StartsWith("phonecall " & callId))
            Assert.Contains("actualdurationminutes=7", callLine)
            Assert.Contains("to=contact:" & contactId, callLine)
            Assert.Contains("from=systemuser:", callLine)
        Finally
            SynchronizationContext.SetSynchronizationContext(previous)
            Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", Nothing)
            File.Delete(config)
        End Try
    End Sub

    ''' <summary>Runs a test with BackgroundWorker reporting on the thread pool, and drops its ServerConnection configuration.</summary>
    Private Sub OnThreadPool(test As Action)
        ' The same context swap as the theory above, for the tests below, with the cleanup the SDK
        ' path needs.
        Dim previous = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            test()
        Finally
            SynchronizationContext.SetSynchronizationContext(previous)
            Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", Nothing)
            File.Delete(config)
        End Try
    End Sub

    ''' <summary>
    ''' Connects and waits for Connected; an AuthentificationError fails the test inside WaitFor.
    ''' </summary>
    Private Function Connect(tasks As CrmTasks) As Events
        Dim events As New Events(tasks)
        tasks.CRMConnect()
        events.WaitFor("Connected")
        Return events
    End Function

    ''' <summary>The fields of the record with this id in the CRM's store.</summary>
    Private Function Record(id As String) As String()
        ' A record line reads "<type> <id> | field=value | ...". The line holding " <id> |" is
        ' split on " | ", so the first element is type and id and the rest are field=value
        ' strings.
        Return crm.Dump().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Single(Function(l) l.Contains(" " & id & " |")).Split({" | "}, StringSplitOptions.None)
    End Function

    ''' <summary>The newer SDK path connects to the server and organisation it is given (005's CRM path),
    ''' taking only the login from ServerConnection's configuration.</summary>
    <Fact>
    Public Sub SdkPath_ConnectsToTheGivenServer()
        OnThreadPool(Sub()
                         ' The file names port 1, where nothing listens; the connect still
                         ' succeeds, so the server passed to the constructor is the one used.
                         File.WriteAllLines(config, {"Server=http://127.0.0.1:1", "Organization=Muster", "User=anna", "Password=geheim"})
                         Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", config)
                         Connect(New CrmTasks(crm.Url, "", "Muster", False))
                     End Sub)
    End Sub

    ''' <summary>The alternate login, cancelled, is not a connection.</summary>
    <Fact>
    Public Sub AlternateLogin_Cancelled_ReportsAuthentificationError()
        OnThreadPool(Sub()
                         Dim tasks = NewTasks("crm3", "geheim")
                         ' With the alternate method, the login dialog is shown even with the
                         ' right password; cancelling it must give AuthentificationError and one
                         ' dialog.
                         tasks.AlternateMethod = True
                         Dim events As New Events(tasks)
                         tasks.CRMConnect()
                         events.WaitFor("AuthentificationError")
                         Assert.Equal(1, events.LoginDialogs)
                     End Sub)
    End Sub

    ''' <summary>Loading the contacts reports the count of each row as it is indexed.</summary>
    <Fact>
    Public Sub GetAllContacts_ReportsProgress()
        OnThreadPool(Sub()
                         Dim tasks = NewTasks("crm3", "geheim")
                         Dim events = Connect(tasks)
                         Dim reported = 0
                         ' Progress comes from pool threads, so the count is raised with
                         ' Interlocked.
                         AddHandler tasks.CurrentNumberAllConntacts, Sub(n) Interlocked.Increment(reported)
                         tasks.GetAllContacts()
                         Dim table = CType(events.WaitFor("AllContactsComplete"), DataTable)
                         ' Progress reports may still arrive after the table does, so the count is
                         ' awaited, for up to 10 s, until it equals the number of rows.
                         Assert.True(SpinWait.SpinUntil(Function() reported = table.Rows.Count, 10000), "progress reports: " & reported)
                     End Sub)
    End Sub

    ''' <summary>A named contact confirmed unchanged in the edit dialog keeps its first name, last name and full name.</summary>
    <Theory, InlineData("Anna Meyer", "Anna", "Meyer"), InlineData("Meyer", "", "Meyer")>
    Public Sub CreateContact_ConfirmedUnchanged_KeepsItsName(fullName As String, firstName As String, lastName As String)
        OnThreadPool(Sub()
                         Dim tasks = NewTasks("crm3", "geheim")
                         Dim events = Connect(tasks)
                         ' ContactName stays Nothing, so the dialog is confirmed as filled from
                         ' the ContactItem.
                         tasks.CreateContact(New ContactItem With {.FullName = fullName, .TelephoneNumber = "+49 30 5551"}, True)
                         Dim fields = Record(CStr(events.WaitFor("CreateContactComplete")))
                         Assert.Contains("fullname=" & fullName, fields)
                         Assert.Contains("firstname=" & firstName, fields)
                         Assert.Contains("lastname=" & lastName, fields)
                     End Sub)
    End Sub

    ''' <summary>Two phone calls started one right after the other are both created, each with its own data.</summary>
    <Fact>
    Public Sub SetPhonecallGUID_TwoAtOnce_BothCreated()
        OnThreadPool(Sub()
                         Dim tasks = NewTasks("crm3", "geheim")
                         Dim events = Connect(tasks)
                         ' Both calls are started without waiting, so the two jobs overlap.
                         For Each subject In {"Anruf eins", "Anruf zwei"}
                             tasks.SetPhonecallGUID(New CallData With {.Subject = subject, .PhoneNumber = "+49 30 5552"})
                         Next
                         ' The ids come back in any order, so the subjects are sorted before they
                         ' are compared.
                         Dim subjects = {events.WaitFor("SetPhoneCallGUIDComplete"), events.WaitFor("SetPhoneCallGUIDComplete")}.
                             Select(Function(id) Record(CStr(id)).Single(Function(f) f.StartsWith("subject="))).OrderBy(Function(f) f)
                         Assert.Equal({"subject=Anruf eins", "subject=Anruf zwei"}, subjects)
                     End Sub)
    End Sub

    ''' <summary>On the newer SDK path a phone call with an account has the account as its party, as on CRM 3 and 4.</summary>
    <Fact>
    Public Sub SdkPath_PhoneCallWithAnAccount_HasTheAccountAsParty()
        OnThreadPool(Sub()
                         Dim tasks = NewTasks("sdk", "geheim")
                         Dim events = Connect(tasks)
                         ' The second space-separated token of the first account line is that
                         ' account's id.
                         Dim account = crm.Dump().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).First(Function(l) l.StartsWith("account ")).Split(" "c)(1)
                         ' ContactGuid holds an account id here, not a contact id.
                         tasks.SetPhonecallGUID(New CallData With {.Calldirection = True, .ContactGuid = account, .Subject = "Anruf Firma"})
                         Assert.Contains("to=account:" & account, Record(CStr(events.WaitFor("SetPhoneCallGUIDComplete"))))
                     End Sub)
    End Sub

    ''' <summary>With the server gone after the connect, loading the contacts or creating one reports AuthentificationError.</summary>
    <Theory, InlineData("contacts"), InlineData("contact")>
    Public Sub ServerGone_JobReportsAuthentificationError(job As String)
        OnThreadPool(Sub()
                         Dim tasks As CrmTasks, events As Events
                         ' A separate server is started for this test only and is killed as the
                         ' Using block ends, right after the connect.
                         Using gone As New CrmServerFixture()
                             tasks = New CrmTasks(gone.Url, "", "anna", "geheim", "", False)
                             events = Connect(tasks)
                         End Using
                         ' The job runs against the stopped server's address.
                         If job = "contacts" Then tasks.GetAllContacts() Else tasks.CreateContact(New ContactItem With {.FullName = "Eva Neu"})
                         events.WaitFor("AuthentificationError")
                     End Sub)
    End Sub
End Class
