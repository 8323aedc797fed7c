Imports System.Threading
Imports Elledex.Crm
Imports TordeZa

''' <summary>
''' 005's other sources of callers, through its own classes: the CRM index that Worker.CrmWorker builds
''' against stubs/CrmServer (the SDK path, whose login ServerConnection reads from its configuration), and
''' the Swiss phone book service, stood in by stubs/SearchService on 127.0.0.3, to which a hosts line
''' maps tel.search.ch (README, .ci/run).
''' </summary>
<Collection("TordeZa")>
Public Class CrmAppTests
    Implements IClassFixture(Of CrmServerFixture)

    ''' <summary>
    ''' One CrmServerFixture serves every test of this class, so records made by one test remain
    ''' visible to the next.
    ''' </summary>
    Private ReadOnly crm As CrmServerFixture

    Public Sub New(fixture As CrmServerFixture)
        crm = fixture
    End Sub

    <Fact>
    Public Sub CrmIndex_FindsTheCaller_AndTheCrmGetsThePhoneCall()
        Dim previous = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Dim config = Path.GetTempFileName()
        ' Set from the indexing event, which fires on another thread; the test blocks on it
        ' instead of polling.
        Dim indexed As New ManualResetEventSlim()
        ' -1 is no possible row count, so the comparison below fails if the handler never ran.
        Dim count = -1
        ' The handler is kept in a variable so that exactly this delegate can be removed in
        ' Finally; the event is shared, and a handler left behind would fire in later tests.
        Dim onIndexed As Worker.CrmWorker.IndexingCompleteEventEventHandler =
            Sub(s, e)
                count = CType(e, Worker.CrmWorker.IndexingCompleteEventArgs).Count
                indexed.Set()
            End Sub
        AddHandler Worker.CrmWorker.IndexingCompleteEvent, onIndexed
        Try
            ' The login for the SDK path is read from the file named by CRM_SERVERCONNECTION, one
            ' key=value per line.
            File.WriteAllLines(config, {"Server=" & crm.Url, "Organization=Muster", "User=anna", "Password=geheim"})
            Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", config)
            ' CRM = 1 puts the program into CRM mode for this test; Finally sets it back to 0.
            Common.Config.AppConfigValues.CRM = 1
            ' The index is saved under the config folder, which may not exist yet in a fresh
            ' environment.
            Directory.CreateDirectory(Common.FolderPathConfigLocal)
            ' Indexing runs in the background; the wait that follows allows it up to 60 s.
            Worker.CrmWorker.ConnectToCrm(crm.Url, "", "Muster", False, False)
            Assert.True(indexed.Wait(TimeSpan.FromSeconds(60)), "the CRM was not indexed")
            ' Saved as the contact index and read as the start reads it.
            Assert.Equal(count, NumberHelper.ReadContactsDataTable().Rows.Count)

            ' With flagCRM set, Worker.Add hands out a CrmWorkerItem, which the next line checks.
            Common.flagCRM = True
            Dim item = New Worker().Add(New IWorkerItem.Settings With {.PhoneNumber = "030 1234567", .PhoneNumberTAPI = "030 1234567", .CreateJournal = True})
            Assert.IsType(Of Worker.CrmWorkerItem)(item)
            ' The call number has no spaces, while the record holds +49 30 1234567, so the index
            ' must match across the two forms.
            item.FindContact(New CallInfo With {.Number = "0301234567"})
            Assert.Equal("Bernd Roth", item.ItemSettings.Contact.FullName)
            Dim crmId = item.ItemSettings.Contact.CRMID
            ' A record that came from the CRM carries the CRM's GUID as its id.
            Assert.True(Guid.TryParse(crmId, Nothing), "CRMID: " & crmId)
            ' The phone call is written to the CRM in the background, so the dump is polled every
            ' 200 ms, for up to 60 s, for a phonecall line naming this contact.
            Dim deadline = DateTime.Now.AddSeconds(60)
            Do Until crm.Dump().Split({vbLf}, StringSplitOptions.None).Any(Function(l) l.StartsWith("phonecall ") AndAlso l.Contains("contact:" & crmId))
                Assert.True(DateTime.Now < deadline, "no phone call with the contact in the CRM")
                Thread.Sleep(200)
            Loop

            ' An unknown caller's new contact is that call's alone, not the earlier call's.
            Dim unknown = New Worker().Add(New IWorkerItem.Settings With {.PhoneNumber = "0409999999", .PhoneNumberTAPI = "0409999999", .CreateContact = True})
            ' CreateContact makes the program open frmCrmContact, which the loop below has to fill
            ' in and confirm.
            unknown.FindContact(New CallInfo With {.Number = "0409999999"})
            deadline = DateTime.Now.AddSeconds(60)
            ' The loop ends once the new contact has a real CRM id, and fails after 60 s.
            Do Until Guid.TryParse(unknown.ItemSettings.Contact.CRMID, Nothing)
                Assert.True(DateTime.Now < deadline, "no contact made for the unknown caller")
                ' ToList takes a snapshot, because clicking OK closes the form and so changes
                ' OpenForms during the loop.
                For Each f In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().Where(Function(x) x.Visible AndAlso x.Name = "frmCrmContact").ToList()
                    ' The dialog belongs to the UI thread that created it, so its controls are
                    ' changed and clicked through Invoke.
                    f.Invoke(Sub()
                                 f.Controls("txtLastname").Text = "Neu"
                                 CType(f.Controls("btnOK"), Windows.Forms.Button).PerformClick()
                             End Sub)
                Next
                Thread.Sleep(200)
            Loop
            ' A short pause lets any late background write land before the first item is checked.
            Thread.Sleep(500)
            ' The first call's contact still has its own id, so the new contact went only to the
            ' unknown caller's item.
            Assert.Equal(crmId, item.ItemSettings.Contact.CRMID)
        Finally
            ' The steps undo the setup so that later tests start outside CRM mode, with no contact
            ' index and no connection file.
            RemoveHandler Worker.CrmWorker.IndexingCompleteEvent, onIndexed
            Common.flagCRM = False
            Common.Config.AppConfigValues.CRM = 0
            Common.Contacts = Nothing
            File.Delete(Common.FilePathContactsXMLLocal)
            Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", Nothing)
            File.Delete(config)
            SynchronizationContext.SetSynchronizationContext(previous)
        End Try
    End Sub

    ''' <summary>In CRM mode the startup timer indexes the CRM, as the hourly sync does, not the Outlook folders.</summary>
    <Fact>
    Public Sub StartupTimer_InCrmMode_IndexesTheCrm()
        Dim config = Path.GetTempFileName()
        Dim indexed As New ManualResetEventSlim()
        Dim onIndexed As Worker.CrmWorker.IndexingCompleteEventEventHandler = Sub(s, e) indexed.Set()
        AddHandler Worker.CrmWorker.IndexingCompleteEvent, onIndexed
        ' The config is loaded as saved, so only the CRM fields change, and Finally saves CRM = 0
        ' back into the same config.
        Dim seed As New dsConfig
        seed.LoadConfig()
        Try
            File.WriteAllLines(config, {"Server=" & crm.Url, "Organization=Muster", "User=anna", "Password=geheim"})
            Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", config)
            seed.AppConfigValues.CRM = 1
            seed.AppConfigValues.CRMPath = crm.Url
            seed.AppConfigValues.CRMOrganisation = "Muster"
            ' Turning this off keeps a completion message from blocking the loop below.
            seed.AppConfigValues.ShowIndexingCompletedCRM = False
            seed.SaveConfig()
            ' frmMain reads the config saved just above, so it starts in CRM mode.
            Using frm As New frmMain()
                ' An interval of 1 ms makes the startup timer fire at the next chance, not after
                ' its usual delay.
                frm.TimerStartup.Interval = 1
                Dim deadline = Date.Now.AddSeconds(30)
                ' A Windows Forms timer ticks only through the message loop, so the test pumps
                ' messages itself until the event fires or 30 s pass.
                Do Until indexed.IsSet OrElse Date.Now > deadline
                    Windows.Forms.Application.DoEvents()
                    Thread.Sleep(20)
                Loop
                Assert.True(indexed.IsSet, "the startup timer did not index the CRM")
            End Using
        Finally
            RemoveHandler Worker.CrmWorker.IndexingCompleteEvent, onIndexed
            seed.AppConfigValues.CRM = 0
            seed.SaveConfig()
            Common.flagCRM = False
            Common.Contacts = Nothing
            File.Delete(Common.FilePathContactsXMLLocal)
            Environment.SetEnvironmentVariable("CRM_SERVERCONNECTION", Nothing)
            File.Delete(config)
        End Try
    End Sub

    ''' <summary>
    ''' Unlicensed, an unknown Swiss caller is not looked up; behind the licence check the lookup asks the
    ''' phone book for the national number, and its answer (Atom with OpenSearch) gives name and address.
    ''' </summary>
    <Fact>
    Public Sub SearchCH_OnlyBehindTheLicence_AnswerGivesNameAndAddress()
        ' SearchService.exe is copied next to the test assembly.
        Dim exe = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "SearchService.exe")
        ' Standard output is redirected so the test can read the service's lines, including the
        ' requests it receives.
        Using phonebook = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}""", exe)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Try
                ' Reading the first line blocks until the service has written something, so the
                ' lookup does not start before the service has.
                phonebook.StandardOutput.ReadLine()
                ' With no licence, FindContact below must not ask the phone book.
                Common.flagLic = False
                Common.flagCRM = True
                Dim item = New Worker().Add(New IWorkerItem.Settings With {.PhoneNumber = "0041443334455", .PhoneNumberTAPI = "0041443334455"})
                item.FindContact(New CallInfo With {.Number = "0041443334455"})
                ' Unlooked-up, the contact keeps only the number, in its 0041 form.
                Assert.Equal("0041443334455", item.ItemSettings.Contact.TelephoneNumber)

                ' Calling the lookup directly goes past the licence check.
                Worker.FindContactFromWeb("+41443334455", item.ItemSettings)
                ' The next output line is the request the service got: +41443334455 is asked for
                ' in its national form 0443334455, with the country code replaced by a leading 0.
                Assert.StartsWith("GET /api/?was=0443334455&key=YOUR_SEARCH_CH_API_KEY ", phonebook.StandardOutput.ReadLine())
                Dim hit = item.ItemSettings.Contact
                ' Company, street, house number, postal code, city and email all come from the
                ' feed's single hit.
                Assert.Equal("Muster Treuhand AG", hit.CompanyName)
                Assert.Equal("Bahnhofstrasse 12", hit.Street & " " & hit.HouseNumber)
                Assert.Equal("8001 Zürich", hit.PostalCode & " " & hit.City)
                Assert.Equal("info@treuhand.example", hit.EmailAddress)
                Assert.Equal("tel.search.ch", item.ItemSettings.WebSearchAdress)
            Finally
                Common.flagCRM = False
                ' The service keeps running until it is killed, so Kill runs whatever the
                ' assertions do.
                phonebook.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>A phone book answer without its hit count gives no hit, as an empty answer does, instead of failing the lookup.</summary>
    <Fact>
    Public Sub SearchCH_AnswerWithoutHitCount_GivesNoHit()
        Dim data = Path.GetTempFileName()
        ' An Atom feed with no entries and no hit count, served as the whole answer.
        File.WriteAllText(data, "<feed xmlns=""http://www.w3.org/2005/Atom""/>")
        Dim exe = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "SearchService.exe")
        ' The service is given its address, port and the file to answer with.
        Using phonebook = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" 127.0.0.3 80 ""{1}""", exe, data)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Try
                phonebook.StandardOutput.ReadLine()
                ' The lookup writes into Contact, so one must be there beforehand.
                Dim settings As New IWorkerItem.Settings With {.Contact = New ContactItem}
                Worker.FindContactFromWeb("+41443334455", settings)
                ' Even without a hit, the number is stored in its international 00 form, here
                ' 0041443334455.
                Assert.Equal("0041443334455", settings.Contact.TelephoneNumber)
                ' An empty search address shows that no hit was taken, and that the lookup did not
                ' fail.
                Assert.Equal("", settings.WebSearchAdress)
            Finally
                phonebook.Kill()
                File.Delete(data)
            End Try
        End Using
    End Sub

End Class
