' Wraps a CRM 4 web service proxy (Crm4Sdk). A connect call stores the server and login data in
' fields, builds the CrmService with either Windows credentials or a ticket from the SPLA
' discovery service, and confirms the login with a WhoAmI request whose user id is kept for later
' calls. Once connected, the other methods share that one service object. They create contacts and
' phone calls, update a call's duration or party, and look up accounts, contacts and calls by
' GUID, returning DataTables. Several methods raise AuthentificationError instead of calling the
' server when no service exists, so a connect must run first. CreatePhoneCall relies on
' GetContactType, which runs the contact and account searches, and SetPhoneCallContact reads the
' direction column that SearchPhonecallGUID builds.
Imports System.Web.Services.Protocols
Imports System.Net
Imports System.Web.Services

Friend Class CrmTasksLibaryV4

    Public Event results(results As DataTable)
    ''' <summary>
    ''' Raised when the alternate connect fails, and by the create, update and list methods when
    ''' they are called before any service object exists.
    ''' </summary>
    Public Event AuthentificationError()
    ''' <summary>
    ''' Raised each time CreateService4Obj picks credentials: first with the domain of the process's
    ''' default network credentials, on later passes with the Domain property.
    ''' </summary>
    Public Event DomainChanged(newDomain As String)
    Public Event SetPhoneCallGUIDComplete(phoneCallGUID As String)

    ''' <summary>
    ''' Verbindungstatus zum Server
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents _CrmService As Crm4Sdk.CrmService

    ''' <summary>
    ''' The service paths are appended directly to this value, so it must hold only the scheme, host
    ''' and port, with no trailing slash.
    ''' </summary>
    Private m_Server As String
    Private m_User As String
    Private m_Pass As String
    Private m_Domain As String
    ''' <summary>
    ''' Filled from the WhoAmI response on a successful connect; CreatePhoneCall adds the system
    ''' user as a call party only when this is non-empty.
    ''' </summary>
    Private m_Userid As String
    Private m_Organisation As String

    ''' <summary>
    ''' True after any failed connect attempt or cancelled login; ConnectCrm4Webserivce returns its
    ''' negation.
    ''' </summary>
    Private errorAuthenthification As Boolean

    ''' <summary>
    ''' Cleared at the end of the first pass of CreateService4Obj and never set back, so only the
    ''' very first connect of an instance tries the default Windows credentials.
    ''' </summary>
    Private firstTryCredentials As Boolean = True

    ''' <summary>
    ''' Appended to m_Server to form the CrmService endpoint in both connect routines.
    ''' </summary>
    Private CRM4ServiceString As String = "/mscrmservices/2007/CrmService.asmx"

    ''' <summary>
    ''' The explicit-credential branch in CreateService4Obj reads this property;
    ''' ConnectCrm4Webserivce overwrites it on every call.
    ''' </summary>
    Public Property Domain As String
        Get
            Return m_Domain
        End Get
        Set(value As String)
            m_Domain = value
        End Set
    End Property

    ''' <summary>
    ''' The arguments are stored before either connect routine runs, because both read only the
    ''' fields. The alternate method also reports failure through AuthentificationError.
    ''' </summary>
    Friend Function ConnectCrm4Webserivce(server As String, user As String, pass As String, domain As String, organisation As String, spla As Boolean, alternateMethod As Boolean) As Boolean
        m_Server = server
        m_User = user
        m_Pass = pass
        m_Domain = domain
        m_Organisation = organisation
        ' The previous user id is cleared so that the retry loop in CreateService4Obj and the
        ' party logic in CreatePhoneCall cannot see a stale id from an earlier connection.
        m_Userid = Nothing

        ' The alternate routine always asks for a login first and never tries default credentials;
        ' the normal routine retries with a login dialog until success or cancel.
        If alternateMethod Then
            CreateService4ObjSolriria(spla)
            ' The message box appears after the connect attempt has finished, whatever its
            ' outcome.
            MsgBox("Dies ist eine experimentelle Funktion, bei der es zu unbehandelten Audnahmen kommen kann. Diese treten nur dann auf, wenn die Verbindung mit dem CRM-Server fehlgeschlagen ist. Bitte ändern Sie den Eintrag in der config.xml wieder <CRMAlternateMethod>, wenn es zu solchen Fehlern kommen sollte.")
        Else
            CreateService4Obj(spla)
        End If

        ' The result comes only from the flag, so true means the last attempt ended without an
        ' authentication error.
        Return Not errorAuthenthification
    End Function

    ''' <summary>
    ''' Diese Funktion erstellt den Service4-Objekt des CRM-Servers
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateService4Obj(spla As Boolean)
        ' Each pass builds a new service and token and then tests them with WhoAmI. The first
        ' failure is retried silently with explicit credentials. Each later failure shows the
        ' login dialog, and cancelling it ends the loop with errorAuthenthification set.
        Do
            Try

                Dim token As New Crm4Sdk.CrmAuthenticationToken ' Proxy SDK

                ' Neue Verbindung mit dem CRM Webservice Server herstellen.
                _CrmService = New Crm4Sdk.CrmService
                ' The service object is replaced on every pass, so a failed earlier pass leaves no
                ' credentials behind.
                _CrmService.Url = m_Server & CRM4ServiceString

                ' Any exception while getting an SPLA ticket is swallowed here and the
                ' Windows-credential setup in the Catch runs instead, so SPLA failures fall back
                ' to the AD token.
                Try
                    If spla Then
                        Dim disco As New CrmSdk.Discovery.CrmDiscoveryService()
                        disco.Url = m_Server & "/mscrmservices/2007/SPLA/CrmDiscoveryservice.asmx"

                        Dim ticketRequest As New CrmSdk.Discovery.RetrieveCrmTicketRequest()
                        ticketRequest.OrganizationName = m_Organisation
                        ticketRequest.UserId = m_User
                        ticketRequest.Password = m_Pass
                        ' The discovery service turns organisation, user name and password into a
                        ' ticket that is carried in the token instead of network credentials.
                        Dim response As CrmSdk.Discovery.RetrieveCrmTicketResponse = DirectCast(disco.Execute(ticketRequest), CrmSdk.Discovery.RetrieveCrmTicketResponse)
                        token.CrmTicket = response.CrmTicket
                        token.AuthenticationType = 2
                    Else
                        ' On the first pass the current Windows login is tried without asking the
                        ' user.
                        If firstTryCredentials Then
                            _CrmService.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                            RaiseEvent DomainChanged(System.Net.CredentialCache.DefaultNetworkCredentials.Domain)
                        Else
                            ' Later passes use the stored user and password (possibly entered in
                            ' the dialog) together with the Domain property.
                            Dim myCredentials As New Net.NetworkCredential(m_User, m_Pass, Domain)
                            _CrmService.Credentials = myCredentials
                            RaiseEvent DomainChanged(Domain)
                        End If
                        token.AuthenticationType = 0 'Crm4Sdk.AuthenticationType.AD
                        token.OrganizationName = m_Organisation
                    End If
                Catch
                    ' Same credential choice as the non-SPLA branch above, applied when the SPLA
                    ' ticket request failed.
                    If firstTryCredentials Then
                        _CrmService.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                        RaiseEvent DomainChanged(System.Net.CredentialCache.DefaultNetworkCredentials.Domain)
                    Else
                        Dim myCredentials As New Net.NetworkCredential(m_User, m_Pass, Domain)
                        _CrmService.Credentials = myCredentials
                        RaiseEvent DomainChanged(Domain)
                    End If
                    token.AuthenticationType = 0 'Crm4Sdk.AuthenticationType.AD
                    token.OrganizationName = m_Organisation
                End Try

                ' The token must be attached before Execute, since it carries the organisation
                ' name and authentication type for every request.
                _CrmService.CrmAuthenticationTokenValue = token

                Dim request As New Crm4Sdk.WhoAmIRequest()
                ' WhoAmI is the probe for a working login; any server or credential error here
                ' jumps to the outer Catch.
                Dim _user As Crm4Sdk.WhoAmIResponse = DirectCast(_CrmService.Execute(request), Crm4Sdk.WhoAmIResponse)
                m_Userid = _user.UserId.ToString
                ' A Guid always produces non-empty text, so a WhoAmI call that returns a response
                ' ends the loop as a success.
                If Not String.IsNullOrEmpty(m_Userid) Then
                    errorAuthenthification = False
                    Exit Do
                End If
            Catch ex As Exception
                errorAuthenthification = True
                ' On the first failure no dialog is shown; the loop simply runs again with
                ' explicit credentials because firstTryCredentials is cleared below.
                If Not firstTryCredentials Then
                    Dim frmL As New frmLogin
                    frmL.txtUser.Text = m_User
                    frmL.txtPasswort.Text = m_Pass
                    frmL.lblErrorMessage.Text = String.Format("Crm v4: {0}", ex.Message)
                    ' For these two error texts the dialog shows the wrong-server-path text and
                    ' disables OK and both input fields, instead of asking for new credentials.
                    If ex.Message.Contains(My.Resources.LanguageStrings.crmerrrormsg1) OrElse
                        ex.Message.Contains(My.Resources.LanguageStrings.crmerrrormsg2) Then
                        frmL.btnOK.Enabled = False
                        frmL.lblMain.Text = My.Resources.LanguageStrings.wrongServerPath
                        frmL.txtUser.Enabled = False
                        frmL.txtPasswort.Enabled = False
                    Else
                        frmL.lblMain.Text = My.Resources.LanguageStrings.enterLogin
                        frmL.txtUser.Enabled = True
                        frmL.txtPasswort.Enabled = True
                        frmL.btnOK.Enabled = True
                    End If
                    ' With a known user name the cursor goes to the selected password, so the user
                    ' only has to retype it.
                    If Not (String.IsNullOrEmpty(m_User)) Then
                        frmL.txtPasswort.SelectAll()
                        frmL.txtPasswort.Focus()
                    End If
                    ' OK stores the new user and password for the next pass; any other result ends
                    ' the loop as a failure.
                    If frmL.ShowDialog = DialogResult.OK Then
                        m_User = frmL.txtUser.Text
                        m_Pass = frmL.txtPasswort.Text
                    Else
                        errorAuthenthification = True
                        Exit Do
                    End If
                End If
            End Try
            ' Runs after both success and failure, so from the second pass onward only explicit
            ' credentials are used.
            firstTryCredentials = False
        Loop Until errorAuthenthification = False OrElse Not String.IsNullOrEmpty(m_Userid)

    End Sub

    ''' <summary>
    ''' Diese Prozedure erstelle den Serverobjekt, so wie soll bei der Verbindung mit dem kontoinhaberlosen Server realisiert werden
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateService4ObjSolriria(spla As Boolean)
        Try
            ' The login dialog is always shown first, and its values replace the user and password
            ' passed to ConnectCrm4Webserivce.
            Dim frmL As New frmLogin
            If frmL.ShowDialog = DialogResult.OK Then
                m_User = frmL.txtUser.Text
                m_Pass = frmL.txtPasswort.Text
            Else
                ' Cancelling returns before _CrmService is touched, so any earlier service object
                ' stays in place.
                errorAuthenthification = True
                Return
            End If


            Dim token As New Crm4Sdk.CrmAuthenticationToken ' Proxy SDK

            ' Neue Verbindung mit dem CRM Webservice Server herstellen.

            If spla Then
                ' Unlike CreateService4Obj, a failing ticket request here has no AD fallback and
                ' goes straight to the Catch below.
                Dim disco As New CrmSdk.Discovery.CrmDiscoveryService()
                disco.Url = m_Server & "/mscrmservices/2007/SPLA/CrmDiscoveryservice.asmx"

                Dim ticketRequest As New CrmSdk.Discovery.RetrieveCrmTicketRequest()
                ticketRequest.OrganizationName = m_Organisation
                ticketRequest.UserId = m_User
                ticketRequest.Password = m_Pass
                Dim response As CrmSdk.Discovery.RetrieveCrmTicketResponse = DirectCast(disco.Execute(ticketRequest), CrmSdk.Discovery.RetrieveCrmTicketResponse)
                token.CrmTicket = response.CrmTicket
                token.AuthenticationType = 2
            End If
            ' The service is created only after the ticket was obtained; in SPLA mode no network
            ' credentials are set on it.
            _CrmService = New Crm4Sdk.CrmService
            _CrmService.Url = m_Server & CRM4ServiceString

            If spla = False Then
                ' The AD path uses the m_Domain field directly and raises no DomainChanged event.
                Dim myCredentials As New Net.NetworkCredential(m_User, m_Pass, m_Domain)
                _CrmService.Credentials = myCredentials
                token.AuthenticationType = 0 'Crm4Sdk.AuthenticationType.AD
            End If

            ' The organisation name is set for both SPLA and AD tokens.
            token.OrganizationName = m_Organisation

            _CrmService.CrmAuthenticationTokenValue = token

            ' Fragt ob der angegebene Benutzer sich im CRM-System befindet
            Dim request As New Crm4Sdk.WhoAmIRequest()
            ' Verifies the login; on failure the Catch shows the error and raises
            ' AuthentificationError.
            Dim _user As Crm4Sdk.WhoAmIResponse = DirectCast(_CrmService.Execute(request), Crm4Sdk.WhoAmIResponse)
            m_Userid = _user.UserId.ToString


        Catch ex As Exception
            ' The inner exception text is appended because the outer message alone may not show
            ' the cause.
            Dim Message As String = "Fehler: " & ex.Message
            If Not ex.InnerException Is Nothing Then
                Message += vbLf & vbLf & "Details:" & vbLf & ex.InnerException.Message
            End If
            MsgBox(Message)
            errorAuthenthification = True
            ' Lets the caller react to the failure, in addition to the flag read by
            ' ConnectCrm4Webserivce.
            RaiseEvent AuthentificationError()
        End Try
    End Sub

    ''' <summary>
    ''' Um die Konto- und Kontakttype zu erkennen wird diese enum angelegt
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ContactType As Integer
        ''' <summary>
        ''' Values are Contact = 0, Account = 1 and none = 2; GetContactType returns none when the
        ''' GUID matches neither entity.
        ''' </summary>
        Contact = 0
        Account
        none
    End Enum

    ''' <summary>
    ''' Diese Prozedure dient um die Dauer des Phonecall zu übertragen
    ''' </summary>
    ''' <param name="phoneCallGuid"></param>
    ''' <param name="duration"></param>
    ''' <remarks></remarks>
    Public Sub SetPhoneCallDuration(phoneCallGuid As String, duration As Integer)
        'Wenn nicht gültiger String übertragen wurde verlassen
        If String.IsNullOrEmpty(phoneCallGuid) Then Return
        'Verbindung mit dem CRM - Webservice soll vorhanden sein
        If _CrmService Is Nothing Then
            ' Without a service nothing is sent; the event tells the caller that a connect is
            ' needed.
            RaiseEvent AuthentificationError()
            Exit Sub
        End If

        ' The entity carries only the key and the duration, so the update sends just those two
        ' attributes.
        Dim PhoneCall As New Crm4Sdk.phonecall

        ' A phoneCallGuid that is not valid GUID text throws a FormatException here, which is not
        ' caught in this method.
        Dim G As New Guid(phoneCallGuid)
        PhoneCall.actualdurationminutes = New Crm4Sdk.CrmNumber
        PhoneCall.actualdurationminutes.Value = duration
        PhoneCall.activityid = New Crm4Sdk.Key
        PhoneCall.activityid.Value = G

        _CrmService.Update(PhoneCall)
    End Sub

    ''' <summary>
    ''' Falls wir die Sekundärverbindung mit dem CRM-Server haben, wird diese Prozedure den Konnatkt bei der GUID finden
    ''' </summary>
    ''' <param name="phoneCallGuid"></param>
    ''' <param name="contactGuid"></param>
    ''' <remarks></remarks>
    Public Sub SetPhoneCallContact(phoneCallGuid As String, contactGuid As String)
        'Wenn nicht gültiger String übertragen wurde verlassen
        If String.IsNullOrEmpty(phoneCallGuid) OrElse String.IsNullOrEmpty(contactGuid) Then Return
        ' Stays False for outgoing calls; the direction decides whether the contact becomes the
        ' caller or the called party.
        Dim incoming As Boolean = False
        'Verbindung soll vorhanden sein!
        If _CrmService Is Nothing Then
            ' Without a service nothing is sent, and the event tells the caller to connect first.
            RaiseEvent AuthentificationError()
            Exit Sub
        End If

        ' Die angerufene oder eingehender Anruf werden ermittelt
        Dim table As DataTable = SearchPhonecallGUID(phoneCallGuid)

        ' Every error below, including an empty result table (Rows(0) fails) or a malformed
        ' contact GUID, is swallowed, and the call is then left unchanged.
        Try
            ' The search writes GUIDs in Guid.ToString form (hyphenated, no braces), so a
            ' phoneCallGuid in another text form returns here without an update.
            If Not (table.Rows(0)("GUID") = phoneCallGuid) Then Return
            ' The Ausgehend column holds directioncode as "True" or "False"; "false" means an
            ' incoming call, so the contact is put in the from field.
            If table.Rows(0)("Ausgehend").ToString.ToLower = "false" Then incoming = True

            Dim _activityParty As New Crm4Sdk.activityparty
            _activityParty.partyid = New Crm4Sdk.Lookup
            ' The party is always typed as a contact here, whereas CreatePhoneCall resolves the
            ' type with GetContactType.
            _activityParty.partyid.type = Crm4Sdk.EntityName.contact.ToString
            _activityParty.partyid.Value = New Guid(contactGuid)

            Dim PhoneCall As New Crm4Sdk.phonecall

            Dim G As New Guid(phoneCallGuid)
            PhoneCall.activityid = New Crm4Sdk.Key
            PhoneCall.activityid.Value = G

            ' Same mapping as in CreatePhoneCall: the contact is the sender of an incoming call
            ' and the recipient of an outgoing one.
            If incoming Then
                PhoneCall.from = New Crm4Sdk.activityparty() {_activityParty}
            Else
                PhoneCall.to = New Crm4Sdk.activityparty() {_activityParty}
            End If


            ' Only the key and one party list are set, so the update changes just that side of the
            ' call.
            _CrmService.Update(PhoneCall)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Diese Funktion erstellt einen Kontakt im CRM
    ''' </summary>
    ''' <param name="contact"></param>
    ''' <returns>Gibt die erstellte GUID des Kontaktes zurück</returns>
    ''' <remarks></remarks>
    Friend Function CreateContact(contact As ContactItem) As String
        ' Erstellt einen neuen Kontakt:
        'Verbindung soll vorhanden sein
        If _CrmService Is Nothing Then
            ' An empty string is returned when there is no service, while a failed Create returns
            ' Nothing, so callers see two different empty results.
            RaiseEvent AuthentificationError()
            Return ""
        End If

        Dim _contact As New Crm4Sdk.contact


        _contact.fullname = contact.FullName
        _contact.firstname = contact.Firstname
        _contact.lastname = contact.Lastname
        _contact.websiteurl = contact.Url
        _contact.address1_telephone1 = contact.TelephoneNumber
        _contact.address1_city = contact.City
        _contact.address1_postalcode = contact.PostalCode
        _contact.emailaddress1 = contact.EmailAddress
        ' Street and house number share one line, e.g. "Hauptstr." and "5" give "Hauptstr. 5";
        ' with both empty the line is a single space.
        _contact.address1_line1 = String.Format("{0} {1}", contact.Street, contact.HouseNumber)
        'Wenn der ein Firmenname bei Kontakt existiert stehen die Telefonangaben im Telephone-Feld, sonst im Telephone2
        If contact.CompanyName <> "" Then
            ' In VB, Nothing = "" is True, so a contact whose CompanyName is Nothing also takes
            ' the telephone2 branch below.
            _contact.telephone1 = contact.TelephoneNumber
            _contact.address1_name = contact.CompanyName
        Else
            _contact.telephone2 = contact.TelephoneNumber
        End If

        Try
            ' Fügt den Kontakt hinzu und speichere die GUID für weiter Bearbeitungen
            Return _CrmService.Create(_contact).ToString
        Catch
            ' Any Create failure is reported to the user as an unreachable server and yields
            ' Nothing.
            MsgBox(My.Resources.LanguageStrings.serverUnavaliable)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Diese Funktion erstellt einen Phonecall im CRM
    ''' </summary>
    ''' <param name="callData"></param>
    ''' <returns>gibt die GUID des eingefügten Phonecalls an</returns>
    ''' <remarks></remarks>
    Friend Function CreatePhoneCall(callData As CallData) As String

        'Verbindung soll vorhanden sein
        If _CrmService Is Nothing Then
            ' Returns Nothing without a service, Nothing for an unknown contact type, and an empty
            ' string when an exception occurs.
            RaiseEvent AuthentificationError()
            Return Nothing
        End If
        Try
            Dim pCall As New Crm4Sdk.phonecall()
            pCall.scheduledend = New Crm4Sdk.CrmDateTime()
            ' The invariant culture keeps "/" as the date separator on every machine locale; T is
            ' copied literally, and seconds are dropped.
            pCall.scheduledend.Value = callData.StartTime.ToString("yyyy/MM/ddTHH:mm", Globalization.CultureInfo.InvariantCulture)
            pCall.subject = callData.Subject
            pCall.directioncode = New Crm4Sdk.CrmBoolean
            ' True marks an outgoing call; this value later decides which side gets the contact
            ' and which gets the user.
            pCall.directioncode.Value = callData.Calldirection
            pCall.actualdurationminutes = New Crm4Sdk.CrmNumber
            pCall.actualdurationminutes.Value = callData.Duration
            pCall.phonenumber = callData.PhoneNumber
            pCall.description = callData.Description


            Dim contact As Crm4Sdk.activityparty = Nothing
            ' With no contact GUID the call is created without a contact party; a malformed GUID
            ' throws and ends in the Catch below.
            If Not callData.ContactGuid = "" Then
                contact = New Crm4Sdk.activityparty
                contact.partyid = New Crm4Sdk.Lookup
                contact.partyid.Value = New Guid(callData.ContactGuid)

                ' This costs up to two server queries, since the contact search runs first and the
                ' account search only if no contact matched.
                Select Case GetContactType(callData.ContactGuid)
                    Case ContactType.Account
                        contact.partyid.type = Crm4Sdk.EntityName.account.ToString
                    Case ContactType.Contact
                        contact.partyid.type = Crm4Sdk.EntityName.contact.ToString
                    Case ContactType.none
                        ' A GUID that is neither a contact nor an account stops the method, and no
                        ' call is created.
                        Return Nothing
                End Select

            End If

            Dim user As Crm4Sdk.activityparty = Nothing
            ' m_Userid comes from the WhoAmI call at connect time; when it is empty, the call has
            ' no user party.
            If Not m_Userid = "" Then
                user = New Crm4Sdk.activityparty
                user.partyid = New Crm4Sdk.Lookup
                user.partyid.type = Crm4Sdk.EntityName.systemuser.ToString
                user.partyid.Value = New Guid(m_Userid)
            End If

            ' Outgoing call: the contact goes to "to" and the current user to "from"; for an
            ' incoming call the two are swapped.
            If callData.Calldirection Then
                SetPhoneCallFields(pCall, contact, user)
            Else
                SetPhoneCallFields(pCall, user, contact)
            End If
            Return _CrmService.Create(pCall).ToString

        Catch ex As Exception

            ' Any failure, including a rejected Create, gives an empty string instead of a GUID.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Diese Prozedure setzt bei der Erstellung der Anruf die Teilnehmer des Anrufes
    ''' </summary>
    ''' <param name="pCall"></param>
    ''' <param name="called"></param>
    ''' <param name="caller"></param>
    ''' <remarks></remarks>
    Private Shared Sub SetPhoneCallFields(pCall As Crm4Sdk.phonecall, called As Crm4Sdk.activityparty, caller As Crm4Sdk.activityparty)
        ' The first party becomes the recipient and the second the sender; a party that is Nothing
        ' leaves its field unset.
        If Not called Is Nothing Then pCall.[to] = New Crm4Sdk.activityparty() {called}
        If Not caller Is Nothing Then pCall.[from] = New Crm4Sdk.activityparty() {caller}
    End Sub

