' Keeps a short list of per-call worker items and handles each call either against a CRM server or
' through Outlook, with flagCRM choosing the kind when an item is added. Add builds an item and
' trims the shared list, and GetItem finds an item again by call ID and number or by internal call
' ID. On the item, FindContact resolves the caller from the local number index, with an optional
' web lookup, and then WorkOptions creates or opens the contact, journal, mail and task as the
' settings ask. CrmWorker holds one shared CRM connection whose events drive contact indexing, and
' every CrmWorkerItem listens to that same connection for its completions. OlWorkerItem does the
' same work through OLNew and Outlook interop, and times the call between StartJournal and
' StopJournal.
Imports Elledex.Crm
Imports PGK.Extensions
Imports System.Threading
Imports System.IO
Imports Microsoft.Office.Interop
Public Class Worker

    Public Shared ProfileName As String

#Region "Items"
    ''' <summary>
    ''' The capacity of 2 is only a starting size. Add keeps the list at four items or fewer,
    ''' dropping the oldest first.
    ''' </summary>
    Public Shared _Items As List(Of IWorkerItem) = New List(Of IWorkerItem)(2)
    Public Shared ReadOnly Property Items As List(Of IWorkerItem)
        Get
            Return _Items
        End Get
    End Property


    ''' <summary>
    ''' Picks the CRM or the Outlook item type from flagCRM, attaches the settings and call ID, and
    ''' appends the item. Any exception while storing is swallowed, so the item is returned even if
    ''' it never reached Items.
    ''' </summary>
    Public Function Add(ByVal opt As IWorkerItem.Settings) As IWorkerItem
        Dim result As IWorkerItem


        If flagCRM Then
            result = New CrmWorkerItem
        Else
            result = New OlWorkerItem
        End If

        Try
            result.ItemSettings = opt
            result.CallID = opt.CallID
            Items.Add(result)
            ' Trims the list once the new item is in it: a fifth item makes the count 5, so
            ' Items(0) is removed and four items remain.
            Do While Not Items.Count < 5
                Items.Remove(Items(0))
            Loop
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' An item matches when it has the same CallID and the number equals either the TAPI number or
    ''' the plain phone number in its settings. When nothing matches, a log entry is written and
    ''' Nothing is returned.
    ''' </summary>
    Public Function GetItem(ByVal CallID As Integer, ByVal number As String) As IWorkerItem
        Dim item = Nothing
        ' The loop does not stop at the first hit, so if several items match, the last one in the
        ' list wins.
        For Each olitem In Items
            If olitem.CallID = CallID AndAlso (olitem.ItemSettings.PhoneNumberTAPI = number OrElse olitem.ItemSettings.PhoneNumber = number) Then
                item = olitem
            End If
        Next
        If item IsNot Nothing Then
            Return item
        Else
            Logging.AddLog(String.Format("Kein 'Journal-Item' gefunden ! (CallID: {0}, Out: {1})", CallID, number), False)
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Unlike the other overload, this one returns the first item whose internal call ID matches
    ''' and writes no log entry.
    ''' </summary>
    Public Function GetItem(ByVal intCallID As String) As IWorkerItem
        For Each olitem In Items
            If olitem.ItemSettings.IntCallID = intCallID Then
                Return olitem
            End If
        Next
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Normalises the number to international 00 form and, for numbers in that one country range,
    ''' asks SearchCH for contacts. The results, or just the normalised number, are then written
    ''' into the given settings.
    ''' </summary>
    Public Shared Sub FindContactFromWeb(ByVal number As String, ByVal ItemSettings As IWorkerItem.Settings)
        Dim c As ContactItem()
        ' Numbers shorter than five characters are left untouched and no lookup is made.
        If number.Length < 5 Then Return
        ' A national number such as 0441234567 becomes 0041441234567 when VorwahlLand is 41. A
        ' number that already starts with 00 is kept as it is.
        If number.StartsWith("0") AndAlso Not number.StartsWith("00") Then number = $"00{Config.AppConfigValues.VorwahlLand}{number.Substring(1)}"
        If number.StartsWith("+") Then number = "00" & number.Substring(1)
        ' Only numbers in the 0041 range are searched. WebSearchAdress records the source so that
        ' the mail body and the CRM contact creation can react to it later.
        If number.StartsWith("0041") Then
            c = SearchCH.Search(number)
            ItemSettings.WebSearchAdress = "tel.search.ch"
        End If
        ' With no hits, the contact keeps only the normalised number and the search source is
        ' cleared. Otherwise the first hit becomes the contact and all hits are kept in Contacts.
        If c.IsNull OrElse c.Length < 1 Then
            ItemSettings.Contact.TelephoneNumber = number
            ItemSettings.WebSearchAdress = ""
        Else
            ItemSettings.Contact = c(0)
            ItemSettings.Contacts = New List(Of ContactItem)
            ItemSettings.Contacts.AddRange(c)
        End If
    End Sub

#Region "CRM Worker"

    ''' <summary>
    ''' Owns the single CRM connection shared by all CRM items. Its handlers turn the connection's
    ''' events into status text and indexing results for the UI.
    ''' </summary>
    Public Class CrmWorker


#Region "Properties"
        ''' <summary>
        ''' Declared WithEvents, so assigning a new CrmTasks in ConnectToCrm moves the Handles
        ''' clauses below onto the new instance.
        ''' </summary>
        Private Shared WithEvents _crm As CrmTasks
        Public Shared ReadOnly Property Crm As CrmTasks
            Get
                Return _crm
            End Get
        End Property

        ''' <summary>
        ''' Raised with IndexingCompleteEventArgs after indexing, but with a plain EventArgs after
        ''' an authentication error, so handlers must check the type before reading Count.
        ''' </summary>
        Public Shared Event IndexingCompleteEvent(ByVal sender As Object, ByVal e As EventArgs)
        Public Shared Event NewConnectStatus(ByVal status As String)
        Public Shared Event CurrentIndexedContact(ByVal status As String)
#End Region

#Region "Methodes"

        ''' <summary>
        ''' Replaces the shared connection, sets AlternateMethod before connecting, and then
        ''' connects. A successful connect leads on through crm_Verbunden to loading all contacts.
        ''' Errors are logged and leave _crm as far as it was assigned.
        ''' </summary>
        Public Shared Sub ConnectToCrm(ByVal serverPath As String, ByVal domain As String, ByVal organisation As String, ByVal spla As Boolean, ByVal alternateMethod As Boolean)
            Try


                _crm = New CrmTasks(serverPath, domain, organisation, spla)
                Crm.AlternateMethod = alternateMethod
                Crm.CRMConnect()
            Catch ex As Exception
                Logging.AddError("CrmWorker", ex, MsgBoxStyle.Information, Nothing)
            End Try
        End Sub

#End Region

