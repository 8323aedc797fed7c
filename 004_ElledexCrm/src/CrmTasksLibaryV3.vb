' Connects to a CRM 3.0 web service and wraps the calls this application needs: creating and
' updating phone-call activities, creating contacts, looking up accounts, contacts and calls by
' GUID, and flattening all accounts and contacts into one DataTable. ConnectCrmWebserivce must run
' first. It builds _CrmService, proves the credentials with a WhoAmI request and stores the
' returned user id in m_Userid, which CreatePhoneCall later adds as the user party. Most write and
' list methods check _CrmService for Nothing and raise AuthentificationError instead of calling
' the server, while the GUID searches and GetAllAcounts call it directly. Lookups return
' string-only DataTables whose column names, such as "GUID" and "Ausgehend", other methods here
' read back.
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' Verwaltet Verbindung und Kommunikation mit CRM-Servern ab Version 3.0
''' </summary>
Friend Class CrmTasksLibaryV3
    ''' <summary>
    ''' Tritt auf, wenn Ergebnis vom Server empfangen
    ''' </summary>
    ''' <param name="results">Ergebnis als Datatable</param>
    Public Event results(ByVal results As DataTable)

    ''' <summary>
    ''' Tritt auf, wenn bei der Authenifizierung ein Fehler auftritt
    ''' </summary>
    ''' 
    Public Event AuthentificationError()

    ''' <summary>
    ''' Raised by CreateService3Obj on every connection pass, with the domain of the credentials
    ''' about to be tried: the logged-in user's domain on the first pass, the Domain property
    ''' afterwards.
    ''' </summary>
    Public Event DomainChanged(ByVal newDomain As String)


    ''' <summary>
    ''' Replaced by a new instance on each connection attempt and assigned before the WhoAmI check,
    ''' so it is not Nothing even after a failed attempt; a non-Nothing value alone does not show
    ''' that authentication succeeded.
    ''' </summary>
    Friend WithEvents _CrmService As CrmSdk.CrmService
    'Speichert die Credentials als Klassen-Variablen
    Private m_Server As String, m_User As String, m_Pass As String, m_Domain As String, m_Userid As String
    ''' <summary>
    ''' Speichert ob fehler auftreten
    ''' </summary>
    Private errorAuthenthification As Boolean = False

    ''' <summary>
    ''' Result of GetContactType; none means the GUID matched neither a contact nor an account, and
    ''' CreatePhoneCall then gives up on the call.
    ''' </summary>
    Public Enum ContactType
        Contact
        Account
        none
    End Enum

    ''' <summary>
    ''' Set to False at the end of every pass of CreateService3Obj and never set back, so only the
    ''' first connection attempt of an instance uses the logged-in Windows credentials; later calls
    ''' start with the stored user name and password.
    ''' </summary>
    Private firstTryCredentials As Boolean = True

    ''' <summary>
    ''' Appended directly to m_Server, so a trailing slash in the server value gives a doubled slash
    ''' in the URL.
    ''' </summary>
    Private CRM3ServiceString As String = "/mscrmservices/2006/CrmService.asmx"

    ''' <summary>
    ''' Reads and writes the same field that ConnectCrmWebserivce fills; CreateService3Obj reads the
    ''' domain through this property when it builds explicit credentials.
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
    ''' Erstellt Verbindung zu CRM Server
    ''' </summary>
    ''' <param name="server">CRM Server</param>
    ''' <param name="user">CRM Login</param>
    ''' <param name="pass">CRM Passwort</param>
    ''' <param name="domain">CRM Domain</param>
    ''' <param name="alternateMethod">Wenn true, wird alternative Methode zum Verbindungsaufbau genommen wird</param>
    ''' <returns>True bei Erfog</returns>
    Friend Function ConnectCrmWebserivce(ByVal server As String, ByVal user As String, ByVal pass As String, ByVal domain As String,
                                       ByVal alternateMethod As Boolean) As Boolean
        'Werte werden zwischengespeichert
        m_Server = server
        m_User = user
        m_Pass = pass
        m_Domain = domain
        ' Cleared so that the Do loop in CreateService3Obj, which repeats until a user id is
        ' known, cannot end after a failed first pass because of an id left from an earlier
        ' connection.
        m_Userid = Nothing

        ' The alternate path asks for credentials in a dialog first and tries once; the default
        ' path tries the logged-in user, then the given credentials, then repeats with dialog
        ' input until success or cancel.
        If alternateMethod Then
            CreateService3ObjSolriria()
        Else
            CreateService3Obj()

        End If


        ' The flag is set by whichever creator ran; a cancelled dialog or a failed single attempt
        ' leaves it True, so the caller gets False.
        Return Not errorAuthenthification

    End Function

    ''' <summary>
    ''' Erstellt ein CRM_Serviceobjekt
    ''' </summary>
    Private Sub CreateService3Obj()
        ' Pass one uses the default network credentials; if WhoAmI fails, the catch only sets the
        ' flag because firstTryCredentials is still True. The end of the pass then turns that off,
        ' and since m_Userid is empty, pass two uses m_User, m_Pass and Domain. Every later
        ' failure shows the login dialog, whose entries feed the next pass. The loop ends when
        ' WhoAmI returns an id or the dialog is cancelled.
        Do
            Try
                ' A new proxy for each pass, so the credentials of a failed pass are not reused.
                _CrmService = New CrmSdk.CrmService
                _CrmService.Url = m_Server & CRM3ServiceString
                'Erster Versuch mit eingeloggten User
                If firstTryCredentials Then
                    _CrmService.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                    RaiseEvent DomainChanged(System.Net.CredentialCache.DefaultNetworkCredentials.Domain) 'eingeloggte Domäne wird übertragen
                Else
                    _CrmService.Credentials = New System.Net.NetworkCredential(m_User, m_Pass, Domain)
                    RaiseEvent DomainChanged(Domain)
                End If

                Dim crmre As New CrmSdk.WhoAmIRequest
                Dim resp As CrmSdk.WhoAmIResponse
                ' WhoAmI serves as the authentication check: any exception from it, whether from
                ' bad credentials or an unreachable URL, lands in the catch below.
                resp = _CrmService.Execute(crmre)
                ' A non-empty id also satisfies the loop condition, so the loop ends after this
                ' pass.
                m_Userid = resp.UserId.ToString
                ' A later pass that succeeds clears the error of a failed first pass.
                errorAuthenthification = False
            Catch ex As Exception
                errorAuthenthification = True
                'Wenn Credentials nicht funktionieren 
                If firstTryCredentials = False Then
                    ' Shown only from the second failure on, prefilled with the last user name but
                    ' not the password.
                    Dim loginDlg As New frmLogin
                    loginDlg.txtUser.Text = m_User

                    loginDlg.lblErrorMessage.Text = String.Format("Crm v3: {0}", ex.Message)
                    ' When the server message contains either resource text, the dialog shows the
                    ' wrong-server-path hint and disables OK and both input fields, so no new
                    ' credentials can be entered in it; any result other than OK ends the loop.
                    If ex.Message.Contains(My.Resources.LanguageStrings.crmerrrormsg1) OrElse ex.Message.Contains(My.Resources.LanguageStrings.crmerrrormsg2) Then
                        loginDlg.btnOK.Enabled = False
                        loginDlg.lblMain.Text = My.Resources.LanguageStrings.wrongServerPath
                        loginDlg.txtUser.Enabled = False
                        loginDlg.txtPasswort.Enabled = False
                    Else
                        loginDlg.lblMain.Text = My.Resources.LanguageStrings.enterLogin
                        loginDlg.txtUser.Enabled = True
                        loginDlg.txtPasswort.Enabled = True
                        loginDlg.btnOK.Enabled = True
                    End If
                    ' Cancel leaves the loop with the flag still True and without raising
                    ' AuthentificationError, so ConnectCrmWebserivce returns False.
                    If loginDlg.ShowDialog() = DialogResult.OK Then
                        m_User = loginDlg.txtUser.Text
                        m_Pass = loginDlg.txtPasswort.Text
                    Else
                        Exit Do
                    End If

                End If
            End Try
            ' Reached after every pass not left by Exit Do; the loop condition below then decides
            ' whether to retry.
            firstTryCredentials = False
        Loop While String.IsNullOrEmpty(m_Userid)

    End Sub


    ''' <summary>
    ''' Erstellt ein CRM_Serviceobjekt
    ''' </summary>
    Private Sub CreateService3ObjSolriria()
        ' Unlike CreateService3Obj there is no retry: one failure shows the server message, raises
        ' AuthentificationError and makes ConnectCrmWebserivce return False.
        Try
            Dim loginDlg As New frmLogin
            ' This method always asks for credentials first. Cancel leaves without raising
            ' AuthentificationError; the error flag makes ConnectCrmWebserivce return False.
            If loginDlg.ShowDialog() = DialogResult.OK Then
                m_User = loginDlg.txtUser.Text
                m_Pass = loginDlg.txtPasswort.Text
            Else
                errorAuthenthification = True
                Exit Sub
            End If


            _CrmService = New CrmSdk.CrmService
            _CrmService.Url = m_Server & CRM3ServiceString
            ' Uses m_Domain exactly as passed to ConnectCrmWebserivce; DomainChanged is not raised
            ' on this path.
            _CrmService.Credentials = New System.Net.NetworkCredential(m_User, m_Pass, m_Domain)

            'Userid speichern
            Dim crmre As New CrmSdk.WhoAmIRequest
            Dim resp As CrmSdk.WhoAmIResponse
            resp = _CrmService.Execute(crmre)
            m_Userid = resp.UserId.ToString

        Catch ex As Exception
            Dim msgText = "Fehler: " & ex.Message
            ' The inner exception's message is appended after a blank line when there is one, so
            ' both messages reach the user.
            If ex.InnerException IsNot Nothing Then msgText = msgText & vbLf & vbLf & "Details:" & vbLf & ex.InnerException.Message
            MsgBox(msgText)
            errorAuthenthification = True
            RaiseEvent AuthentificationError()
        End Try

    End Sub

    'Setzt die Durationtimer in bestehenden Anruf ein
    Public Sub SetPhoneCallDuration(ByVal phoneCallGuid As String, duration As Integer)
        ' An empty call GUID is ignored silently; a malformed one makes the Guid constructor below
        ' throw a FormatException, which is not caught here.
        If phoneCallGuid = "" Then Exit Sub
        If _CrmService Is Nothing Then
            RaiseEvent AuthentificationError()
            Exit Sub
        End If
        ' Only the key and the duration are set on the object sent to Update, so no other
        ' attribute of the call is written.
        Dim pC As New CrmSdk.phonecall
        Dim pCallGuid As New Guid(phoneCallGuid)
        'actualdurationminutes
        pC.actualdurationminutes = New CrmSdk.CrmNumber
        pC.actualdurationminutes.Value = duration
        pC.activityid = New CrmSdk.Key
        pC.activityid.Value = pCallGuid
        _CrmService.Update(pC)

    End Sub

    ''' <summary>
    ''' Follows the same party rule as the string overload but without its checks:
    ''' SearchPhonecallGUID runs first, and for an unknown call GUID the table has no row, so
    ''' Rows(0) throws to the caller.
    ''' </summary>
    Public Sub SetPhoneCallContact(ByVal phoneCallGuid As String, contactID As Guid)
        If phoneCallGuid = "" Then Exit Sub
        If _CrmService Is Nothing Then
            RaiseEvent AuthentificationError()
            Exit Sub
        End If
        Dim pC As New CrmSdk.phonecall
        Dim pCallGuid As New Guid(phoneCallGuid)
        ' The contact becomes the call's party, on the side the string overload below gives it.
        Dim party As New CrmSdk.activityparty With {.partyid = New CrmSdk.Lookup With {.type = CrmSdk.EntityName.contact.ToString, .Value = contactID}}
        ' The "Ausgehend" column holds directioncode as "True" or "False"; lowercased "false" puts
        ' the contact into from, any other value into to.
        If SearchPhonecallGUID(phoneCallGuid).Rows(0).Item("Ausgehend").ToString.ToLower = "false" Then pC.from = {party} Else pC.to = {party}
        pC.activityid = New CrmSdk.Key
        pC.activityid.Value = pCallGuid
        _CrmService.Update(pC)

    End Sub
    Public Sub SetPhoneCallContact(ByVal phoneCallGuid As String, contactGuid As String)
        If String.IsNullOrEmpty(phoneCallGuid) OrElse String.IsNullOrEmpty(contactGuid) Then Exit Sub
        If _CrmService Is Nothing Then
            RaiseEvent AuthentificationError()
            Exit Sub
        End If
        'Kontaktart abrufen (Existiert noch der Anrufeintrag?)
        Dim callTable As DataTable = SearchPhonecallGUID(phoneCallGuid)
        Dim ausgehend As Boolean = False
        ' Everything inside, including an empty result, a malformed contact GUID and a failed
        ' Update, ends quietly with no update and no signal to the caller.
        Try

            ' Compares strings: the table holds Guid.ToString output, so a call GUID given in
            ' another text form, for example with braces, exits here even when the call exists.
            If callTable.Rows(0).Item("GUID") <> phoneCallGuid Then Exit Sub 'eventuell kein Eintrag
            ' ausgehend is True when the call's directioncode is false, and the contact then
            ' becomes the from party, matching the Guid overload.
            If callTable.Rows(0).Item("Ausgehend").ToString.ToLower = "false" Then ausgehend = True

            'Neuen "Kontakt"-Eintrag (oneoff) erstellen
            Dim actParty As New CrmSdk.activityparty
            actParty.partyid = New CrmSdk.Lookup
            actParty.partyid.type = CrmSdk.EntityName.contact.ToString
            actParty.partyid.Value = New Guid(contactGuid)

            Dim [call] As New CrmSdk.phonecall
            Dim pCallGuid As New Guid(phoneCallGuid)
            [call].activityid = New CrmSdk.Key
            [call].activityid.Value = pCallGuid
            If ausgehend Then
                [call].from = New CrmSdk.activityparty() {actParty}
            Else
                [call].to = New CrmSdk.activityparty() {actParty}
            End If

            _CrmService.Update([call])
            Exit Sub
        Catch ex As Exception

        End Try

    End Sub


    Friend Function CreateContact(contact As ContactItem) As String
        If _CrmService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return ""
        End If

        Dim newCRMContact As New CrmSdk.contact
        newCRMContact.fullname = contact.FullName
        newCRMContact.firstname = contact.Firstname
        newCRMContact.lastname = contact.Lastname
        newCRMContact.websiteurl = contact.Url
        newCRMContact.address1_telephone1 = contact.TelephoneNumber
        newCRMContact.address1_city = contact.City
        newCRMContact.address1_postalcode = contact.PostalCode
        newCRMContact.emailaddress1 = contact.EmailAddress
        ' Street and house number are joined by one space; with both empty the line is a single
        ' space.
        newCRMContact.address1_line1 = String.Format("{0} {1}", contact.Street, contact.HouseNumber)
        ' With a company name the number goes to telephone1 and the company into address1_name,
        ' which GetAllConntactsAccountsToDataTable reads back as the company when no parent
        ' customer is set; without one the number goes to telephone2.
        If Not contact.CompanyName = "" Then
            newCRMContact.telephone1 = contact.TelephoneNumber
            newCRMContact.address1_name = contact.CompanyName
        Else
            newCRMContact.telephone2 = contact.TelephoneNumber
        End If

        ' Create returns the new record's GUID; errors are not caught and reach the caller.
        Return _CrmService.Create(newCRMContact).ToString

    End Function

    ''' <summary>
    ''' Erstellt einen neuen Anruf
    ''' </summary>
    ''' <param name="callData">Anrufdaten</param>
    ''' <returns>Guid des neuen Anrufes</returns>
    Friend Function CreatePhoneCall(callData As CallData) As String
        If _CrmService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return ""
        End If
        Try

            Dim pCall As New CrmSdk.phonecall
            pCall.scheduledend = New CrmSdk.CrmDateTime
            ' Under invariant culture the slashes stay slashes and the T is copied literally;
            ' seconds are dropped, so a call starting at 14:07:59 is stored as 14:07 of its date,
            ' with no time zone.
            pCall.scheduledend.Value = callData.StartTime.ToString("yyyy/MM/ddTHH:mm", Globalization.CultureInfo.InvariantCulture)
            pCall.subject = callData.Subject
            pCall.directioncode = New CrmSdk.CrmBoolean
            ' True means outgoing, which the branch choosing the parties below relies on.
            pCall.directioncode.Value = callData.Calldirection
            pCall.actualdurationminutes = New CrmSdk.CrmNumber
            pCall.actualdurationminutes.Value = callData.Duration
            pCall.phonenumber = callData.PhoneNumber
            pCall.description = callData.Description

            'Kontakt anlanden
            Dim contact As CrmSdk.activityparty = Nothing
            ' Without a contact GUID the call is created with the user party alone.
            If Not callData.ContactGuid = "" Then
                contact = New CrmSdk.activityparty
                contact.partyid = New CrmSdk.Lookup
                contact.partyid.Value = New Guid(callData.ContactGuid)
                ' Costs up to two server queries; a GUID that matches neither type returns Nothing
                ' rather than the empty string used for other failures, so callers see two kinds
                ' of empty result.
                Select Case GetContactType(callData.ContactGuid)
                    Case ContactType.Account
                        contact.partyid.type = CrmSdk.EntityName.account.ToString
                    Case ContactType.Contact
                        contact.partyid.type = CrmSdk.EntityName.contact.ToString
                    Case ContactType.none
                        Return Nothing
                End Select
            End If

            'Absender anhänen
            Dim user As CrmSdk.activityparty = Nothing
            ' m_Userid comes from WhoAmI; when no connection has succeeded it is empty and the
            ' call gets no user party.
            If Not m_Userid = "" Then
                user = New CrmSdk.activityparty
                user.partyid = New CrmSdk.Lookup
                user.partyid.type = CrmSdk.EntityName.systemuser.ToString
                user.partyid.Value = New Guid(m_Userid)
            End If

            ' Outgoing puts the contact into to and the user into from; incoming swaps them, so on
            ' incoming calls the user is the to party.
            If callData.Calldirection = True Then 'outgoing
                'Anrufer / Angerufener werden eingetragen
                SetPhoneCallFields(pCall, contact, user)
            Else

                SetPhoneCallFields(pCall, user, contact)
            End If

            Return _CrmService.Create(pCall).ToString
        Catch ex As Exception
            ' Any failure, including a malformed GUID or a server error, yields the empty string
            ' instead of an exception.
            Return ""

        End Try


    End Function

    ''' <summary>
    ''' Setzt die PartyIds
    ''' </summary>
    ''' <param name="pCall"></param>
    ''' <param name="called">Partyid die gerufene oder Angerufene Partei (je nach Anrufrichtung)</param>
    ''' <param name="caller">Partieid die Aufrufende ParteiPartyid(Anrufrichtung)</param>
    ''' 
    ''' 
    Private Shared Sub SetPhoneCallFields(pCall As CrmSdk.phonecall, called As CrmSdk.activityparty, caller As CrmSdk.activityparty)
        ' A Nothing party leaves its field unset rather than writing an empty array.
        If called IsNot Nothing Then pCall.to = New CrmSdk.activityparty() {called}
        If caller IsNot Nothing Then pCall.from = New CrmSdk.activityparty() {caller}
    End Sub

    ''' <summary>
    ''' Sucht einen Account mit einer bestimmten GUID
    ''' </summary>
    ''' <param name="GUID"></param>
    ''' <returns></returns>
    Friend Function SearchAccountGUID(ByVal GUID As String) As DataTable
        ' There is no connection check, so with _CrmService Nothing the query below throws. The
        ' result has zero or one row of three string columns, Type always "Account".
        Dim cSet As New CrmSdk.ColumnSet
        cSet.Attributes = New String() {"name", "accountid"}
        Dim condEx As New CrmSdk.ConditionExpression
        condEx.AttributeName = "accountid"
        condEx.Operator = CrmSdk.ConditionOperator.Equal
        condEx.Values = New String() {GUID}
        Dim filter As New CrmSdk.FilterExpression
        filter.Conditions = New CrmSdk.ConditionExpression() {condEx}
        Dim Query As New CrmSdk.QueryExpression
        Query.EntityName = CrmSdk.EntityName.account.ToString
        Query.ColumnSet = cSet
        Query.Criteria = filter

        Dim Results As CrmSdk.BusinessEntityCollection
        Results = _CrmService.RetrieveMultiple(Query)
        'nur ein Ergebniss kann erfüllt werden, da ansonsten
        'die GUID nicht mehr einmalig wäre.
        Dim oneAcc As CrmSdk.account
        Dim resultDataTable As New DataTable
        resultDataTable.Columns.Add("Type")
        resultDataTable.Columns.Add("Name")
        resultDataTable.Columns.Add("GUID")
        For Each oneAcc In Results.BusinessEntities
            Dim Row As String() = New String(resultDataTable.Columns.Count - 1) {}
            Row(0) = "Account"
            Row(1) = oneAcc.name
            Row(2) = oneAcc.accountid.Value.ToString
            resultDataTable.Rows.Add(Row)
        Next
        Return resultDataTable
    End Function

    ''' <summary>
    ''' Sucht einen Kontakt mit einer bestimmten GUID
    ''' </summary>
    ''' <param name="GUID"></param>
    ''' <returns></returns>
    Friend Function searchContactGUID(ByVal GUID As String) As DataTable

        ' Same shape as SearchAccountGUID, but the Type column holds "Kontakt"; GetContactType
        ' reads only the GUID column.
        Dim cSet As New CrmSdk.ColumnSet
        cSet.Attributes = New String() {"fullname", "contactid"}
        Dim condEx As New CrmSdk.ConditionExpression
        condEx.AttributeName = "contactid"
        condEx.Operator = CrmSdk.ConditionOperator.Equal
        condEx.Values = New String() {GUID}
        Dim filter As New CrmSdk.FilterExpression
        filter.Conditions = New CrmSdk.ConditionExpression() {condEx}
        Dim Query As New CrmSdk.QueryExpression
        Query.EntityName = CrmSdk.EntityName.contact.ToString
        Query.ColumnSet = cSet
        Query.Criteria = filter
        Dim resultDataTable As New DataTable
        resultDataTable.Columns.Add("Type")
        resultDataTable.Columns.Add("Name")
        resultDataTable.Columns.Add("GUID")
        Dim Results As CrmSdk.BusinessEntityCollection
        Results = _CrmService.RetrieveMultiple(Query)
        For Each oneContact As CrmSdk.contact In Results.BusinessEntities
            Dim Row As String() = New String(resultDataTable.Columns.Count - 1) {}
            Row(0) = "Kontakt"
            Row(1) = oneContact.fullname
            Row(2) = oneContact.contactid.Value.ToString
            resultDataTable.Rows.Add(Row)
        Next

        Return resultDataTable

    End Function

    ''' <summary>
    ''' Uses the Like operator with the bare GUID and no wildcards; each returned call becomes one
    ''' row of strings.
    ''' </summary>
    Friend Function SearchPhonecallGUID(ByVal GUID As String) As DataTable
        Dim cSet As New CrmSdk.ColumnSet
        Dim cSetCD As New CrmSdk.ColumnSet
        cSet.Attributes = New String() {"scheduledend", "activityid", "subject", "directioncode", "phonenumber", "actualdurationminutes", "scheduledend", "description"}
        cSetCD.Attributes = New String() {"scheduledend", "activityid", "subject", "directioncode", "phonenumber", "actualdurationminutes", "scheduledend", "description"}
        Dim condEx As New CrmSdk.ConditionExpression
        condEx.AttributeName = "activityid"
        condEx.Operator = CrmSdk.ConditionOperator.Like
        condEx.Values = New String() {GUID}
        Dim filter As New CrmSdk.FilterExpression
        Dim filterCd As New CrmSdk.FilterExpression
        filter.Conditions = New CrmSdk.ConditionExpression() {condEx}
        filterCd.Conditions = New CrmSdk.ConditionExpression() {condEx}
        Dim Query As New CrmSdk.QueryExpression
        Query.EntityName = CrmSdk.EntityName.phonecall.ToString
        Query.ColumnSet = cSet
        Query.Criteria = filter

        Dim Results As CrmSdk.BusinessEntityCollection
        Results = _CrmService.RetrieveMultiple(Query)
        Dim pCResult As CrmSdk.phonecall
        Dim resultDataTable As New DataTable

        resultDataTable.Columns.Add("GUID")
        resultDataTable.Columns.Add("Ausgehend")
        resultDataTable.Columns.Add("Dauer")
        resultDataTable.Columns.Add("Description")
        resultDataTable.Columns.Add("Subject")
        resultDataTable.Columns.Add("Nummer")
        resultDataTable.Columns.Add("Anrufzeit")
        ' Each field is read in its own Try, so a missing attribute, whose property is Nothing,
        ' leaves just that cell empty instead of dropping the row.
        For Each pCResult In Results.BusinessEntities
            Dim Row As String() = New String(resultDataTable.Columns.Count - 1) {}
            Try
                Row(0) = pCResult.activityid.Value.ToString
            Catch
            End Try
            Try
                ' Yields "True" or "False"; both SetPhoneCallContact overloads compare its
                ' lowercase form with "false".
                Row(1) = pCResult.directioncode.Value.ToString
            Catch
            End Try
            Try
                Row(2) = pCResult.actualdurationminutes.Value.ToString
            Catch
            End Try
            Try
                Row(3) = pCResult.description
            Catch
            End Try
            Try
                Row(4) = pCResult.subject

            Catch
            End Try
            Try
                Row(5) = pCResult.phonenumber
            Catch
            End Try
            Try
                Row(6) = pCResult.scheduledend.Value.ToString
            Catch
            End Try
            resultDataTable.Rows.Add(Row)
        Next
        Return resultDataTable
    End Function

    ''' <summary>
    ''' Liest alle konntakte aus
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetAllContacts() As CrmSdk.BusinessEntityCollection
        ' Requests every phone field, the parent customer and address1_name, which are exactly the
        ' fields GetAllConntactsAccountsToDataTable copies.
        If _CrmService Is Nothing Then
            RaiseEvent AuthentificationError()
            Return Nothing
        End If
        Dim cSet As New CrmSdk.ColumnSet
        cSet.Attributes = New String() {"fullname", "contactid", "telephone1", "telephone2", "telephone3", "mobilephone",
                                        "address1_telephone1", "address1_telephone2", "address1_telephone3",
                                        "address2_telephone1", "address2_telephone2", "address2_telephone3", "parentcustomerid", "address1_name"}
        Dim Query As New CrmSdk.QueryExpression
        Query.EntityName = CrmSdk.EntityName.contact.ToString
        Query.ColumnSet = cSet

        Return _CrmService.RetrieveMultiple(Query) 'Unbegrenzt
    End Function


    ''' <summary>
    ''' Hohlt alle Contakte als datatable
    ''' </summary>
    ''' <returns>datatable als CrmSdk.BusinessEnttyCollection</returns>
    Friend Function GetAllAcounts() As CrmSdk.BusinessEntityCollection

        ' Unlike GetAllContacts, there is no check of _CrmService before the query.
        Dim Query As New CrmSdk.QueryExpression
        Dim cSet As New CrmSdk.ColumnSet
        cSet.Attributes = New String() {"name", "accountid", "telephone1", "telephone2", "telephone3"}
        Query.EntityName = CrmSdk.EntityName.account.ToString
        Query.ColumnSet = cSet
        Return _CrmService.RetrieveMultiple(Query)
    End Function

    ''' <summary>
    ''' No return type is declared, so the DataTable is returned as Object. Both queries run before
    ''' any row is built, so call it only after a successful connect.
    ''' </summary>
    Friend Function GetAllConntactsAccountsToDataTable(Optional ByVal bgdworker As BackgroundWorker = Nothing)
        Dim contacts As CrmSdk.BusinessEntityCollection = GetAllContacts()
        Dim accounts As CrmSdk.BusinessEntityCollection = GetAllAcounts()

        Dim CRMTable As New DataTable

        'hier sind die einzelnen spalten, welche eingetra   gen werden
        'als datentypen kommen nur String oder Integer in frage, weil diese Access conform sind
        'für das Kopieren via SCN reicht vorerst der Name, der Vorname, die Firma und die zuletzt erreichte Nummer, zusätzlich aber die GUID
        CRMTable.Columns.Add("CRMID", GetType(String))
        CRMTable.Columns.Add("Fullname", GetType(String))
        CRMTable.Columns.Add("Companyname", GetType(String))
        ' Adds NUMBER_2 to NUMBER_13, twelve columns, for fifteen in all; row index 3 is NUMBER_2,
        ' so a contact's address2_telephone3 at index 12 lands in NUMBER_11, and NUMBER_12 and
        ' NUMBER_13 stay empty.
        For i = 2 To 13
            CRMTable.Columns.Add("NUMBER_" & i, GetType(String))
        Next

        ' Counts across both loops, so with 3 accounts the first contact reports 4; the percentage
        ' passed is always 0 and the count travels as user state.
        Dim addedContacts As Integer = 0 'Anzahl der hinzugefügten Kontakte wird mitgezält

        'übergibt alle roten Kontakte ins Gesamtdatatable
        Try
            ' If the accounts collection is Nothing, the outer catch skips the whole loop; a
            ' failing account is skipped by the inner catch.
            For Each oneAccount As CrmSdk.account In accounts.BusinessEntities
                Try
                    Dim row As String() = New String(CRMTable.Columns.Count - 1) {}

                    row(0) = oneAccount.accountid.Value.ToString
                    row(1) = oneAccount.name
                    row(2) = oneAccount.name
                    row(3) = oneAccount.telephone1
                    row(4) = oneAccount.telephone2
                    row(5) = oneAccount.telephone3

                    CRMTable.Rows.Add(row)
                    addedContacts += 1
                    ' Without a worker this call throws, but only after the row was added and
                    ' counted, so the per-row catch keeps the row and the table still fills.
                    bgdworker.ReportProgress(0, addedContacts)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

        'übergibt alle blauen Kontakte ins Gesamtdatatable

        Try
            For Each oneContact As CrmSdk.contact In contacts.BusinessEntities

                Try
                    Dim row As String() = New String(CRMTable.Columns.Count - 1) {}
                    row(0) = oneContact.contactid.Value.ToString
                    row(1) = oneContact.fullname

                    Try
                        ' parentcustomerid is Nothing when no parent is set, and the resulting
                        ' NullReferenceException selects address1_name. Any other error is
                        ' rethrown and caught by the per-row catch, which drops this contact.
                        row(2) = oneContact.parentcustomerid.name
                    Catch ex As NullReferenceException
                        row(2) = oneContact.address1_name
                    Catch ex As Exception
                        Throw New System.Exception(ex.Message, ex.InnerException)
                    End Try

                    row(3) = oneContact.telephone1
                    row(4) = oneContact.telephone2
                    row(5) = oneContact.telephone3
                    row(6) = oneContact.mobilephone

                    row(7) = oneContact.address1_telephone1
                    row(8) = oneContact.address1_telephone2
                    row(9) = oneContact.address1_telephone3

                    row(10) = oneContact.address2_telephone1
                    row(11) = oneContact.address2_telephone2
                    row(12) = oneContact.address2_telephone3

                    CRMTable.Rows.Add(row)
                    addedContacts += 1
                    bgdworker.ReportProgress(0, addedContacts)
                Catch ex As Exception
                End Try


            Next
        Catch ex As Exception
        End Try

        CRMTable.TableName = "CRMContactsAccounts"

        Return CRMTable


    End Function

    ''' <summary>
    ''' Überprüft ob die Guid zu einem Kontakt oder zu einem Account gehört
    ''' </summary>
    ''' <param name="guid">die Guid welche überprüft werden soll</param>
    ''' <returns>ContactType.Contact = Kontakt, ContactType.Account = Account, ContactType.Non = existiert nicht</returns>
    Friend Function GetContactType(ByVal guid As String) As ContactType
        ' Contacts are checked before accounts, two server queries at most; the exact string
        ' comparison means a GUID in a text form other than Guid.ToString output returns none even
        ' when a record matched.
        For Each row As DataRow In searchContactGUID(guid).Rows
            If row("GUID").ToString = guid Then Return ContactType.Contact
        Next
        For Each row As DataRow In SearchAccountGUID(guid).Rows
            If row("GUID").ToString = guid Then Return ContactType.Account
        Next
        Return ContactType.none

    End Function
End Class