#Region "SortFunctions"
    ''' <summary>
    ''' Sucht entsprechenden Account bei der GUID mit Leztes Eventslevel
    ''' </summary>
    ''' <param name="GUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SearchAccountGUID(GUID As String) As DataTable
        'Erstellen der Spaltenarray
        Dim columns As New Crm4Sdk.ColumnSet
        ' Spaltenfilterung im Resultat nach Attribute name
        columns.Attributes = {"name", "accountid"}

        'Der Filter und der Wert wird hier festgelegt
        Dim condition As New Crm4Sdk.ConditionExpression
        ' Exact match on the primary key, so the result has at most one account row.
        condition.AttributeName = "accountid"
        condition.Operator = Crm4Sdk.ConditionOperator.Equal
        condition.Values = {GUID}

        ' Erstellen der Filterarray
        Dim filter As New Crm4Sdk.FilterExpression
        ' Ausfüllen Filterarray
        filter.Conditions = {condition}

        ' Eine hohere Array die Such-Parameter enteält
        Dim accountExpression As New Crm4Sdk.QueryExpression
        ' Info über Art der Anfrage einspeisen
        accountExpression.EntityName = Crm4Sdk.EntityName.account.ToString
        ' Einspeisen der Spaltenfilterung
        accountExpression.ColumnSet = columns
        ' Einspeisen des Filters
        accountExpression.Criteria = filter

        ' Verschicken der Anfrage
        Dim results As Crm4Sdk.BusinessEntityCollection = _CrmService.RetrieveMultiple(accountExpression)
        ' The columns are Type, Name and GUID, the same as in searchContactGUID, so GetContactType
        ' can read both tables alike.
        Dim dTable As New DataTable
        dTable.Columns.Add("Type")
        dTable.Columns.Add("Name")
        dTable.Columns.Add("GUID")

        For Each acc As Crm4Sdk.account In results.BusinessEntities
            ' GUIDs are written with Guid.ToString; with no match the table is returned empty
            ' rather than Nothing.
            dTable.Rows.Add(New String() {"Account", acc.name, acc.accountid.Value.ToString})
        Next
        Return dTable

    End Function

    ''' <summary>
    ''' Sucht entsprechenden Kontakt bei der GUID mit Leztes Eventslevel
    ''' </summary>
    ''' <param name="GUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function searchContactGUID(GUID As String) As DataTable
        'Erstellen der Spaltenarray
        Dim columns As New Crm4Sdk.ColumnSet
        ' Spaltenfilterung im Resultat nach Attribute name
        columns.Attributes = {"fullname", "contactid"}

        'Der Filter und der Wert wird hier festgelegt
        Dim condition As New Crm4Sdk.ConditionExpression
        ' Exact match on the contact's primary key, so at most one row comes back.
        condition.AttributeName = "contactid"
        condition.Operator = Crm4Sdk.ConditionOperator.Equal
        condition.Values = {GUID}

        ' Erstellen der Filterarray
        Dim filter As New Crm4Sdk.FilterExpression
        ' Ausfüllen Filterarray
        filter.Conditions = {condition}

        ' Eine hohere Array die Such-Parameter enteält
        Dim contactExpression As New Crm4Sdk.QueryExpression
        ' Info über Art der Anfrage einspeisen
        contactExpression.EntityName = Crm4Sdk.EntityName.contact.ToString
        ' Einspeisen der Spaltenfilterung
        contactExpression.ColumnSet = columns
        ' Einspeisen des Filters
        contactExpression.Criteria = filter

        ' Verschicken der Anfrage
        Dim dTable As New DataTable
        dTable.Columns.Add("Type")
        dTable.Columns.Add("Name")
        dTable.Columns.Add("GUID")
        ' The query runs only after the table is built, so the table and its columns exist before
        ' any row is added.
        Dim results As Crm4Sdk.BusinessEntityCollection = _CrmService.RetrieveMultiple(contactExpression)
        For Each contact As Crm4Sdk.contact In results.BusinessEntities
            ' The type label here is "Kontakt", while the account search uses "Account".
            dTable.Rows.Add(New String() {"Kontakt", contact.fullname, contact.contactid.Value.ToString})
        Next
        Return dTable

    End Function


    ''' <summary>
    ''' Prüft ob ein Anruf im CRM-Server eingetragen worden ist.
    ''' </summary>
    ''' <param name="GUID">Prüft ob ein Anruf mit diesem GUID existiert</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SearchPhonecallGUID(GUID As String) As DataTable
        'Das Array enthält die Spalte, die während der Abfrage arbeiten, beginnen mit 0
        Dim columns As New Crm4Sdk.ColumnSet
        Dim columns2 As New Crm4Sdk.ColumnSet
        columns.Attributes = {"scheduledend", "activityid", "subject", "directioncode", "phonenumber", "actualdurationminutes", "scheduledend", "description"}
        columns2.Attributes = {"scheduledend", "activityid", "subject", "directioncode", "phonenumber", "actualdurationminutes", "scheduledend", "description"}

        ' Filter festlegen, alle Resultate mit Wert GUID in Spalte ActivityId
        Dim condition As New Crm4Sdk.ConditionExpression
        condition.AttributeName = "activityid"
        ' The condition uses Like with the plain GUID and no wildcards.
        condition.Operator = Crm4Sdk.ConditionOperator.Like
        condition.Values = {GUID}

        ' Zuweisung des Filters zu Filterarray
        Dim filter As New Crm4Sdk.FilterExpression
        Dim filter2 As New Crm4Sdk.FilterExpression
        filter.Conditions = {condition}
        filter2.Conditions = {condition}

        ' Erstellen der Anfrage
        Dim phonecallExpression As New Crm4Sdk.QueryExpression
        phonecallExpression.EntityName = Crm4Sdk.EntityName.phonecall.ToString ' Sprache Entities (Tabellen)
        phonecallExpression.ColumnSet = columns ' Einbindung Spaltenfilter
        phonecallExpression.Criteria = filter ' Einbindung Zellenlilter

        ' All listed attributes of matching phone calls are requested; the results are mapped by
        ' position into the table below.
        Dim results As Crm4Sdk.BusinessEntityCollection = _CrmService.RetrieveMultiple(phonecallExpression)

        Dim dtable As New DataTable
        dtable.Columns.Add("GUID")
        dtable.Columns.Add("Ausgehend")
        dtable.Columns.Add("Dauer")
        dtable.Columns.Add("Description")
        dtable.Columns.Add("Subject")
        dtable.Columns.Add("Nummer")
        dtable.Columns.Add("Anrufzeit")

        ' The rowstr index must follow the column order above: 0 GUID, 1 Ausgehend, 2 Dauer, 3
        ' Description, 4 Subject, 5 Nummer, 6 Anrufzeit.
        For Each phcall As Crm4Sdk.phonecall In results.BusinessEntities
            Dim rowstr() As String
            ReDim rowstr(dtable.Columns.Count - 1)
            ' Each field has its own Try because an attribute missing on the server leaves its
            ' wrapper Nothing; that cell stays empty instead of losing the whole row.
            Try
                rowstr(0) = phcall.activityid.Value.ToString
            Catch
            End Try

            Try
                ' Boolean.ToString yields "True" or "False", which SetPhoneCallContact compares
                ' after lowering the case.
                rowstr(1) = phcall.directioncode.Value.ToString
            Catch

            End Try
            Try
                rowstr(2) = phcall.actualdurationminutes.Value.ToString
            Catch
            End Try
            Try
                rowstr(3) = phcall.description
            Catch
            End Try
            Try
                rowstr(4) = phcall.subject
            Catch
            End Try
            Try
                rowstr(5) = phcall.phonenumber
            Catch
            End Try
            Try
                rowstr(6) = phcall.scheduledend.Value.ToString
            Catch
            End Try

            ' Cells that could not be read stay Nothing, so the row still has all seven columns.
            dtable.Rows.Add(rowstr)
        Next
        Return dtable
    End Function


    ''' <summary>
    ''' Prüft ob ein Bezeichner für einen ContactType existiert.
    ''' </summary>
    ''' <param name="guid">Prüft ob ein Id mit diesem GUID existiert</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetContactType(guid As String) As ContactType
        ' The comparison lowers both sides, so a GUID passed in upper case still matches the
        ' lower-case text of Guid.ToString.
        For Each row As DataRow In searchContactGUID(guid).Rows
            If row("GUID").ToString.ToLower = guid.ToLower Then
                Return ContactType.Contact
            End If
        Next

        ' Accounts are checked only when no contact matched, so a contact match always wins.
        For Each row As DataRow In SearchAccountGUID(guid).Rows
            If row("GUID").ToString.ToLower = guid.ToLower Then
                Return ContactType.Account
            End If
        Next

        ' Returned when both searches come back empty; CreatePhoneCall then creates no call.
        Return ContactType.none
    End Function