#Region "Events"

        ''' <summary>
        ''' Runs when all contacts have been loaded. It normalises their numbers, stores the table
        ''' as the local number index, and reports the row count and the connected status.
        ''' </summary>
        Private Shared Sub crm_AllContactsComplete(ByVal results As DataTable) Handles _crm.AllContactsComplete
            Try
                Dim normalized As String

                Try
                    ' The table is written to XML, the XML string is normalised, and the table is
                    ' cleared and reloaded from that string. The string is taken before Clear, so
                    ' the rows survive the round trip.
                    Using stringwriter = New StringWriter()

                        results.WriteXml(stringwriter)
                        normalized = NumberHelper.GetNormalizedNumbers(stringwriter.ToString())
                        stringwriter.Close()
                        results.Clear()
                        Using stringReader = New StringReader(normalized)
                            results.ReadXml(stringReader)
                        End Using
                    End Using

                Catch
                End Try
                NumberHelper.SaveContactsDataTable(results)
                RaiseEvent IndexingCompleteEvent(Crm, New IndexingCompleteEventArgs(results.Rows.Count))
                RaiseEvent NewConnectStatus(CrmTasks.Serverstatus.Connected.ToString())
            Catch ex As Exception
                Logging.AddError("CrmWorker", ex, MsgBoxStyle.Critical, Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the server message, reports the authentication status, and still raises
        ''' IndexingCompleteEvent so that listeners waiting for indexing to end are released.
        ''' </summary>
        Private Shared Sub _crm_AuthentificationError() Handles _crm.AuthentificationError
            My.Resources.LanguageStrings.CrmWorker_SeverUnavalible.ShowMsgBox()
            RaiseEvent NewConnectStatus(CrmTasks.Serverstatus.AuthentificationError.ToString())
            RaiseEvent IndexingCompleteEvent(Crm, New EventArgs())
        End Sub

        ''' <summary>
        ''' Once connected, the status is reported and the full contact load is started. Its
        ''' progress arrives in _crm_CurrentNumberAllConntacts and its result in
        ''' crm_AllContactsComplete.
        ''' </summary>
        Private Shared Sub crm_Verbunden() Handles _crm.Connected
            RaiseEvent NewConnectStatus(CrmTasks.Serverstatus.Connected.ToString())
            Crm.GetAllContacts()
        End Sub

        ''' <summary>
        ''' Reports progress as the Indexing status name followed by the current contact count.
        ''' </summary>
        Private Shared Sub _crm_CurrentNumberAllConntacts(ByVal now As Integer) Handles _crm.CurrentNumberAllConntacts
            RaiseEvent CurrentIndexedContact($"{CrmTasks.Serverstatus.Indexing} ... {now}")
        End Sub

#End Region

        ''' <summary>
        ''' Carries the number of rows in the stored contacts table after indexing.
        ''' </summary>
        Public Class IndexingCompleteEventArgs
            Inherits EventArgs

            Private _count As Integer

            Public Sub New(ByVal newCount As Integer)
                Count = newCount
            End Sub

            Public Property Count As Integer
                Get
                    Return _count
                End Get
                Set(value As Integer)
                    _count = value
                End Set
            End Property
        End Class

    End Class

#End Region

    Partial Public Class CrmWorkerItem
        Implements IWorkerItem

#Region "Constants"

        ''' <summary>
        ''' Relative CRM page paths. OpenItem and OpenEmail fill {0} with the record ID and append
        ''' the result to the configured CRM base path and organisation.
        ''' </summary>
        Const STR_ConatctPath As String = "sfa/conts/edit.aspx?id={0}"
        Const STR_CompanyPath As String = "sfa/accts/edit.aspx?id={0}"
        Const STR_JournalPath As String = "activities/phone/edit.aspx?id={0}"

        Private Declare Ansi Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Long

#End Region

#Region "Properties"
        Public Property CallID As Integer Implements IWorkerItem.CallID
        ''' <summary>
        ''' WithEvents, so once the Crm property has assigned the shared connection here, this
        ''' item's handlers receive that connection's completion events.
        ''' </summary>
        Private WithEvents _Crm As CrmTasks
        Private ReadOnly Property Crm As CrmTasks
            Get
                ' Connects lazily with the values on the main form if no shared connection exists
                ' yet. Every access then points _Crm at the shared instance.
                If Worker.CrmWorker.Crm.IsNull Then CrmWorker.ConnectToCrm(frmMain.CRMPathTextEdit.Text, frmMain.CRMDomainTextEdit.Text, frmMain.CRMOrganisationTextEdit.Text, frmMain.chkCRMSPLA.Checked, frmMain.Config.AppConfigValues.CRMAlternateMethod)
                _Crm = CrmWorker.Crm
                Return _Crm
            End Get
        End Property
        Private journalId As String
        ' The shared CRM raises its completions to every item that used it: each item takes only
        ' the completion it asked for.
        Private awaitsContact, awaitsJournal As Boolean

        Public Property TaskCreated As Boolean
#End Region

#Region "Methodes"
        ''' <summary>
        ''' Auto-open happens once per item. These flags block a second automatic open, while manual
        ''' opens stay possible.
        ''' </summary>
        Private contactAlreadyAutoOpen As Boolean = False, journalAlreadyAutoOpen As Boolean = False

        ''' <summary>
        ''' Sends a contact creation request to the CRM. The result arrives later in
        ''' crm_CreateContactComplete, which stores the new CRMID.
        ''' </summary>
        Public Sub CreateContact() Implements IWorkerItem.CreateContact
            ' A Static local in an instance method belongs to each instance, so each item requests
            ' a contact at most once.
            Static _lock_create_contact As Boolean
            If Not _lock_create_contact Then
                _lock_create_contact = True
                Dim C As ContactItem = ItemSettings.Contact
                ' For contacts found by the web search, the number is re-formatted as area code
                ' plus number before the request.
                If ItemSettings.WebSearchAdress.IsNotEmptyOrWhiteSpace Then C.TelephoneNumber = NumberHelper.Format_Nr("{0} {1}".FormatWith(C.AreaCode, C.TelephoneNumber), False)
                ' Set before the request so that the completion handler accepts the GUID that
                ' comes back.
                awaitsContact = True
                Crm.CreateContact(ItemSettings.Contact, True)
                C = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Requests a phone call record from the CRM. The GUID arrives in
        ''' crm_SetPhoneCallGUIDComplete and is kept as journalId.
        ''' </summary>
        Public Sub CreateJournal(Optional connected As Boolean = False) Implements IWorkerItem.CreateJournal
            ' Per-instance lock, so each item requests at most one phone call record. It is set
            ' only after the request has been sent.
            Static _lock_create_journal As Boolean
            If Not _lock_create_journal Then
                Dim Dura As Int32 = 0
                ' A connected call starts with a duration of 1 and any other call with 0.
                ' StopJournal or the completion handler sends the measured value later.
                If connected Then Dura = 1
                awaitsJournal = True
                Crm.SetPhonecallGUID(New CallData With {.Calldirection = ItemSettings.Out, .ContactGuid = ItemSettings.Contact.CRMID, .PhoneNumber = ItemSettings.PhoneNumber, .Subject = ItemSettings.GetSubjectJournal, .StartTime = ItemSettings.CallStart, .Duration = Dura})
                _lock_create_journal = True
            End If
        End Sub
        ''' <summary>
        ''' Applies the call settings: creating a missing contact, opening the contact, opening or
        ''' creating the journal, and the optional mail. For searches, nothing new is created in the
        ''' CRM.
        ''' </summary>
        Private Sub WorkOptions(ByVal search As Boolean, Optional ByVal connected As Boolean = False) Implements IWorkerItem.WorkOptions
            With ItemSettings
                ' A contact is created only when it has no CRMID yet, the settings ask for it, and
                ' the call is not a search.
                If .Contact.CRMID = "" And Me.ItemSettings.CreateContact And Not search Then CreateContact()
                ' CrmAutoOpen is raised only around the call, so OpenContact takes its auto-open
                ' path, which opens the record once per item.
                If .OpenContact Then
                    .OpenContact = True
                    .CrmAutoOpen = True
                    OpenContact(False)
                    .CrmAutoOpen = False
                End If

                ' Opening takes priority over creating. OpenJournal creates the record itself when
                ' journalId is still empty.
                If .OpenJournal Then
                    .CrmAutoOpen = True
                    OpenJournal()
                    .CrmAutoOpen = False
                Else
                    If .CreateJournal And Not search Then
                        CreateJournal()
                    End If
                End If

                If Config.AppConfigValues.CreateEMailOnCall Then OpenEmail()


            End With
        End Sub

#Region "Serach"

        ''' <summary>
        ''' Resolves the caller from the local number index, applies WorkOptions, and returns the
        ''' hit list only when there is a choice. Example: 3 hits with IndexCount 0 select the first
        ''' and return all 3. With IndexCount 2, the third hit is selected and Nothing is returned.
        ''' </summary>
        Public Function FindContact(info As CallInfo) As ContactItem() Implements IWorkerItem.FindContact
            Dim res() As ContactItem = Nothing
            Try
                If info.Number <> My.Resources.LanguageStrings.Global_UnknownNumber Then
                    res = NumberHelper.FindNumber(info.Number)

                    ' A nonzero IndexCount within range selects that hit directly. Out of range,
                    ' such as 5 with 3 hits, it falls back to the first hit.
                    If info.IndexCount <= res.Length - 1 AndAlso info.IndexCount <> 0 Then
                        ItemSettings.Contact = res(info.IndexCount)
                        res = Nothing
                    Else
                        Try
                            ' With no hits, res(0) throws, and the contact is built from the
                            ' dialled number alone.
                            ItemSettings.Contact = res(0)
                        Catch ex As Exception
                            ItemSettings.Contact = New ContactItem With {.TelephoneNumber = info.Number}
                        End Try
                    End If
                    ' The web lookup runs only for incoming calls with a known number, no CRM
                    ' match, and flagLic set.
                    If ItemSettings.Contact.CRMID = "" And Not info.Out AndAlso info.Number <> My.Resources.LanguageStrings.Global_UnknownNumber And flagLic Then
                        FindContactFromWeb(info.Number, ItemSettings)

                    End If
                Else
                    ItemSettings.Contact = New ContactItem With {.TelephoneNumber = My.Resources.LanguageStrings.Global_UnknownNumber}
                End If

                WorkOptions(info.Search, info.Connected)

            Catch ex As Exception
                Logging.AddError(Me, ex)
            End Try

            ' A single hit or an explicit selection yields Nothing, so a caller only gets an array
            ' when more than one contact is possible.
            If res Is Nothing Then
                Return Nothing
            Else
                If res.Length > 1 Then Return res
            End If

            Return Nothing
        End Function

#End Region


        Public Property ItemSettings As IWorkerItem.Settings Implements IWorkerItem.ItemSettings
#End Region

#Region "OpenItems"
#Region "Methods"
        ''' <summary>
        ''' Builds the full CRM page address for a record and opens it, either through the shell's
        ''' default handler or as a tab in the main form's browser window. Example: base path "base"
        ''' and organisation "Org" give "base/Org/sfa/conts/edit.aspx?id=42" for a contact.
        ''' </summary>
        Private Sub OpenItem(ByVal id As String, ByVal sender As eItemSender)
            Try
                ' Without a record ID or a configured CRM path there is nothing to open, so the
                ' method returns quietly.
                If id = "" Then Return

                Dim path = Config.AppConfigValues.CRMPath

                If path = "" Then Return

                ' Makes sure exactly one slash separates the base path from the organisation or
                ' page path.
                If path(path.Length - 1) <> "/" Then path &= "/"
                If Not String.IsNullOrEmpty(Crm.CRMOrganisation) Then path &= $"{Crm.CRMOrganisation}/"

                Select Case sender
                    Case eItemSender.Contact
                        path &= String.Format(STR_ConatctPath, id)
                    Case eItemSender.Journal
                        path &= String.Format(STR_JournalPath, id)
                    Case eItemSender.Company
                        path &= String.Format(STR_CompanyPath, id)
                End Select
                ' Process.Start hands the address to the shell. The other path reuses one frmIE
                ' window, created on first use, and adds a tab titled with the sender kind and the
                ' contact name.
                If Not Config.AppConfigValues.CRMOpenDataWithIE Then
                    Process.Start(path)
                Else
                    Dim sTitle = $"MS CRM - {My.Resources.LanguageStrings.Globals_Contacts}"
                    Try
                        sTitle = ItemSettings.Contact.FullName
                    Catch
                    End Try
                    If frmMain.frmIECRM Is Nothing Then

                        frmMain.frmIECRM = New frmIE()
                    End If
                    frmMain.frmIECRM.AddTab(path, (sender.ToString & "-" & sTitle))
                    frmMain.frmIECRM.Show()
                End If

            Catch ex As Exception
                Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' A manual open passes True, so a contact that is missing in the CRM is created first.
        ''' </summary>
        Public Sub OpenContact() Implements IWorkerItem.OpenContact
            OpenContact(True)
        End Sub


        ''' <summary>
        ''' Without a CRMID, it creates the contact and leaves the opening to
        ''' crm_CreateContactComplete. In auto mode, it opens once per item. In manual mode, it
        ''' always opens.
        ''' </summary>
        Public Sub OpenContact(ByVal createNewContact As Boolean)
            ' If(CreateContact, True, createNewContact) is True whenever the settings ask for
            ' contacts; otherwise the argument decides.
            If String.IsNullOrEmpty(ItemSettings.Contact.CRMID) AndAlso (If(ItemSettings.CreateContact, True, createNewContact)) Then
                ItemSettings.OpenContact = True
                CreateContact()
            ElseIf Not contactAlreadyAutoOpen And ItemSettings.CrmAutoOpen Then
                CreateContact()
                ' A contact whose company name equals its full name is treated as a company and
                ' opens the account page instead of the contact page.
                If ItemSettings.Contact.CompanyName = ItemSettings.Contact.FullName Then
                    OpenItem(ItemSettings.Contact.CRMID, eItemSender.Company)
                Else
                    OpenItem(ItemSettings.Contact.CRMID, eItemSender.Contact)
                End If
                contactAlreadyAutoOpen = True
            ElseIf Not ItemSettings.CrmAutoOpen Then
                If ItemSettings.Contact.CompanyName = ItemSettings.Contact.FullName Then
                    OpenItem(ItemSettings.Contact.CRMID, eItemSender.Company)
                Else
                    OpenItem(ItemSettings.Contact.CRMID, eItemSender.Contact)
                End If
            End If
        End Sub


        ''' <summary>
        ''' Does nothing unless zero-duration entries are allowed or the caller forces it. Without a
        ''' journalId, the record is requested and opened later in crm_SetPhoneCallGUIDComplete.
        ''' </summary>
        Public Sub OpenJournal(Optional ByVal ForceCreation As Boolean = False) Implements IWorkerItem.OpenJournal
            If Not Config.AppConfigValues.AddNullJournalEntries AndAlso Not ForceCreation Then Return
            ' OpenJournal is set so that the completion handler knows to open the record when its
            ' GUID arrives.
            If journalId = "" Then
                ItemSettings.OpenJournal = True
                CreateJournal()
            ElseIf Not journalAlreadyAutoOpen And ItemSettings.CrmAutoOpen Then
                OpenItem(journalId, eItemSender.Journal)
                journalAlreadyAutoOpen = True
            ElseIf Not ItemSettings.CrmAutoOpen Then
                OpenItem(journalId, eItemSender.Journal)
            End If
        End Sub

#End Region
#End Region

#Region "Journal"
        ''' <summary>
        ''' Measures the call from StartJournal to StopJournal. The completion handler checks
        ''' whether it still runs, to decide whether the duration must be sent late.
        ''' </summary>
        Private timer As New Stopwatch


        ''' <summary>
        ''' Marks this item as the main form's latest item and starts timing the call.
        ''' </summary>
        Public Sub StartJournal() Implements IWorkerItem.StartJournal
            frmMain.lastitem = Me
            timer.Start()
        End Sub

        ''' <summary>
        ''' If no record exists yet, it is requested now, and the duration follows in the completion
        ''' handler because the timer has stopped.
        ''' </summary>
        Public Sub StopJournal() Implements IWorkerItem.StopJournal
            timer.Stop()
            If journalId = "" Then
                CreateJournal()
            Else
                ' The duration is sent in whole minutes. CInt rounds halves to even, so 150 s (2.5
                ' minutes) gives 2.
                Crm.SetPhonecallDuration(journalId, CInt(timer.Elapsed.TotalMinutes))
            End If
        End Sub

        Public Sub CheckJournal() Implements IWorkerItem.CheckJournal

        End Sub
#End Region

#Region "Events"
        ''' <summary>
        ''' Ignores completions that this item did not request, since every item listens to the same
        ''' connection. It stores the new CRMID, opens the contact if that was asked for, and tries
        ''' to link the phone call to it.
        ''' </summary>
        Private Sub crm_CreateContactComplete(ByVal contactGuid As String) Handles _Crm.CreateContactComplete
            If Not awaitsContact Then Return
            awaitsContact = False
            ItemSettings.Contact.CRMID = contactGuid


            ' Auto-open is forced here, because the open was deferred until the contact existed.
            If ItemSettings.OpenContact Then
                journalAlreadyAutoOpen = False
                ItemSettings.CrmAutoOpen = True
                OpenContact(False)
                ItemSettings.CrmAutoOpen = False
            End If
            ' Kept for SetPhonCallContact, which needs both GUIDs before it can link them.
            _contactguid = contactGuid
            SetPhonCallContact()
        End Sub

        ''' <summary>
        ''' Copies a domain change reported by the connection back into its CRMDomain setting.
        ''' </summary>
        Private Sub _Crm_DomainChanged(ByVal newDomain As String) Handles _Crm.DomainChanged
            Crm.CRMDomain = newDomain
        End Sub

        ''' <summary>
        ''' Accepts only an awaited phone call GUID. It stores it as journalId, opens the record if
        ''' that was deferred, sends a late duration, and tries the contact link.
        ''' </summary>
        Private Sub crm_SetPhoneCallGUIDComplete(ByVal phoneCallGUID As String) Handles _Crm.SetPhoneCallGUIDComplete
            If Not awaitsJournal Then Return
            awaitsJournal = False
            journalId = phoneCallGUID

            If ItemSettings.OpenJournal Then
                ItemSettings.CrmAutoOpen = True
                OpenJournal()
                ItemSettings.CrmAutoOpen = False
            End If

            ' If the call already ended before the GUID arrived, the duration is sent now.
            ' In whole minutes, rounded as at the call's end: 90 s gives 2.
            If timer.IsRunning = False Then Crm.SetPhonecallDuration(journalId, CInt(timer.Elapsed.TotalMinutes))
            _phonecallguid = phoneCallGUID
            SetPhonCallContact()
        End Sub

        ''' <summary>
        ''' The two GUIDs can arrive in either order, and each is held here until the other one is
        ''' there.
        ''' </summary>
        Private _phonecallguid As String
        Private _contactguid As String

        ''' <summary>
        ''' Links the phone call to the contact once both GUIDs are set, then clears both so the
        ''' link is sent once per pair. Example: the journal GUID arrives first and nothing happens;
        ''' when the contact GUID follows, the link is sent.
        ''' </summary>
        Private Sub SetPhonCallContact()
            If String.IsNullOrEmpty(_phonecallguid) = False AndAlso String.IsNullOrEmpty(_contactguid) = False Then
                Crm.SetPhonecallContact(journalId, _contactguid)
                _phonecallguid = ""
                _contactguid = ""
            End If
        End Sub
#End Region

#Region "CreateMail"

        ''' <summary>
        ''' Builds an HTML note about the call and opens it as a new Outlook mail through interop.
        ''' </summary>
        Public Sub OpenEmail() Implements IWorkerItem.OpenEmail
            Dim objApp As Microsoft.Office.Interop.Outlook.Application
            Dim objItem As Microsoft.Office.Interop.Outlook.MailItem
            Dim mailBody As String
            ' The subject uses the phone number unless a contact name is found below.
            Dim subjectName As String = ItemSettings.PhoneNumber
            mailBody = "<HTML><BODY><FONT face=Arial size=2>"

            Try
                ' The CRM record link is added only when the contact has a CRMID and a CRM path is
                ' configured. Company or contact page is chosen as in OpenContact.
                If Not String.IsNullOrEmpty(ItemSettings.Contact.CRMID) AndAlso Not String.IsNullOrEmpty(Config.AppConfigValues.CRMPath) Then
                    Dim tPath = Config.AppConfigValues.CRMPath

                    If tPath(tPath.Length - 1) <> "/" Then tPath &= "/"
                    If Not String.IsNullOrEmpty(Crm.CRMOrganisation) Then tPath &= $"{Crm.CRMOrganisation}/"
                    If ItemSettings.Contact.CompanyName = ItemSettings.Contact.FullName Then
                        tPath &= String.Format(STR_CompanyPath, ItemSettings.Contact.CRMID)
                    Else
                        tPath &= String.Format(STR_ConatctPath, ItemSettings.Contact.CRMID)
                    End If
                    mailBody &= $"<a href={tPath}>{My.Resources.LanguageStrings.Globals_Contacts}-Link</a>{"<br>"}{"<br>"}"
                    subjectName = ItemSettings.Contact.FullName
                End If
                If Not String.IsNullOrEmpty(ItemSettings.Contact.FullName) Then

                    'add name part to body
                    mailBody &= $"{My.Resources.LanguageStrings.EMail_Name}: {ItemSettings.Contact.FullName}{"<br>"}"
                    subjectName = ItemSettings.Contact.FullName
                End If
                If Not String.IsNullOrEmpty(ItemSettings.Contact.CompanyName) Then mailBody &= $"{My.Resources.LanguageStrings.EMail_Company}: {ItemSettings.Contact.CompanyName}{"<br>"}{"<br>"}"

            Catch
            End Try
            If Not String.IsNullOrEmpty(ItemSettings.PhoneNumber) Then
                mailBody &= $"{My.Resources.LanguageStrings.EMail_NumberCallBack}: {ItemSettings.PhoneNumber}{"<br>"}"
            End If
            ' Address details and the source attribution are added only for contacts that came
            ' from the web search.
            If ItemSettings.WebSearchAdress.IsNotEmptyOrWhiteSpace Then
                If Not String.IsNullOrEmpty(ItemSettings.Contact.Street) Then mailBody &= $"{My.Resources.LanguageStrings.Global_Street}: {ItemSettings.Contact.Street}{"<br>"}"
                If Not String.IsNullOrEmpty(ItemSettings.Contact.City) AndAlso Not String.IsNullOrEmpty(ItemSettings.Contact.PostalCode) Then mailBody &= $"{My.Resources.LanguageStrings.Global_City}: {ItemSettings.Contact.PostalCode} {ItemSettings.Contact.City}{"<br>"}"
                If Not String.IsNullOrEmpty(ItemSettings.Contact.EmailAddress) Then mailBody &= $"{My.Resources.LanguageStrings.Global_EMail}: {ItemSettings.Contact.EmailAddress}{"<br>"}"
                mailBody &= $"{"<br>"}{My.Resources.LanguageStrings.HtmlGoYello.FormatWith(ItemSettings.WebSearchAdress)}{"<br>"}{"<br>"}"

            End If

            mailBody &= "</FONT></BODY></HTML>"

            Try
                'create instance of Outlook
                Try
                    ' A failure to create the Outlook application is retried once. A second
                    ' failure falls to the outer handler, which shows the mail error message.
                    objApp = New Outlook.Application()
                Catch
                    objApp = New Outlook.Application()
                End Try
                'create new mail
                objItem = objApp.CreateItem(Outlook.OlItemType.olMailItem)

                'insert data
                With objItem
                    .Subject = My.Resources.LanguageStrings.EMail_Subject.FormatWith(subjectName)
                    .HTMLBody = mailBody

                    ' Displays the mail window so the user can edit and send it; nothing is sent
                    ' automatically.
                    .GetInspector.Activate()
                End With
            Catch ex As Exception
                My.Resources.LanguageStrings.ErrorCreateMail.ShowMsgBox(MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Sub
#End Region

#Region "Task"


        Public Sub CreateTask() Implements IWorkerItem.CreateTask
            CreateTask(True)
        End Sub

        ''' <summary>
        ''' In this item type, creating a task only records that a task was made.
        ''' </summary>
        Public Sub CreateTask(ByVal showItemAfterCreation As Boolean) Implements IWorkerItem.CreateTask
            TaskCreated = True
        End Sub

        Public Sub OpenOITask() Implements IWorkerItem.OpenOITask

        End Sub
        ''' <summary>
        ''' Creates the task only if none has been recorded yet.
        ''' </summary>
        Public Sub OpenTask() Implements IWorkerItem.OpenTask
            If TaskCreated Then

            Else
                CreateTask()
            End If
        End Sub

#End Region

    End Class

#Region "OL Worker"
    ''' <summary>
    ''' Outlook version of the call item. It creates contacts, journal entries, tasks and mails
    ''' through OLNew or interop, and measures the call with a stopwatch.
    ''' </summary>
    Public Class OlWorkerItem
        Implements IWorkerItem
        ''' <summary>
        ''' Each item has its own OLNew connector, which is used for all Outlook operations of the
        ''' call.
        ''' </summary>
        Private ReadOnly outlookConnector As New OLNew

        ''' <summary>
        ''' Shortcut to ItemSettings.Contact: reads and writes go straight to the settings.
        ''' </summary>
        Public Property Contact As ContactItem
            Get
                Return ItemSettings.Contact
            End Get
            Set(value As ContactItem)
                ItemSettings.Contact = value
            End Set
        End Property

        Public Property Journal As JournalItem

        Private _ItemSettings As IWorkerItem.Settings

        ''' <summary>
        ''' Created on first read, so this item never returns Nothing for its settings unless
        ''' Nothing is assigned.
        ''' </summary>
        Public Property ItemSettings As IWorkerItem.Settings Implements IWorkerItem.ItemSettings
            Get
                If _ItemSettings Is Nothing Then
                    _ItemSettings = New IWorkerItem.Settings
                End If
                Return _ItemSettings
            End Get
            Set(value As IWorkerItem.Settings)
                _ItemSettings = value
            End Set
        End Property

        Public Property CallID As Integer Implements IWorkerItem.CallID

        Private ReadOnly timer As New Stopwatch()

        Public Sub OpenContact() Implements IWorkerItem.OpenContact
            OpenContact(True)
        End Sub


        ''' <summary>
        ''' Creates the contact when there is none, or when it has no EntryID and was not created.
        ''' Otherwise it opens it by its IDs. The argument is not used here.
        ''' </summary>
        Public Sub OpenContact(ByVal createNewContact As Boolean)
            Try
                If Contact.IsNull OrElse (Contact.EntryID.IsEmptyOrWhiteSpace AndAlso Not Contact.Created) Then
                    CreateContact()
                Else
                    outlookConnector.OpenByContactID(Contact.ContactID, Contact.EntryID, Contact.OIContactID)
                End If
            Catch ex As Exception
                Logging.AddError(Me, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Creates the Outlook contact from the call settings and adds it to the local number
        ''' index. A failure shows a hint to check the Outlook profile, together with the error
        ''' text.
        ''' </summary>
        Public Sub CreateContact() Implements IWorkerItem.CreateContact
            Try
                ' A contact that already has an EntryID exists in Outlook, so nothing is done.
                If Contact IsNot Nothing AndAlso Contact.EntryID.IsNotEmptyOrWhiteSpace Then Return
                ' With no contact at all, a stub holding only the call's phone number is created
                ' first.
                If Contact Is Nothing Then Contact = New ContactItem With {.TelephoneNumber = ItemSettings.PhoneNumber}
                If Contact.Created Then Return
                OLNew.CreateContact(Me.ItemSettings)
                ' Adds the new contact to the stored contacts table, so that it is part of the
                ' saved index.
                AddContact()
            Catch ex As Exception
                ShowMsgBox($"{My.Resources.LanguageStrings.OLWorkerItem_CheckProfile}{vbNewLine}{vbNewLine}{ex.Message}")
                Logging.Save(ex, Me)
            End Try
        End Sub

        ''' <summary>
        ''' Builds a journal entry for the call and saves it through OLNew or directly through
        ''' interop. In every case the item becomes the main form's latest item.
        ''' </summary>
        Public Sub CreateJournal(Optional ByVal connected As Boolean = False) Implements IWorkerItem.CreateJournal
            Try
                ' Goes on only if the contact is not the one FindContact marked "Intern" and no
                ' journal with a JournalID exists yet.
                If Not ((ItemSettings.Contact Is Nothing OrElse ItemSettings.Contact.FullName <> "Intern") AndAlso (Journal Is Nothing OrElse Journal.JournalID Is Nothing)) Then Return
                ' Without a configured journal folder EntryID, no entry is made.
                If String.IsNullOrWhiteSpace(Config.AppConfigValues.Journalfolder.Rows(0)("EntryID")) Then

                    Return
                End If

                Journal = New JournalItem()
                With Journal
                    .Subject = ItemSettings.GetSubjectJournal()
                    .Start = ItemSettings.CallStart
                    ' The direction category is added even when copying categories from contacts
                    ' is off, because the second argument is True.
                    If Not String.IsNullOrWhiteSpace(Config.AppConfigValues.CallCategorieIN) OrElse Not String.IsNullOrWhiteSpace(Config.AppConfigValues.CallCategorieOut) Then
                        If ItemSettings.Out Then
                            AddCategorieToJournal(Config.AppConfigValues.CallCategorieOut, True)
                        Else
                            AddCategorieToJournal(Config.AppConfigValues.CallCategorieIN, True)
                        End If
                    End If

                    Try
                        ' When the caller had several matches, every one with an EntryID is
                        ' linked. Otherwise only the single contact is linked.
                        If ItemSettings.Contacts IsNot Nothing Then
                            For Each c In ItemSettings.Contacts
                                If c IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(c.EntryID) Then
                                    Journal.LinkList.Add(c.EntryID)
                                End If
                            Next
                        Else
                            If Contact IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(Contact.EntryID) Then
                                Journal.LinkList.Add(Contact.EntryID)
                            Else

                                If ItemSettings.Contact.IsNotNull AndAlso ItemSettings.Contact.EntryID IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(ItemSettings.Contact.EntryID) Then
                                    Journal.LinkList.Add(ItemSettings.Contact.EntryID)
                                End If

                            End If
                        End If
                    Catch ex As Exception
                        Logging.Save(ex, Me)
                    End Try
                    ' A connected call starts with a duration of 1. StopJournal later replaces it
                    ' with the measured value.
                    If connected Then .Duration = 1
                End With

                ' With UseRDOAlternate set, the entry is written through interop instead of the
                ' connector.
                If UseRDOAlternate = False Then
                    outlookConnector.CreateJournal(ItemSettings, Journal, Contact)
                    'Verknüpfungsbug in Outlook, Fehler beim Laden umgehen
                Else

                    Dim objApp As Outlook.Application
                    objApp = New Outlook.Application

                    Dim objNameSpace As Outlook.NameSpace
                    objNameSpace = objApp.GetNamespace("MAPI")


                    Dim objJournalFolder _
                        As Outlook.Folder


                    ' The journal folder is looked up by the EntryID stored in the configured
                    ' folder row.
                    objJournalFolder = CType(objNameSpace.Session.GetFolderFromID(Config.AppConfigValues.Journalfolder.Rows(0)("EntryID")), Outlook.Folder)


                    Dim oJournal As Outlook.JournalItem

                    oJournal = CType(objJournalFolder.Items.Add, Outlook.JournalItem)

                    With oJournal
                        .Subject = Journal.Subject
                        .Start = Journal.Start
                        .Companies = Journal.Companies
                        .Categories = Journal.Categories
                        .Duration = Journal.Duration
                        ' Links are resolved by EntryID. The first failure ends the loop, and
                        ' links added up to then are kept.
                        Try

                            For Each c In Journal.LinkList
                                oJournal.Links.Add(objNameSpace.Session.GetItemFromID(c))
                            Next
                        Catch ex As Exception

                        End Try

                        ' Saved before display, so the entry exists even if the window is closed
                        ' without saving.
                        .Save()
                        If ItemSettings.OpenJournal Then oJournal.Display()
                    End With


                End If

            Catch ex As Exception
                Logging.Save(ex, Me)
            Finally
                frmMain.lastitem = Me
            End Try
        End Sub

        ''' <summary>
        ''' Appends a category to the journal's semicolon-separated list unless it is already there.
        ''' Example: "A; B" plus "B" stays the same, while plus "C" becomes "A; B;C".
        ''' </summary>
        Private Sub AddCategorieToJournal(ByVal categorie As String, Optional ByVal AddCatUnlessSetings As Boolean = False)
            If String.IsNullOrWhiteSpace(categorie) OrElse Journal Is Nothing Then Return
            ' Runs when the contact-category setting is on or the caller forces it.
            If Config.AppConfigValues.AddCategoriesFromContactToJournal OrElse AddCatUnlessSetings Then


                Dim cats As New List(Of String)
                If Journal.Categories IsNot Nothing Then
                    ' Existing names are split on ';' and trimmed, so spaces around separators do
                    ' not hide a duplicate.
                    For Each cat In Journal.Categories.Split(";")
                        If Not String.IsNullOrWhiteSpace(cat) Then cats.Add(cat.Trim)
                    Next
                End If
                If String.IsNullOrWhiteSpace(Journal.Categories) Then
                    Journal.Categories &= categorie
                Else
                    Dim contaisStandard As Boolean = False
                    For cc = 0 To cats.Count - 1
                        If cats(cc) = categorie Then
                            contaisStandard = True
                            Exit For
                        End If
                    Next

                    If Not contaisStandard Then
                        Journal.Categories &= $";{categorie}"
                        cats.Add(categorie)
                    End If
                End If
            End If
        End Sub


        ''' <summary>
        ''' Does nothing unless zero-duration entries are allowed or the caller forces it. It
        ''' creates the entry if missing, then opens it by JournalID.
        ''' </summary>
        Public Sub OpenJournal(Optional ByVal ForceCreation As Boolean = False) Implements IWorkerItem.OpenJournal
            Try
                If Not Config.AppConfigValues.AddNullJournalEntries AndAlso Not ForceCreation Then Return
                ' An entry without an EntryID counts as not yet saved, so CreateJournal is tried.
                ' CreateJournal itself skips the work when a JournalID already exists.
                If Journal Is Nothing OrElse Journal.EntryID Is Nothing Then CreateJournal()
                If Journal IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(Journal.JournalID) Then outlookConnector.OpenByJournalID(Journal.JournalID)
            Catch ex As Exception
                Logging.Save(ex, Nothing, MsgBoxStyle.Critical)
            End Try
        End Sub

        ''' <summary>
        ''' Restarts the stopwatch for this call, unless the journal is meant to be opened.
        ''' </summary>
        Public Sub StartJournal() Implements IWorkerItem.StartJournal
            Try
                If ItemSettings.OpenJournal Then Return
                ' A running timer means the call is being started again. In that case the journal
                ' of the second-newest item in Items is stopped first, and with fewer than two
                ' items the index fails and the error is logged.
                If timer.IsRunning Then

                    Worker.Items(Worker.Items.Count - 2).StopJournal()
                End If

                ' Restart resets the elapsed time, so the duration counts from this call only.
                timer.Restart()
            Catch ex As Exception
                Logging.Save(ex, "OlWorkerItem-StartJournal")
            End Try
        End Sub

        ''' <summary>
        ''' Stops timing, creates or discards the journal as needed, and stores the duration in the
        ''' entry and in the main form's list of recent calls.
        ''' </summary>
        Public Sub StopJournal() Implements IWorkerItem.StopJournal
            Try
                If Not timer.IsRunning Then Return
                ' The duration before the update decides whether the entry must be saved again.
                ' With no journal it is Nothing.
                Dim oldDurationJournal = Journal?.Duration
                timer.Stop()
                ' A timer that never ticked means no call time, so CheckJournal may delete a
                ' zero-length entry.
                If timer.ElapsedTicks = 0 Then
                    CheckJournal()
                ElseIf Journal Is Nothing AndAlso ItemSettings.CreateJournal Then
                    CreateJournal()
                End If

                If Journal IsNot Nothing Then
                    ' Any time at all counts as 1 minute. Over a minute, the duration becomes the
                    ' elapsed minutes plus one; 30 s gives 1.
                    If timer.Elapsed.TotalSeconds > 0 Then Journal.Duration = 1
                    If timer.Elapsed.TotalMinutes > 1 Then Journal.Duration = timer.Elapsed.TotalMinutes + 1
                    timer.Reset()

                    ' The entry is saved only when the duration changed. If the old value was
                    ' Nothing, the comparison gives Nothing, If treats that as False, and nothing
                    ' is sent.
                    If oldDurationJournal <> Journal.Duration Then

                        outlookConnector.SetJournalDuration(Journal)
                    End If

                    ' Every recent call with the same internal call ID shows the journal duration
                    ' in minutes.
                    For Each ci As CallInfo In frmMain.LastCalls
                        If ci.IntCallID = ItemSettings.IntCallID Then

                            ci.Duration = New TimeSpan(0, Journal.Duration, 0)
                        End If
                    Next
                End If
            Catch ex As Exception
                Logging.Save(ex, "OlWorkerItem-StopJournal")
            End Try
        End Sub

        ''' <summary>
        ''' Deletes an entry that has no duration and no measured time when zero-duration entries
        ''' are not allowed, and then forgets it.
        ''' </summary>
        Public Sub CheckJournal() Implements IWorkerItem.CheckJournal
            If Journal Is Nothing Then Return

            Try
                If Journal.Duration = 0 AndAlso Not frmMain.Config.AppConfigValues.AddNullJournalEntries AndAlso timer.ElapsedTicks = 0 Then
                    outlookConnector.DeleteJournal(Journal.JournalID, Journal.Start, Journal.Subject)
                    Journal = Nothing
                End If
            Catch ex As Exception
                Logging.Save(ex, "OlWorkerItem-CheckJournal")
            End Try
        End Sub

#Region "Task"

        Public Sub CreateTask() Implements IWorkerItem.CreateTask
            CreateTask(True)
        End Sub

        ''' <summary>
        ''' Creates the Outlook task through the connector and records it. Errors are logged without
        ''' a message.
        ''' </summary>
        Public Sub CreateTask(ByVal showItemAfterCreation As Boolean) Implements IWorkerItem.CreateTask
            Try
                outlookConnector.CreateTask(ItemSettings, showItemAfterCreation)
                TaskCreated = True
            Catch ex As Exception
                Logging.Save(ex, Me)
            End Try
        End Sub

        ''' <summary>
        ''' After the warning, a task is still created again.
        ''' </summary>
        Public Sub OpenTask() Implements IWorkerItem.OpenTask
            Try
                If TaskCreated Then
                    My.Resources.LanguageStrings.TaskAlreadyCreated.ShowMsgBox()
                End If
                CreateTask()
            Catch ex As Exception
                Logging.Save(ex, Me)
            End Try
        End Sub


        Public Sub OpenOITask() Implements IWorkerItem.OpenOITask
            ' This only warns. Without IsElledexInstalled nothing is created.
            If OITaskCreated Then
                My.Resources.LanguageStrings.TaskAlreadyCreated.ShowMsgBox()
            End If
            If Not IsElledexInstalled() Then
                Call "Diese Funktion ist nur mit Outlook Elledex verfügbar. Für mehr Informationen über Outlook Elledex besuchen Sie bitte die Website www.addin-vendor.example".ShowMsgBox()
                Return
            End If
            outlookConnector.CreateOITask(ItemSettings)
            OITaskCreated = True
        End Sub

        Public Property TaskCreated As Boolean
        Public Property OITaskCreated As Boolean
#End Region

#Region "Search"

        ''' <summary>
        ''' Resolves the caller from the local number index. When several contacts match, it filters
        ''' them and returns the list for a choice. WorkOptions runs only when no explicit selection
        ''' was made and the number is known.
        ''' </summary>
        Public Function FindContact(info As CallInfo) As ContactItem() Implements IWorkerItem.FindContact
            Dim res() As ContactItem = Nothing
            Try
                If info.Number <> My.Resources.LanguageStrings.Global_UnknownNumber Then
                    res = NumberHelper.FindNumber(info.Number)

                    ' A nonzero IndexCount within range selects that hit. It is marked "Intern" so
                    ' that CreateJournal skips it, and no list is returned.
                    If info.IndexCount <= res.Length - 1 AndAlso info.IndexCount <> 0 Then
                        ItemSettings.Contact = res(info.IndexCount)
                        ' Overwrites the chosen contact's full name, so later uses show "Intern"
                        ' instead of the real name.
                        ItemSettings.Contact.FullName = "Intern"
                        res = Nothing
                    Else
                        Try
                            ' With several hits, entries from the address book or tagged
                            ' ElledexSync are dropped. If that removes all of them, the full list
                            ' is kept. Contacts is filled only when there are several hits.
                            If res.Length > 1 Then
                                ItemSettings.Contacts = New List(Of ContactItem)
                                If res IsNot Nothing AndAlso res.Count > 1 Then
                                    Dim list As New List(Of ContactItem)
                                    For Each hit In res
                                        If hit.FullName.Contains("(Adressbuch)") = False AndAlso hit.Categories.Contains("ElledexSync") = False Then
                                            list.Add(hit)
                                        End If
                                    Next
                                    If list.Count > 0 Then res = list.ToArray
                                End If
                                ItemSettings.Contacts.AddRange(res)
                            End If
                            ItemSettings.Contact = res(0)
                        Catch ex As Exception
                            ItemSettings.Contact = New ContactItem With {.TelephoneNumber = My.Resources.LanguageStrings.Global_UnknownNumber}
                        Finally

                            ' Runs whether or not a hit was found. An incoming call with no
                            ' Outlook entry, a known number and flagLic set gets the web lookup
                            ' before WorkOptions.
                            If ItemSettings.Contact.EntryID = "" And Not info.Out And info.Number <> My.Resources.LanguageStrings.Global_UnknownNumber And flagLic Then

                                FindContactFromWeb(info.Number.ToString(), ItemSettings)

                            End If
                            WorkOptions(info.Search, info.Connected)
                        End Try
                    End If
                Else
                    ' An unknown number gets a placeholder contact, and none of the work options
                    ' run.
                    ItemSettings.Contact = New ContactItem With {.TelephoneNumber = My.Resources.LanguageStrings.Global_UnknownNumber}
                End If
            Catch ex As Exception
                Logging.AddError(Me, ex)
            End Try

            ' Only more than one remaining hit returns an array. After filtering, this can be
            ' fewer hits than were found.
            If res Is Nothing Then
                Return Nothing
            Else
                If res.Length > 1 Then Return res
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Applies the call settings: creating the contact, opening it, the mail, the journal, and
        ''' a task. Each step is gated by connection state and settings.
        ''' </summary>
        Public Sub WorkOptions(ByVal search As Boolean, Optional ByVal connected As Boolean = False) Implements IWorkerItem.WorkOptions
            Try
                With ItemSettings
                    If Not search Then
                        ' The condition reduces to AddNullDurationContacts Xor connected. With the
                        ' setting on, unconnected calls qualify and connected ones do not; with it
                        ' off, only connected calls qualify.
                        If .CreateContact AndAlso (Not (Not Config.AppConfigValues.AddNullDurationContacts OrElse connected) OrElse (
                                                  connected AndAlso Not Config.AppConfigValues.AddNullDurationContacts)) Then CreateContact()
                    End If

                    ' Uses the same Xor gate as creation. A contact is opened only if it already
                    ' has an EntryID.
                    If .OpenContact Then
                        If .OpenContact AndAlso (Not (Not Config.AppConfigValues.AddNullDurationContacts OrElse connected) OrElse (
                                                  connected AndAlso Not Config.AppConfigValues.AddNullDurationContacts)) Then
                            If .Contact IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(.Contact.EntryID) Then OpenContact(False)
                        End If
                    End If

                    ' In this item type, mails are made only for connected calls.
                    If Config.AppConfigValues.CreateEMailOnCall AndAlso connected Then OpenEmail()
                    If Not search Then
                        ' Uses the same Xor gate with AddNullJournalEntries. OpenJournal also
                        ' leads to creating the entry, and the connected flag sets its starting
                        ' duration.
                        If (.CreateJournal OrElse .OpenJournal) AndAlso (Not (Not Config.AppConfigValues.AddNullJournalEntries OrElse
                                                                          connected) OrElse (
                                                                              connected AndAlso
                                                                          Not Config.AppConfigValues.AddNullJournalEntries)) Then
                            CreateJournal(connected)
                        End If
                    End If

                    ' Tasks are made only for connected calls, preferring CreateOITask when
                    ' IsElledexInstalled.
                    If Config.AppConfigValues.CreateTask AndAlso connected Then
                        If IsElledexInstalled() Then
                            OpenOITask()
                        Else
                            CreateTask()
                        End If

                    End If
                End With
            Catch ex As Exception
                Logging.Save(ex, Me)
            End Try
        End Sub
#End Region
#Region "Methodes"

        ''' <summary>
        ''' Releases a COM object until its reference count reaches zero and then clears the
        ''' caller's variable. Release errors of type SystemException are ignored.
        ''' </summary>
        Public Shared Sub ReleaseComObject(ByRef obj As Object)
            Try
                If obj Is Nothing Then Return
                Dim ret As Integer = 0
                ' ReleaseComObject returns the remaining count, so looping until 0 drops every
                ' reference this runtime wrapper holds.
                Do
                    ret = System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                Loop While ret > 0
            Catch ex As System.SystemException

            Finally
                ' The variable is passed ByRef, so the caller's reference is cleared even when
                ' releasing fails.
                obj = Nothing
            End Try
        End Sub

#End Region

#Region "Mail"

        ''' <summary>
        ''' Builds an HTML note from the contact and call details, and hands it to the connector as
        ''' an HTML mail.
        ''' </summary>
        Public Sub OpenEmail() Implements IWorkerItem.OpenEmail
            Try

                Dim pName As String = ItemSettings.PhoneNumber
                Dim mailBody As String = "<HTML><BODY><FONT face=Arial size=2>"
                ' The subject name prefers the contact's full name, then its company name, and
                ' falls back to the phone number.
                If Contact IsNot Nothing AndAlso Not String.IsNullOrEmpty(Contact.FullName) Then
                    mailBody &= $"{My.Resources.LanguageStrings.EMail_Name}: {Contact.FullName}{"<br>"}"
                    pName = Contact.FullName
                ElseIf Not String.IsNullOrEmpty(ItemSettings.Contact.FullName) Then
                    mailBody &= $"{My.Resources.LanguageStrings.EMail_Name}: {ItemSettings.Contact.FullName}{"<br>"}"
                    pName = ItemSettings.Contact.FullName
                End If
                If Contact IsNot Nothing AndAlso Not String.IsNullOrEmpty(Contact.CompanyName) Then
                    mailBody &= $"{My.Resources.LanguageStrings.EMail_Company}: {Contact.CompanyName}{"<br>"}"
                    If pName = ItemSettings.PhoneNumber Then pName = Contact.CompanyName
                ElseIf Not String.IsNullOrEmpty(ItemSettings.Contact.CompanyName) Then
                    mailBody &= $"{My.Resources.LanguageStrings.EMail_Company}: {ItemSettings.Contact.CompanyName}{"<br>"}"
                    If pName = ItemSettings.PhoneNumber Then pName = ItemSettings.Contact.CompanyName
                End If


                If Contact IsNot Nothing AndAlso Not String.IsNullOrEmpty(Contact.Mobil) Then
                    mailBody &= $"{My.Resources.LanguageStrings.EMail_MobilTelephoneNumber}: {Contact.Mobil}{"<br>"}"
                End If
                If Not String.IsNullOrEmpty(ItemSettings.PhoneNumber) Then
                    mailBody &= "<br>" & My.Resources.LanguageStrings.EMail_NumberCallBack & ": " & ItemSettings.PhoneNumber & "<br><br><br>"

                End If

                ' Street with house number, city and e-mail are added only for contacts that came
                ' from the web search, followed by the source attribution.
                If ItemSettings.WebSearchAdress.IsNotEmptyOrWhiteSpace Then
                    If Not String.IsNullOrEmpty(ItemSettings.Contact.Street) Then mailBody &= $"{My.Resources.LanguageStrings.Global_Street}: {ItemSettings.Contact.Street} {ItemSettings.Contact.HouseNumber}{"<br>"}"
                    If Not String.IsNullOrEmpty(ItemSettings.Contact.City) AndAlso Not String.IsNullOrEmpty(ItemSettings.Contact.PostalCode) Then mailBody &= $"{My.Resources.LanguageStrings.Global_City}: {ItemSettings.Contact.PostalCode} {ItemSettings.Contact.City}{"<br>"}"
                    If Not String.IsNullOrEmpty(ItemSettings.Contact.EmailAddress) Then mailBody &= $"{My.Resources.LanguageStrings.Global_EMail}: {ItemSettings.Contact.EmailAddress}{"<br>"}"
                    mailBody &= $"{"<br>"}{My.Resources.LanguageStrings.HtmlGoYello.FormatWith(ItemSettings.WebSearchAdress)}{"<br>"}{"<br>"}"

                End If
                mailBody &= "</FONT></BODY></HTML>"

                'create instance of Outlook

                outlookConnector.CreateMail(mailBody,
                    My.Resources.LanguageStrings.EMail_Subject.FormatWith(pName), "", Outlook.OlBodyFormat.olFormatHTML)

            Catch ex As Exception
                ' Failures are logged as critical, together with the mail error text.
                Logging.Save(ex, Me, MsgBoxStyle.Critical, My.Resources.LanguageStrings.ErrorCreateMail)
            End Try
        End Sub

#End Region

        ''' <summary>
        ''' Appends the new contact to the stored contacts table, so that its number is in the saved
        ''' index, and saves the table.
        ''' </summary>
        Private Sub AddContact()
            Try
                Dim dt = NumberHelper.ReadContactsDataTable
                Dim _row = dt.NewRow
                _row("FullName") = Contact.FullName
                ' The number is normalised with CheckNewNumber before it is stored.
                _row("BusinessTelephoneNumber") = CheckNewNumber(Contact.TelephoneNumber)
                _row("CompanyName") = Contact.CompanyName
                _row("ENTRYID") = Contact.EntryID
                dt.Rows.Add(_row)
                dt.AcceptChanges()
                NumberHelper.SaveContactsDataTable(dt)
            Catch ex As Exception
                Logging.Save(ex, Me, , "OlWorkItem-AddContact")
            End Try
        End Sub

        ''' <summary>
        ''' Numbers without a leading 0 or +, and not blank or unknown, get the contact's area code
        ''' placed in front before formatting. All others are only reduced with GetPureNumber.
        ''' </summary>
        Public Function CheckNewNumber(ByVal number As String) As String
            Try
                If Not number.StartsWith("0") AndAlso Not String.IsNullOrWhiteSpace(number) AndAlso number.Trim <> My.Resources.LanguageStrings.Global_UnknownNumber AndAlso Not number.StartsWith("+") Then
                    Return NumberHelper.GetPureNumber(NumberHelper.Format_Nr("{0} - {1}".FormatWith(ItemSettings.Contact.AreaCode, number), False))
                Else
                    Return NumberHelper.GetPureNumber(number)
                End If
            Catch
            End Try
            ' If formatting throws, the number is returned unchanged.
            Return number
        End Function

    End Class
#End Region

    ''' <summary>
    ''' Selects which CRM page path OpenItem appends, and prefixes the browser tab title.
    ''' </summary>
    Public Enum eItemSender
        Contact
        Company
        Journal
    End Enum


End Class
