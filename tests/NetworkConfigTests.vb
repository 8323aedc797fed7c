Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports TordeZa
Imports TordeZa.NetworkConfigurator
Imports Entry = TordeZa.NetworkConfig.NetworkConfiguration

''' <summary>Starts stubs/Ldap (Debian's slapd) on a free 127.0.0.1 port with its users and groups, and stops it.</summary>
Public Class LdapFixture
    Implements IDisposable

    ''' <summary>
    ''' Filled from what the start script prints to standard output, trimmed; the logins in these
    ''' tests use it as their domain.
    ''' </summary>
    Public ReadOnly Domain As String
    ''' <summary>
    ''' A fresh folder for each fixture; the script writes the server's pid file into it, and
    ''' Dispose reads that file before deleting the folder.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "ldap-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Binding to port 0 lets the system pick a free port; the listener is stopped again so
        ' that the server started next can take it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' Port and folder go to the script as arguments, each quoted so that a path with spaces
        ' stays one argument.
        Dim start = Process.Start(New ProcessStartInfo("bash", $"""{Script()}"" {port} ""{dir}""") With {
                                  .UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadToEnd returns only when the script closes its output, so the domain is complete, and
        ' reading before WaitForExit keeps a full output buffer from blocking the script.
        Domain = start.StandardOutput.ReadToEnd().Trim()
        start.WaitForExit()
        ' A failing start script fails every test of the class, since the fixture is built before
        ' them.
        Assert.Equal(0, start.ExitCode)
    End Sub

    ''' <summary>
    ''' CallerFilePath fills in this source file's path when compiling, so the script is found
    ''' beside the source tree rather than the build output.
    ''' </summary>
    Private Shared Function Script(<CallerFilePath> Optional here As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(here), "..", "stubs", "Ldap", "start.sh")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The pid file must be read before the folder goes, so the kill comes first.
        Process.GetProcessById(CInt(File.ReadAllText(Path.Combine(dir, "slapd.pid")))).Kill()
        Directory.Delete(dir, True)
    End Sub
End Class

''' <summary>
''' Network mode: which entry of the network configuration is the current user's, the old text
''' format, and the configurator (002) importing a directory group from stubs/Ldap into it.
''' </summary>
<Collection("TordeZa")>
Public Class NetworkConfigTests
    Implements IClassFixture(Of LdapFixture), IDisposable

    Private ReadOnly ldap As LdapFixture
    ''' <summary>
    ''' xUnit builds the class anew for each test, so each test gets its own folder, removed again
    ''' in Dispose.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "net-" & Guid.NewGuid().ToString("N"))
    ' With this file NetworkConfig takes NetworkConfigFilePath as set, instead of from the registry.
    Private ReadOnly useLocalConfig As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Pelnenix Software", "TordeZa", "UseLocalConfig")

    ''' <summary>
    ''' The same fixture instance is handed to every test of the class, so one directory server
    ''' serves them all.
    ''' </summary>
    Public Sub New(fixture As LdapFixture)
        ldap = fixture
        Directory.CreateDirectory(dir)
    End Sub

    ''' <summary>
    ''' Resets the shared path and removes the marker file, so later tests read the configuration
    ''' path as usual again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(useLocalConfig)
        NetworkConfig.NetworkConfigFilePath = Nothing
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub GetUserConfig_TakesFirstEntryWhoseIpPcNameAndLoginMatch_BlankMatchesAny()
        Dim ip = Dns.GetHostAddresses(Dns.GetHostName())(0).ToString()
        ' Each of the first three entries differs in one field; the fourth matches in all three,
        ' with PC name and login in upper case; the blank last entry would match anyone, so
        ' getting the fourth's line proves the first match wins.
        NetworkConfig.SetNetworkConfiguration(dir, {
            New Entry With {.IP = "192.0.2.1", .TapiLine = "other IP"},
            New Entry With {.PCName = "OTHER-PC", .TapiLine = "other PC"},
            New Entry With {.UserName = "someone", .TapiLine = "other login"},
            New Entry With {.IP = ip, .PCName = Environment.MachineName.ToUpper(), .UserName = Environment.UserName.ToUpper(), .TapiLine = "Line 201", .Extension = "201", .Admin = True},
            New Entry With {.TapiLine = "anyone"}})
        ' SetNetworkConfiguration takes the folder, GetUserConfig the file inside it.
        Dim user = NetworkConfig.GetUserConfig(Path.Combine(dir, "config.xml"))
        Assert.Equal({"Line 201", "201"}, {user.TAPILine, user.Extension})
        Assert.True(user.Admin)

        ' No entry of this user: no TAPI line, which makes CheckNetworkConfig deactivate him.
        NetworkConfig.SetNetworkConfiguration(dir, {New Entry With {.UserName = "someone", .TapiLine = "other login"}})
        Assert.Null(NetworkConfig.GetUserConfig(Path.Combine(dir, "config.xml")).TAPILine)
    End Sub

    <Fact>
    Public Sub GetNetworkConfiguration_OldTextFormat_SkipsHeader_EveryoneIsAdmin()
        ' The header is skipped; the last field becomes Indexer, so 1 gives True and 0 False, and
        ' the blank IP stays empty.
        File.WriteAllLines(Path.Combine(dir, "TordeZaNetwork.txt"), {"IP;PCName;UserName;TapiLine;Indexer", "10.0.0.5;PC1;anna;Line 1;1", ";PC2;bernd;Line 2;0"})

        Dim users = NetworkConfig.GetNetworkConfiguration(dir)

        Assert.Equal({"10.0.0.5|PC1|anna|Line 1|True|True", "|PC2|bernd|Line 2|False|True"},
                     users.Select(Function(u) String.Join("|", u.IP, u.PCName, u.UserName, u.TapiLine, u.Indexer, u.Admin)))
    End Sub

    <Fact>
    Public Sub Configurator_ImportsDirectoryGroup_AgainMergedByDirectoryId_WrongPasswordRefused()
        Assert.False(ActiveDirectory.CheckLogin(New NetworkCredential("anna", "falsch", ldap.Domain), False))
        ' The current user's row exists before the import, so the imported users are set before
        ' it.
        File.WriteAllLines(Path.Combine(dir, "TordeZaNetwork.txt"), {$";{Environment.MachineName};{Environment.UserName};Line 1;1"})
        Directory.CreateDirectory(Path.GetDirectoryName(useLocalConfig))
        File.WriteAllText(useLocalConfig, "")
        NetworkConfig.NetworkConfigFilePath = Path.Combine(dir, "config.xml")

        ' A Forms timer ticks on the UI thread, also inside the message loops of modal dialogs, so
        ' every 200 ms it answers whatever dialog the import has opened.
        Using frm As New MainForm, answer As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler answer.Tick, Sub() AnswerDialogs()
            Dim toolbar = frm.Controls.OfType(Of BindingNavigator)().Single().Items
            ' PerformClick returns only after the whole import, with its dialogs, is done; the
            ' second click runs the same import over the already imported users.
            toolbar("ToolStripButton1").PerformClick()
            toolbar("ToolStripButton1").PerformClick()
            ' Saving writes config.xml into the folder, which the checks below read back.
            toolbar("SpeichernToolStripButton").PerformClick()
        End Using

        ' Each new user goes before the others; the second import updates them in place.
        Dim users = NetworkConfig.GetNetworkConfiguration(dir)
        Assert.Equal({"bernd", "anna", Environment.UserName}, users.Select(Function(u) u.UserName))
        ' PCName and IP are joined into one field, so one string checks whichever of the two the
        ' directory gives.
        Assert.Equal({"Line 202|202|10.0.0.22|False", "Line 201|201|PC-ANNA|True"},
                     users.Take(2).Select(Function(u) String.Join("|", u.TapiLine, u.Extension, u.PCName & u.IP, u.Indexer)))
        ' Guid.Parse throws on anything else, so each imported user must carry a directory id in
        ' GUID form.
        Assert.All(users.Take(2), Sub(u) Guid.Parse(u.IDAD))
    End Sub

    <Fact>
    Public Sub Configurator_ImportCancelled_KeepsRowDeletedInGrid()
        ' Two rows: deleting removes the current, first one before the import is opened.
        File.WriteAllLines(Path.Combine(dir, "TordeZaNetwork.txt"), {";PC2;bernd;Line 2;0", $";{Environment.MachineName};{Environment.UserName};Line 1;1"})
        Directory.CreateDirectory(Path.GetDirectoryName(useLocalConfig))
        File.WriteAllText(useLocalConfig, "")
        NetworkConfig.NetworkConfigFilePath = Path.Combine(dir, "config.xml")

        Using frm As New MainForm, answer As New Timer With {.Interval = 200, .Enabled = True}
            ' The user dialog is closed at its first tick, so the import ends with no user chosen;
            ' while it is not open the line does nothing.
            AddHandler answer.Tick, Sub() Application.OpenForms.OfType(Of ADUserForm)().FirstOrDefault()?.Close()
            Dim toolbar = frm.Controls.OfType(Of BindingNavigator)().Single()
            toolbar.Items("BindingNavigatorDeleteItem").PerformClick()
            toolbar.Items("ToolStripButton1").PerformClick()
            ' The grid is bound to DataRowViews, so after the cancelled import only the remaining
            ' row is left, and the deleted one has not come back.
            Assert.Equal({Environment.UserName}, toolbar.BindingSource.Cast(Of Data.DataRowView)().Select(Function(r) CStr(r("UserName"))))
        End Using
    End Sub

    <Fact>
    Public Sub GetADUserList_AllUsers_MailAsGiven_IdFromDirectory()
        ' With no login given, the credentials dialog opens, and AnswerDialogs fills it.
        Dim ad As New ActiveDirectory, login As NetworkCredential = Nothing
        Using answer As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler answer.Tick, Sub() AnswerDialogs()
            ad.GetADUserList(login)
        End Using
        ' Single fails both when the account is missing and when it is listed twice.
        Dim clara = ad.ADUserList.Single(Function(u) u.AccountName = "clara")
        Assert.Equal("clara.klein@tordeza.test", clara.EMail)
        Guid.Parse(clara.IDAD)
    End Sub

    <Fact>
    Public Sub SetAdUserShortSign_ClashOnShortSurname_TakesItWithCount()
        ' Three users with the same two-letter surname, whose initials all come out as JL.
        Dim ad As New ActiveDirectory
        For Each given In {"Jan", "Jana", "Jens"}
            ad.ADUserList.Add(New ActiveDirectory.ADUser With {.Added = True, .Givenname = given, .Surname = "Li", .Name = given & " Li"})
        Next
        Using answer As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler answer.Tick, Sub() AnswerDialogs()
            ad.SetAdUserShortSign()
        End Using
        ' The first takes JL; the second clashes with it and takes the surname; the third clashes
        ' again and gets the surname with its count, 3.
        Assert.Equal({"JL", "Li", "Li3"}, ad.ADUserList.Select(Function(u) u.ShortSign))
    End Sub

    ''' <summary>TordeZa.exe, started by a network user who is no admin and has no licence, shows its notice and ends.</summary>
    <Fact>
    Public Sub Start_NetworkUserWithoutLicence_TordeZaEnds()
        Dim home = Path.Combine(dir, "home")
        ' Under Mono the CurrentUser registry is kept as files below the home folder, so this file
        ' gives the started program the network configuration path.
        Dim registry = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "tordeza")
        Directory.CreateDirectory(registry)
        File.WriteAllText(Path.Combine(registry, "values.xml"), $"<values><value name=""PathToNetworkConfig"" type=""string"">{dir}/config.xml</value></values>")
        ' The only entry is this user's, without Admin.
        NetworkConfig.SetNetworkConfiguration(dir, {New Entry With {.UserName = Environment.UserName, .TapiLine = "TAPI-Line"}})
        Dim networkSettings As New dsConfig
        networkSettings.LoadConfig(dir)
        ' Loading and saving into the folder writes the network settings file there.
        networkSettings.SaveConfig(dir)

        Dim start As New ProcessStartInfo("mono", $"""{Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "TordeZa.exe")}""") With {.UseShellExecute = False}
        ' HOME and TMPDIR point into the test folder, so the program finds the registry file above
        ' and writes its data there; XDG_DATA_HOME is removed so that folders derived from it
        ' follow HOME too.
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("TMPDIR") = home
        start.EnvironmentVariables.Remove("XDG_DATA_HOME")
        Using tordeza = Process.Start(start)
            ' After 60 s a still running program is killed, so that no process is left behind.
            Dim ended = tordeza.WaitForExit(60000)
            If Not ended Then tordeza.Kill()
            Assert.True(ended, "TordeZa went on running")
            Assert.Equal(0, tordeza.ExitCode)
            ' More than 5 s shows the program waited on its notice rather than ending at once.
            Assert.True((tordeza.ExitTime - tordeza.StartTime).TotalSeconds > 5, "TordeZa ended before its notice")
        End Using
    End Sub

    ''' <summary>
    ''' The dialogs of an import, as a user answers them: the group Telefonie, anna's login, OK,
    ''' and the default button (Yes, OK) of each message box (a form of System.Windows.Forms
    ''' itself). Clicks are posted, so that the timer goes on ticking in the dialogs they open.
    ''' </summary>
    Private Sub AnswerDialogs()
        ' A copy of the open forms, since clicks can open or close forms while it is read.
        Dim open = Application.OpenForms.Cast(Of Form)().ToList()
        ' Searches nested controls too; Single fails if the control is missing.
        Dim field = Function(f As Form, name As String) f.Controls.Find(name, True).Single()
        Dim click = Sub(f As Form, b As Button) f.BeginInvoke(New Action(AddressOf b.PerformClick))
        ' A form of the Windows Forms assembly with an accept button is taken as a message box;
        ' checked first, so a box over another dialog is answered before that dialog.
        Dim box = open.FirstOrDefault(Function(f) f.AcceptButton IsNot Nothing AndAlso f.GetType().Assembly Is GetType(Form).Assembly)
        Dim login = open.OfType(Of ADCredentialsForm)().FirstOrDefault()
        Dim users = open.OfType(Of ADUserForm)().FirstOrDefault()
        If box IsNot Nothing Then
            click(box, CType(box.AcceptButton, Button))
        ElseIf login IsNot Nothing Then
            field(login, "TextEditDomaene").Text = ldap.Domain
            field(login, "TextEditUser").Text = "anna"
            field(login, "TextEditPasswort").Text = "geheim"
            click(login, field(login, "SimpleButtonOK"))
        ElseIf users IsNot Nothing AndAlso field(users, "TextEditSearchGroup").Text = "" Then
            field(users, "TextEditSearchGroup").Text = "Telefonie"
            click(users, field(users, "SimpleButtonSearch"))
        ElseIf users IsNot Nothing Then
            click(users, field(users, "SimpleButtonOK"))
        End If
    End Sub

End Class