#End Region


    Friend Function GetAllContacts() As Crm4Sdk.BusinessEntityCollection
        ' Without a service the event is raised and Nothing is returned, so callers must check the
        ' result.
        If _CrmService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return Nothing
        End If
        Dim columns As New Crm4Sdk.ColumnSet
        ' The query has no criteria, so every contact is fetched with these phone, parent and
        ' address-name attributes.
        columns.Attributes = {"fullname", "contactid", "telephone1", "telephone2", "telephone3", "mobilephone", "address1_telephone1", "address1_telephone2", "address1_telephone3", "address2_telephone1", "address2_telephone2", "address2_telephone3", "parentcustomerid", "address1_name"}

        Dim contactExpression As New Crm4Sdk.QueryExpression
        contactExpression.EntityName = Crm4Sdk.EntityName.contact.ToString
        contactExpression.ColumnSet = columns
        Return _CrmService.RetrieveMultiple(contactExpression)
    End Function

    Friend Function GetAllAcounts() As Crm4Sdk.BusinessEntityCollection
        ' No filter is set, so all accounts are returned with their name, id and three phone
        ' numbers.
        Dim accountExpression As New Crm4Sdk.QueryExpression
        Dim columns As New Crm4Sdk.ColumnSet
        columns.Attributes = {"name", "accountid", "telephone1", "telephone2", "telephone3"}
        accountExpression.EntityName = Crm4Sdk.EntityName.account.ToString
        accountExpression.ColumnSet = columns

        Return _CrmService.RetrieveMultiple(accountExpression)
    End Function

    ''' <summary>
    ''' Builds one flat table of accounts and then contacts. The worker, if given, gets the running
    ''' row count as the user state of each progress report, with 0 percent.
    ''' </summary>
    Friend Function GetAllConntactsAccountsToDataTable(Optional bgdworker As System.ComponentModel.BackgroundWorker = Nothing) As DataTable
        Dim Accounts As Crm4Sdk.BusinessEntityCollection = GetAllAcounts()
        Dim Contacts As Crm4Sdk.BusinessEntityCollection = GetAllContacts()
        Dim dT As New DataTable
        dT.Columns.Add("CRMID", GetType(String))
        dT.Columns.Add("Fullname", GetType(String))
        dT.Columns.Add("Companyname", GetType(String))
        ' Adds NUMBER_2 to NUMBER_13, twelve columns, giving 15 columns in total.
        For i As Integer = 2 To 13
            dT.Columns.Add("NUMBER_" & i, GetType(String))
        Next
        Dim counter As Integer = 0
        Try
            For Each acc As Crm4Sdk.account In Accounts.BusinessEntities
                Try
                    ' The six values fill CRMID, Fullname, Companyname (the account name again)
                    ' and NUMBER_2 to NUMBER_4; the other columns stay empty.
                    dT.Rows.Add(New String() {acc.accountid.Value.ToString,
                                                  acc.name, acc.name, acc.telephone1, acc.telephone2, acc.telephone3})
                    counter += 1
                    ' With no worker passed, this call throws after the row was already added, and
                    ' the Catch below absorbs it, so the table is still filled.
                    bgdworker.ReportProgress(0, counter)
                Catch ex As Exception

                End Try

            Next
        Catch ex As Exception

        End Try
        ' parentcustomerid: Fehler wenn Account fehlt

        Try
            For Each contact As Crm4Sdk.contact In Contacts.BusinessEntities
                Try
                    ' Sized to the column count, so the unassigned indexes 13 and 14 (NUMBER_12
                    ' and NUMBER_13) stay Nothing for contacts.
                    Dim a(dT.Columns.Count - 1) As String
                    a(0) = contact.contactid.Value.ToString
                    a(1) = contact.fullname
                    Try
                        ' A contact without a parent customer throws a NullReferenceException
                        ' here, and the address1 name is used as the company instead.
                        a(2) = contact.parentcustomerid.name
                    Catch ex As NullReferenceException
                        a(2) = contact.address1_name
                    Catch ex As Exception
                        ' Any other error is rethrown and caught by the per-row Catch, so only
                        ' that contact is skipped.
                        Throw New Exception(ex.Message, ex.InnerException)
                    End Try
                    a(3) = contact.telephone1
                    a(4) = contact.telephone2
                    a(5) = contact.telephone3
                    a(6) = contact.mobilephone
                    a(7) = contact.address1_telephone1
                    a(8) = contact.address1_telephone2
                    a(9) = contact.address1_telephone3
                    a(10) = contact.address2_telephone1
                    a(11) = contact.address2_telephone2
                    a(12) = contact.address2_telephone3
                    dT.Rows.Add(a)
                    counter += 1
                    ' counter keeps counting from the account loop, so the reported number is the
                    ' total of rows added so far.
                    bgdworker.ReportProgress(0, counter)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
        ' The table is given a fixed name before it is returned.
        dT.TableName = "CRMContactsAccounts"
        Return dT
    End Function

End Class
