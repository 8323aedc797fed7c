' Wraps a Dynamics CRM organization service so the caller can connect, create contacts, company
' accounts and phone calls, change a call's duration or parties, and load all contacts and
' accounts into a DataTable. ConnectToCrmWebSerivce has to succeed first: it fills the shared
' CRMService field and UserID, and the other methods check that field and raise
' AuthentificationError, directly or through NoCRMService, when it is Nothing. Creating a call or
' linking a contact goes through the GUID search helpers, whose results become ActivityParty
' arrays for the call's From and To lists. Server errors are mostly caught and turned into
' Nothing, an empty string or a message box.
Imports Microsoft.Xrm.Sdk
Imports Microsoft.Xrm.Sdk.Query
Imports Microsoft.Xrm.Sdk.Client
Imports Microsoft.Crm.Sdk
Imports Microsoft.Crm.Sdk.Messages
Imports Microsoft.Crm.Sdk.Samples
Imports System.Windows
Public Class CRMV6
    Public Event Results(ByVal results As DataTable)
    ''' <summary>
    ''' Raised by every method that finds CRMService is Nothing, in place of calling the server.
    ''' </summary>
    Public Event AuthentificationError()
    Public Event DomainChanged(ByVal newDomain As String)
    Public Event SetPhoneCallGUIDComplete(ByVal phoneCallGUID As String)
    ''' <summary>
    ''' Holds the WhoAmI user id as text after a successful connect; CreatePhoneCall adds the
    ''' current user as a party only when this is not empty.
    ''' </summary>
    Public Property UserID As String
    ''' <summary>
    ''' This is Nothing until ConnectToCrmWebSerivce runs. Each method checks it and raises
    ''' AuthentificationError instead of calling the server. ServerConnection hands back either the SDK's
    ''' OrganizationServiceProxy or its stand-in's organization service, so the field takes the interface.
    ''' </summary>
    Private CRMService As IOrganizationService

    ' Microsoft SDK
    Friend Function ConnectToCrmWebSerivce(server As String, _
                                           user As String, _
                                           pass As String, _
                                           organisation As String) As Boolean
        ' Returns True only when the proxy was built and a WhoAmI request succeeded; any exception
        ' on the way gives False.
        Try


            Dim serverConfig As ServerConnection.Configuration
            Dim conn As New ServerConnection
            ' The configuration comes from ServerConnection; the arguments below only override its
            ' organization address and Windows credentials.
            serverConfig = conn.GetServerConfiguration()
            ' A given server and organisation name the organization service, and a given user its
            ' login; the configuration supplies what is not given.
            If Not String.IsNullOrEmpty(server) Then serverConfig.OrganizationUri = New Uri(String.Format("{0}/{1}/XRMServices/2011/Organization.svc", server.TrimEnd("/"c), organisation))
            If Not String.IsNullOrEmpty(user) Then serverConfig.Credentials.Windows.ClientCredential = New Net.NetworkCredential(user, pass)

            CRMService = ServerConnection.GetOrganizationProxy(serverConfig)
            ' Proxy types make RetrieveMultiple return Account, Contact and PhoneCall instances.
            ' The typed For Each loops and the DirectCast in SetPhoneCallContact rely on that.
            ' (The stand-in's service always hands back the early-bound classes.)
            Dim proxy = TryCast(CRMService, Client.OrganizationServiceProxy)
            If proxy IsNot Nothing Then proxy.EnableProxyTypes()
            ' This is the first request sent with the proxy. If it fails, the function returns
            ' False, UserID keeps its previous value and the proxy is dropped.
            Dim resp = CRMService.Execute(New WhoAmIRequest)
            Dim aResp = CType(resp, WhoAmIResponse)
            ' The user id is kept as text and later only compared with the empty string in
            ' CreatePhoneCall.
            UserID = aResp.UserId.ToString

            Return True
        Catch ex As Exception
            ' Clearing the field makes every later call raise AuthentificationError instead of
            ' reaching a proxy that could not answer.
            CRMService = Nothing
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Sends a PhoneCall holding only the activity id and duration, so Update changes the duration
    ''' and leaves the other stored fields of the call as they are.
    ''' </summary>
    Public Sub SetPhoneCallDuration(phoneCallGuid As String, duration As Integer)
        If CRMService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return
        End If
        If phoneCallGuid Is Nothing Then Return
        If System.String.IsNullOrEmpty(phoneCallGuid) Then Return
        Dim pcall As PhoneCall
        Dim gPCall As Guid

        pcall = New PhoneCall
        ' A string that is not a valid GUID makes the Guid constructor throw, and nothing here
        ' catches it, so the caller receives the exception.
        gPCall = New Guid(phoneCallGuid)
        pcall.ActualDurationMinutes = duration
        pcall.ActivityId = gPCall
        CRMService.Update(pcall)

    End Sub


    ''' <summary>
    ''' Adds the given contact as the other party of an existing call: into To when the stored call
    ''' is outgoing, into From when it is incoming; it silently does nothing when either record is
    ''' not found.
    ''' </summary>
    Public Sub SetPhoneCallContact(phoneCallGuid As String, contactGuid As String)
        If CRMService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return
        End If
        If (String.IsNullOrEmpty(phoneCallGuid) OrElse _
            String.IsNullOrEmpty(contactGuid)) Then Return
        ' Both lookups run before the Try, so a server error during them reaches the caller, while
        ' errors after this point are swallowed.
        Dim pCallCol As EntityCollection = SearchPhoneCallGUID(phoneCallGuid)
        Dim contactCol As EntityCollection = SearchContactGUID(contactGuid)
        Try
            If (pCallCol Is Nothing OrElse _
               pCallCol.Entities.Count < 1 OrElse _
                pCallCol(0).Id.ToString() <> phoneCallGuid OrElse _
                contactCol Is Nothing OrElse _
                contactCol.Entities.Count < 1) Then Return
            Dim storedCall = DirectCast(pCallCol(0), PhoneCall)
            ' A fresh PhoneCall with only the id and one party list is sent, so Update replaces
            ' just that list on the stored call.
            Dim pCallUpdate = New PhoneCall
            pCallUpdate.ActivityId = New Guid(phoneCallGuid)
            ' DirectionCode comes from the directioncode column that SearchPhoneCallGUID requests;
            ' True marks an outgoing call, whose other party belongs in To.
            If storedCall.DirectionCode.Value Then
                pCallUpdate.[To] = ConvertEntityCollectionToActivityPartyArray(contactCol)
            Else
                pCallUpdate.From = ConvertEntityCollectionToActivityPartyArray(contactCol)
            End If

            CRMService.Update(pCallUpdate)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the new contact's id as text, or Nothing when there is no connection, no input or
    ''' the create fails.
    ''' </summary>
    Friend Function CreateContact(contact As ContactItem) As String
        If CRMService Is Nothing Then
            Return NoCRMService()
        End If
        If contact Is Nothing Then
            Return Nothing
        End If

        Dim crmContact As New Contact
        With crmContact
            .FirstName = contact.Firstname
            .LastName = contact.Lastname
            .WebSiteUrl = contact.Url
            .Address1_Telephone1 = contact.TelephoneNumber
            .Address1_City = contact.City
            .Address1_PostalCode = contact.PostalCode
            .EMailAddress1 = contact.EmailAddress
            ' Street and house number are joined with a space, so two empty parts give a single
            ' space as the address line.
            .Address1_Line1 = String.Format("{0} {1}", contact.Street, contact.HouseNumber)
            ' In Visual Basic a Nothing string equals "", so a missing company name also takes the
            ' Else branch and stores the number as Telephone2.
            If contact.CompanyName <> "" Then
                .Telephone1 = contact.TelephoneNumber
                .Address1_Name = contact.CompanyName
                ' Links the contact to an account whose name matches the company, creating one
                ' when none exists; when that fails the contact is created without a parent.
                Dim alias_account = GetOrCreateCompanyAliasAccount(contact)
                If Not alias_account Is Nothing Then
                    .ParentCustomerId = New EntityReference With {.Id = alias_account.Id,
                                                                  .LogicalName = alias_account.LogicalName,
                                                                  .Name = alias_account.Name}
                End If
            Else
                .Telephone2 = contact.TelephoneNumber
            End If
        End With

        Try

            Return CRMService.Create(crmContact).ToString()
        Catch ex As Exception
            ' A failed create shows the localized message and falls through to return Nothing.
            MsgBox(My.Resources.LanguageStrings.serverUnavaliable)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Loads every account and returns the first whose name equals the company name, so with
    ''' duplicate names the earliest in the result wins; otherwise it creates a new account.
    ''' </summary>
    Private Function GetOrCreateCompanyAliasAccount(contact As ContactItem) As Account
        If contact Is Nothing Then
            Return Nothing
        End If
        Dim acoll = GetAllAcounts()
        If Not acoll Is Nothing Then
            For Each account As Account In acoll.Entities
                If account.Name = contact.CompanyName Then
                    Return account
                End If
            Next
        End If
        Try

            ' CreateCompanyAliasAccount catches server errors itself and returns Nothing, which
            ' then reaches the caller through this line.
            Return CreateCompanyAliasAccount(contact)
        Catch ex As Exception

        End Try
        Return Nothing

    End Function
    ''' <summary>
    ''' Creates an account from the contact's company and address data and returns it with its new
    ''' Id set, or Nothing when there is no connection, no usable name or the create fails.
    ''' </summary>
    Public Function CreateCompanyAliasAccount(contact As ContactItem) As Account
        If CRMService Is Nothing Then
            Return NoCRMService()
        End If

        ' A name made only of whitespace counts as missing, so no account is created for it.
        If contact Is Nothing OrElse contact.CompanyName Is Nothing OrElse
           String.IsNullOrWhiteSpace(contact.CompanyName) Then
            Return Nothing
        End If

        Dim crmAccount As New Account
        With crmAccount
            .Name = contact.CompanyName
            .WebSiteURL = contact.Url
            .Address1_Telephone1 = contact.TelephoneNumber
            .Address1_City = contact.City
            .Address1_PostalCode = contact.PostalCode
            .Address1_Line1 = String.Format("{0} {1}", contact.Street, contact.HouseNumber)
            .Telephone1 = contact.TelephoneNumber
            .Address1_Name = contact.CompanyName
        End With

        Try
            ' The id returned by Create is stored on the object so callers can build an
            ' EntityReference from it.
            crmAccount.Id = CRMService.Create(crmAccount)
            If Not String.IsNullOrWhiteSpace(crmAccount.Id.ToString()) Then
                Return crmAccount
            End If
        Catch ex As Exception
            MsgBox(My.Resources.LanguageStrings.serverUnavaliable)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the new call's id as text; it returns Nothing when there is no connection or no
    ''' data, and "" when any step inside the Try throws.
    ''' </summary>
    Friend Function CreatePhoneCall(callData As CallData) As String
        If CRMService Is Nothing Then
            Return NoCRMService()
        End If
        If callData Is Nothing Then
            Return Nothing
        End If

        Dim phoneCall As PhoneCall
        Dim coll As EntityCollection
        Dim caller As ActivityParty() = Nothing
        Dim called As ActivityParty() = Nothing

        Try

            phoneCall = New PhoneCall

            With phoneCall
                .ScheduledEnd = callData.StartTime.ToString("yyyy/MM/ddTHH:mm")
                .Subject = callData.Subject
                ' Calldirection True marks an outgoing call and also decides below which party
                ' goes into To and which into From.
                .DirectionCode = callData.Calldirection
                .ActualDurationMinutes = callData.Duration
                .PhoneNumber = callData.PhoneNumber
                .Description = callData.Description
            End With

            coll = SearchContactGUID(callData.ContactGuid)
            ' A GUID that names no contact may name an account, which is then the party.
            If coll IsNot Nothing AndAlso coll.Entities.Count = 0 Then coll = SearchAccountGUID(callData.ContactGuid)
            If Not coll Is Nothing AndAlso coll.Entities.Count > 0 Then
                called = ConvertEntityCollectionToActivityPartyArray(coll)
            End If

            ' The current user is asked again through WhoAmI rather than taken from UserID, and
            ' becomes the system user party of the call.
            If UserID <> ("") Then
                Dim resp = CRMService.Execute(New WhoAmIRequest)
                Dim aResp = CType(resp, WhoAmIResponse)
                caller = (New ActivityParty() {New ActivityParty() With {.PartyId = New EntityReference("systemuser", aResp.UserId)}})
            End If

            ' For an outgoing call the found contact or account goes into To and the user into
            ' From; for an incoming call the two are swapped.
            If (callData.Calldirection) Then
                SetPhoneCallFields(phoneCall, called, caller)
            Else
                SetPhoneCallFields(phoneCall, caller, called)
            End If

            Return CRMService.Create(phoneCall).ToString()
        Catch
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' The first array always goes to To and the second to From, whatever the argument names at the
    ''' call site; a Nothing array leaves that list unset.
    ''' </summary>
    Private Shared Sub SetPhoneCallFields(pCall As PhoneCall, called As ActivityParty(), caller As ActivityParty())
        If (pCall Is Nothing) Then
            Return
        End If

        If (called IsNot Nothing) Then
            pCall.[To] = called
        End If

        If (caller IsNot Nothing) Then
            pCall.From = caller
        End If
    End Sub
    ''' <summary>
    ''' Queries accounts whose accountid equals the given text, returning name and id; a GUID naming
    ''' no account gives an empty collection, not Nothing.
    ''' </summary>
    Private Function SearchAccountGUID(GUID As String) As EntityCollection
        If CRMService Is Nothing Then
            ' NoCRMService returns an Object Nothing, which converts to a Nothing EntityCollection
            ' here.
            Return NoCRMService()
        End If
        If GUID Is Nothing OrElse String.IsNullOrWhiteSpace(GUID) Then
            Return Nothing
        End If
        Dim cols As ColumnSet = New ColumnSet()
        Dim con As ConditionExpression = New ConditionExpression()
        Dim filter As FilterExpression = New FilterExpression()
        Dim query As QueryExpression = New QueryExpression()

        cols.AddColumns("name", "accountid")
        With con
            .AttributeName = "accountid"
            .Operator = ConditionOperator.Equal
            .Values.Add(GUID)
        End With

        filter.Conditions.Add(con)

        With query
            .EntityName = CrmSdk.EntityName.account.ToString()
            .ColumnSet = cols
            .Criteria = filter
        End With

        Return CRMService.RetrieveMultiple(query)
    End Function
    ''' <summary>
    ''' Same lookup as SearchAccountGUID for contacts, returning fullname and contactid.
    ''' </summary>
    Friend Function SearchContactGUID(GUID As String) As EntityCollection
        If CRMService Is Nothing Then
            Return NoCRMService()
        End If
        If GUID Is Nothing OrElse String.IsNullOrWhiteSpace(GUID) Then
            Return Nothing
        End If
        If GUID Is Nothing OrElse String.IsNullOrWhiteSpace(GUID) Then
            Return Nothing
        End If
        Dim cols As ColumnSet = New ColumnSet()
        Dim con As ConditionExpression = New ConditionExpression()
        Dim filter As FilterExpression = New FilterExpression()
        Dim query As QueryExpression = New QueryExpression()

        cols.AddColumns("fullname", "contactid")
        With con
            .AttributeName = "contactid"
            .Operator = ConditionOperator.Equal
            .Values.Add(GUID)
        End With

        filter.Conditions.Add(con)

        With query
            .EntityName = CrmSdk.EntityName.contact.ToString()
            .ColumnSet = cols
            .Criteria = filter
        End With

        Return CRMService.RetrieveMultiple(query)
    End Function

    ''' <summary>
    ''' Fetches the phone call with the given activity id, including directioncode, which
    ''' SetPhoneCallContact reads to choose between To and From.
    ''' </summary>
    Friend Function SearchPhoneCallGUID(GUID As String) As EntityCollection
        If CRMService Is Nothing Then
            Return NoCRMService()
        End If
        If GUID Is Nothing OrElse String.IsNullOrWhiteSpace(GUID) Then
            Return Nothing
        End If

        Dim cols As ColumnSet = New ColumnSet()
        Dim cols2 As ColumnSet = New ColumnSet()
        Dim con As ConditionExpression = New ConditionExpression()
        Dim filter As FilterExpression = New FilterExpression()
        Dim filter2 As FilterExpression = New FilterExpression()
        Dim query As QueryExpression = New QueryExpression()

        cols.AddColumns("scheduledend", "activityid", "subject", "directioncode", "phonenumber", "actualdurationminutes", "scheduledend", "description")
        cols2.AddColumns("scheduledend", "activityid", "subject", "directioncode", "phonenumber", "actualdurationminutes", "scheduledend", "description")
        With con
            .AttributeName = "activityid"
            .Operator = ConditionOperator.Equal
            .Values.Add(GUID)
        End With
        filter.Conditions.Add(con)
        filter2.Conditions.Add(con)


        With query
            .EntityName = CrmSdk.EntityName.phonecall.ToString()
            .ColumnSet = cols
            .Criteria = filter
        End With

        Return CRMService.RetrieveMultiple(query)
    End Function

    ''' <summary>
    ''' Without criteria the query returns contacts of every kind; the columns are the phone fields,
    ''' the parent customer and the address name that the DataTable builder reads.
    ''' </summary>
    Friend Function GetAllContacts() As EntityCollection
        If CRMService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return Nothing
        End If
        Dim cols As ColumnSet = New ColumnSet()
        Dim query As QueryExpression = New QueryExpression()

        cols.AddColumns(New String() {"fullname",
                        "contactid",
                        "telephone1",
                        "telephone2",
                        "telephone3",
                        "mobilephone",
                        "address1_telephone1",
                        "address1_telephone2",
                        "address1_telephone3",
                        "address2_telephone1",
                        "address2_telephone2",
                        "address2_telephone3",
                        "parentcustomerid",
                        "address1_name"})

        With query
            .EntityName = CrmSdk.EntityName.contact.ToString()
            .ColumnSet = cols
        End With

        Return CRMService.RetrieveMultiple(query)
    End Function

    ''' <summary>
    ''' Unfiltered account query with name, id and the three telephone fields used for account rows.
    ''' </summary>
    Friend Function GetAllAcounts() As EntityCollection
        If CRMService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return Nothing
        End If
        Dim query As QueryExpression = New QueryExpression()
        Dim cols As ColumnSet = New ColumnSet()

        cols.AddColumns(New String() {"name",
                                      "accountid",
                                      "telephone1",
                                      "telephone2",
                                      "telephone3"})

        With query
            .EntityName = CrmSdk.EntityName.account.ToString
            .ColumnSet = cols
        End With

        Return CRMService.RetrieveMultiple(query)
    End Function

    ''' <summary>
    ''' Makes one party per entity from its logical name and id, so contacts and accounts both work;
    ''' callers check that the collection is not Nothing before calling.
    ''' </summary>
    Private Shared Function ConvertEntityCollectionToActivityPartyArray(entities As EntityCollection) As ActivityParty()
        Dim result = New List(Of ActivityParty)()

        For Each e In entities.Entities
            Dim party = New ActivityParty()
            party.PartyId = New EntityReference(e.LogicalName, e.Id)
            result.Add(party)
        Next

        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Builds one table of callable entries: accounts that are no contact's parent come first, then
    ''' all contacts, with the progress reported after each row added.
    ''' </summary>
    Friend Function GetAllConntactsAccountsToDataTable(Optional bgdworker As System.ComponentModel.BackgroundWorker = Nothing) As Data.DataTable
        Dim accounts As EntityCollection = GetAllAcounts()
        Dim contacts As EntityCollection = GetAllContacts()
        Dim compContacts As EntityCollection = New EntityCollection
        Dim resultDataTable As DataTable
        Dim totalrows As Integer

        ' This loop sits outside any Try, so if either query returned Nothing the resulting
        ' exception reaches the caller.
        For Each contact As Contact In contacts.Entities
            If Not contact.ParentContactId Is Nothing Then
                For Each account In accounts.Entities
                    If account.Id = contact.ParentContactId.Id Then
                        compContacts.Entities.Add(account)
                    End If
                Next
            ElseIf Not contact.ParentCustomerId Is Nothing Then
                For Each account In accounts.Entities
                    If account.Id = contact.ParentCustomerId.Id Then
                        compContacts.Entities.Add(account)
                    End If
                Next
            End If
        Next

        ' compContacts holds the same instances as accounts, so Remove finds them; an account that
        ' is the parent of several contacts is added several times, and the repeated removes do
        ' nothing.
        For Each c As Entity In compContacts.Entities
            accounts.Entities.Remove(c)
        Next

        resultDataTable = New DataTable
        resultDataTable.Columns.Add("CRMID", GetType(String))
        resultDataTable.Columns.Add("Fullname", GetType(String))
        resultDataTable.Columns.Add("Companyname", GetType(String))
        ' Twelve NUMBER columns are added, NUMBER_2 to NUMBER_13, giving 15 columns in all;
        ' NUMBER_k sits at index k+1, so index 3 is NUMBER_2.
        For i = 2 To 13
            resultDataTable.Columns.Add("NUMBER_" & i, GetType(String))
        Next
        totalrows = 0
        Try
            For Each account As Account In accounts.Entities


                Try
                    ' The array bound is Count - 1, so it has exactly 15 slots; slots left empty
                    ' become empty cells in the row.
                    Dim row = New String(resultDataTable.Columns.Count - 1) {}
                    row(0) = account.AccountId.Value.ToString()
                    row(1) = account.Name
                    ' An account has no person name, so its name fills both the Fullname and
                    ' Companyname columns.
                    row(2) = account.Name
                    row(3) = account.Telephone1
                    row(4) = account.Telephone2
                    row(5) = account.Telephone3
                    resultDataTable.Rows.Add(row)
                    totalrows = totalrows + 1
                    ' The row is already added before this call, so when no worker is passed the
                    ' NullReferenceException is caught below and only the report is lost.
                    bgdworker.ReportProgress(0, totalrows)
                Catch e As Exception
                    'ignore
                End Try
            Next
        Catch ex As Exception

        End Try

        Try
            For Each contact As Contact In contacts.Entities

                Try
                    Dim row = New String(resultDataTable.Columns.Count - 1) {}
                    row(0) = contact.ContactId.Value.ToString()
                    row(1) = contact.FullName

                    Try

                        ' A contact without a parent customer throws NullReferenceException here,
                        ' and the company column then falls back to Address1_Name.
                        row(2) = contact.ParentCustomerId.Name
                    Catch ex As System.NullReferenceException
                        row(2) = contact.Address1_Name

                    Catch ex As Exception
                        ' Any other error is rethrown, and the per-row handler below skips that
                        ' contact.
                        Throw New Exception(ex.Message, ex.InnerException)
                    End Try
                    row(3) = contact.Telephone1
                    row(4) = contact.Telephone2
                    row(5) = contact.Telephone3
                    row(6) = contact.MobilePhone
                    row(7) = contact.Address1_Telephone1
                    row(8) = contact.Address1_Telephone2
                    row(9) = contact.Address1_Telephone3
                    row(10) = contact.Address2_Telephone1
                    row(11) = contact.Address2_Telephone2
                    row(12) = contact.Address2_Telephone3
                    resultDataTable.Rows.Add(row)
                    totalrows = totalrows + 1
                    bgdworker.ReportProgress(0, totalrows)
                Catch ex As Exception
                    'Ignore
                End Try
            Next
        Catch ex As Exception

        End Try

        ' The fixed table name lets consumers find the table under a known name.
        resultDataTable.TableName = "CRMContactsAccounts"
        Return resultDataTable


    End Function


    ''' <summary>
    ''' Declared as Object so each caller can return its result as its own reference type, after
    ''' raising AuthentificationError.
    ''' </summary>
    Private Function NoCRMService() As Object
        RaiseEvent AuthentificationError()
        Return Nothing
    End Function
End Class
