' Puts three CRM client libraries (V3, V4 and V6) behind one event-driven API and runs every CRM
' call on a BackgroundWorker. CRMConnect must finish first. Its worker picks a backend from which
' of URL, organisation and domain are set, records the choice in flagCRM4/flagCRM6, and clears
' authentificationErrorIntern when the login succeeds. Each later public method checks that flag
' and raises AuthentificationError instead of starting a worker while the flag is set. Each DoWork
' handler then calls the chosen backend, and results reach callers only through the completion
' events.
Imports System.ComponentModel


Public Class CrmTasks

    Shared phoncallguidint As New List(Of String)

    ''' <summary>
    ''' Starts True, so every operation called before a successful connect raises
    ''' AuthentificationError. CRMConnectAsync_DoWork sets it to the inverse of the login result.
    ''' </summary>
    Dim authentificationErrorIntern As Boolean = True

    ''' <summary>
    ''' Each connect creates only one of these three backends. Through WithEvents, that backend's
    ''' AuthentificationError is forwarded as this class's own AuthentificationError.
    ''' </summary>
    Private WithEvents _crmV6 As CRMV6
    Private WithEvents _crmV4 As CrmTasksLibaryV4
    Private WithEvents _crmV3 As CrmTasksLibaryV3
    ''' <summary>
    ''' At most one of these two flags is True, and both False means V3. They are written in
    ''' CRMConnectAsync_DoWork and read by every DoWork dispatch in the order V4, then V6, then V3.
    ''' </summary>
    Dim flagCRM4 As Boolean
    Dim flagCRM6 As Boolean

    Private CRMURL, CRMUser, CRMPass As String

    ''' <summary>
    ''' Event wenn CRM erfolgreich verbunden und Organisation geändert wurde
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Connected()

    ''' <summary>
    ''' Event wenn CRM Webservices nicht erreichbar sind
    ''' </summary>
    ''' <remarks></remarks>
    Public Event AuthentificationError()

    ''' <summary>
    ''' Event wenn alle Kontakte im CRM geladen sind
    ''' </summary>
    ''' <param name="results"></param>
    ''' <remarks></remarks>
    Public Event AllContactsComplete(results As DataTable)


    ''' <summary>
    ''' Event wenn das Erstellen eines Kontaktes im CRM abgeschlossen ist
    ''' </summary>
    ''' <param name="contactGuid"></param>
    ''' <remarks></remarks>
    Public Event CreateContactComplete(contactGuid As String)

    ''' <summary>
    ''' Event wenn der Telefonanruf erstellt wurde
    ''' </summary>
    ''' <param name="phoneCallGUID"></param>
    ''' <remarks></remarks>
    Public Event SetPhoneCallGUIDComplete(phoneCallGUID As String)

    ''' <summary>
    ''' Event wenn die Dauer des Telefonanrufes gespeichert wurde
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ModifyPhonecallDurationComplete()

    ''' <summary>
    ''' Event zum abfragen der zurzeit geladen Kontakte wird bei jedem Kontakte gefeuert
    ''' </summary>
    ''' <param name="now"></param>
    ''' <remarks></remarks>
    Public Event CurrentNumberAllConntacts(now As Integer)

    ''' <summary>
    ''' Event wenn die Domain, wo sich der Benutzer befindet sich geändert hat
    ''' </summary>
    ''' <param name="newDomain"></param>
    ''' <remarks></remarks>
    Public Event DomainChanged(newDomain As String)

    Public Enum Serverstatus
        Disconnected = 0
        AuthentificationError = 1
        Connected = 2
        Indexing = 3
    End Enum

    Private Enum TelefonNrType
        Geschäftlich = 1
        Privat = 2
        Mobile = 3
    End Enum

    Dim _CRMDomain As String
    Dim _CRMOrganisation As String
    Dim spla As Boolean

    Dim _alternateMethod As Boolean

    Dim contactguidint As String = ""

    Public Property CRMDomain() As String
        Get
            Return _CRMDomain
        End Get
        Set(ByVal value As String)
            _CRMDomain = value
        End Set
    End Property

    Public Property CRMOrganisation() As String
        Get
            Return _CRMOrganisation
        End Get
        Set(ByVal value As String)
            _CRMOrganisation = value
        End Set
    End Property

    ''' <summary>
    ''' Sets no credentials and an empty organisation. With a non-empty URL, CRMConnectAsync_DoWork
    ''' therefore takes the V3 path.
    ''' </summary>
    Public Sub New(ByVal CRM_URL As String, CRM_Domain As String)
        CRMURL = CRM_URL
        CRMUser = ""
        CRMPass = ""
        _CRMDomain = CRM_Domain
        _CRMOrganisation = ""
        spla = False
    End Sub

    ''' <summary>
    ''' Also leaves the organisation empty, so a non-empty URL still selects V3, now logging in with
    ''' the given user and password.
    ''' </summary>
    Public Sub New(ByVal CRM_URL As String, CRM_Domain As String, CRM_User As String, ByVal CRM_Pass As String)
        CRMURL = CRM_URL
        CRMUser = CRM_User
        CRMPass = CRM_Pass
        _CRMDomain = CRM_Domain
        _CRMOrganisation = ""
        spla = False
    End Sub

    ''' <summary>
    ''' Because an organisation is given, connecting goes to V4 when a domain is set and to V6 when
    ''' it is not. The spla flag is passed only to the V4 login.
    ''' </summary>
    Public Sub New(ByVal CRM_URL As String, CRM_Domain As String, CRM_Organisation As String, CRM_SPLA As Boolean)
        CRMURL = CRM_URL
        CRMUser = ""
        CRMPass = ""
        _CRMDomain = CRM_Domain
        _CRMOrganisation = CRM_Organisation
        spla = CRM_SPLA
    End Sub

    Public Sub New(ByVal CRM_URL As String, CRM_Domain As String, ByVal CRM_User As String, ByVal CRM_Pass As String, CRM_Organisation As String, CRM_SPLA As Boolean)
        CRMURL = CRM_URL
        CRMUser = CRM_User
        CRMPass = CRM_Pass
        _CRMDomain = CRM_Domain
        _CRMOrganisation = CRM_Organisation
        spla = CRM_SPLA
    End Sub

    Public Property AlternateMethod() As Boolean
        Get
            Return _alternateMethod
        End Get
        Set(ByVal value As Boolean)
            _alternateMethod = value
        End Set
    End Property

    Private Sub _crm_AuthentificationErrorV3() Handles _crmV3.AuthentificationError
        RaiseEvent AuthentificationError()
    End Sub

    Private Sub _crm_AuthentificationErrorV4() Handles _crmV4.AuthentificationError
        RaiseEvent AuthentificationError()
    End Sub

    Private Sub _crm_AuthentificationErrorV6() Handles _crmV6.AuthentificationError
        RaiseEvent AuthentificationError()
    End Sub

    Private Property CurrentContact() As ContactItem
        Get
            Return _contact
        End Get
        Set(ByVal value As ContactItem)
            _contact = value
        End Set
    End Property

    ''' <summary>
    ''' Each call replaces the WithEvents worker, so the Handles clauses below follow the newest
    ''' one. Success or failure is reported only through the Connected, DomainChanged and
    ''' AuthentificationError events.
    ''' </summary>
    Public Sub CRMConnect()
        Try
            Me.CRMConnectAsync = New BackgroundWorker
            Me.CRMConnectAsync.RunWorkerAsync()
        Catch
        End Try
    End Sub

    Public Sub GetAllContacts()
        Try
            If Not authentificationErrorIntern Then
                ' The worker itself is handed to the backend, which reports the running count
                ' through it. BackgroundWorker.ReportProgress throws InvalidOperationException
                ' unless WorkerReportsProgress is True.
                Me.GetAllContactsAsync = New BackgroundWorker With {.WorkerReportsProgress = True}
                Me.GetAllContactsAsync.RunWorkerAsync()
            Else
                RaiseEvent AuthentificationError()
            End If

        Catch
        End Try
    End Sub

    Public Sub CreateContact(contact As ContactItem)
        Try
            If Not authentificationErrorIntern Then
                Me.CreateContactAsync = New BackgroundWorker
                ' Hands off to the three-argument overload with no form and no phone call id. That
                ' overload checks the flag again and starts its own worker.
                CreateContact(contact, False, Nothing)
            Else
                RaiseEvent AuthentificationError()
            End If
        Catch
        End Try
    End Sub

    Public Sub CreateContact(contact As ContactItem, showContactForm As Boolean)
        CreateContact(contact, showContactForm, Nothing)
    End Sub

    Public Sub CreateContact(contact As ContactItem, showContactForm As Boolean, phoneCallGuid As String)
        If Not authentificationErrorIntern Then
            ' The worker reads these fields only when it runs. A second CreateContact that arrives
            ' before that replaces the first call's contact and form choice.
            Me.CurrentContact = contact
            _showContactForm = showContactForm
            _phonecallguid = phoneCallGuid
            Try
                ' Assigning to the WithEvents field rewires the CreateContactAsync Handles clauses
                ' to this new worker.
                Me.CreateContactAsync = New BackgroundWorker
                Me.CreateContactAsync.RunWorkerAsync()
            Catch
            End Try
        Else
            RaiseEvent AuthentificationError()
        End If
    End Sub

    Private Delegate Function CreateContactDelegate(contact As ContactItem) As String

    ''' <summary>
    ''' Startschuss vom neuen anruf
    ''' </summary>
    ''' <remarks></remarks>
    Private _phonecallguid As String
    ''' <summary>
    ''' The contact job's arguments are parked in these fields and read by the worker when it runs.
    ''' The phone-call jobs hand theirs to their worker in RunWorkerAsync.
    ''' </summary>
    Private _contact As ContactItem
    Private _showContactForm As Boolean
    Private SetPhonecallGUIDAsync As BackgroundWorker
    Private Delegate Function SetPhonecallGUIDDelegate(callData As CallData) As String

    Public Sub SetPhonecallGUID(callData As CallData)
        If Not authentificationErrorIntern Then
            Try
                ' Each call gets a worker of its own, whose events stay handled while a later call
                ' starts the next one.
                Me.SetPhonecallGUIDAsync = New BackgroundWorker
                AddHandler Me.SetPhonecallGUIDAsync.DoWork, AddressOf SetPhonecallGUIDAsync_DoWork
                AddHandler Me.SetPhonecallGUIDAsync.RunWorkerCompleted, AddressOf SetPhonecallGUIDAsync_RunWorkerCompleted
                Me.SetPhonecallGUIDAsync.RunWorkerAsync(callData)
            Catch
            End Try
        Else
            RaiseEvent AuthentificationError()
        End If
    End Sub

    ''' <summary>
    ''' Beim Auflegen Dauer ändern
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents SetPhonecallDurationAsync As BackgroundWorker
    Private Delegate Sub SetPhonecallDurationDelegate(phonecallguid As String, duration As Int32)
    Public Sub SetPhonecallDuration(phonecallguid As String, duration As Int32)
        If Not authentificationErrorIntern Then
            Try
                Me.SetPhonecallDurationAsync = New BackgroundWorker
                ' The two arguments travel as one Object array, with index 0 holding the call id
                ' and index 1 the duration. The DoWork handler reads them back by index through
                ' late binding. Reassigning the WithEvents field detaches its handlers from any
                ' earlier duration worker that is still running.
                Me.SetPhonecallDurationAsync.RunWorkerAsync({phonecallguid, duration})
            Catch
            End Try
        Else
            RaiseEvent AuthentificationError()
        End If
    End Sub

    ''' <summary>
    ''' Beim Auflegen zuordnen
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents SetPhonecallContactAsync As BackgroundWorker

    Public Sub SetPhonecallContact(phonecallguid As String, contactguid As String)
        If Not authentificationErrorIntern Then
            Try
                Me.SetPhonecallContactAsync = New BackgroundWorker
                ' Packed the same way as the duration job: index 0 is the phone call id and index
                ' 1 is the contact id.
                Me.SetPhonecallContactAsync.RunWorkerAsync({phonecallguid, contactguid})
            Catch
            End Try
        Else
            RaiseEvent AuthentificationError()
        End If
    End Sub


    Private Sub SetPhonecallGUIDAsync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' The CallData object is passed to the backend unchanged. Whatever CreatePhoneCall returns
        ' becomes Result and is later turned into text with CStr.
        If flagCRM4 Then
            e.Result = _crmV4.CreatePhoneCall(e.Argument)
        ElseIf flagCRM6 Then
            e.Result = _crmV6.CreatePhoneCall(e.Argument)
        Else
            e.Result = _crmV3.CreatePhoneCall(e.Argument)
        End If

    End Sub

    Private Sub SetPhonecallGUIDAsync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' A failed worker has no result to read; its error is reported as AuthentificationError.
        If e.Error IsNot Nothing Then
            RaiseEvent AuthentificationError()
        Else
            RaiseEvent SetPhoneCallGUIDComplete(CStr(e.Result))
        End If
    End Sub

    Private Sub SetPhonecallDurationAsync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SetPhonecallDurationAsync.DoWork
        If flagCRM4 Then
            ' Sets no Result, because the completion handler only signals that the job has ended.
            _crmV4.SetPhoneCallDuration(e.Argument(0), e.Argument(1))
        ElseIf flagCRM6 Then
            _crmV6.SetPhoneCallDuration(e.Argument(0), e.Argument(1))
        Else
            _crmV3.SetPhoneCallDuration(e.Argument(0), e.Argument(1))
        End If
    End Sub

    Private Sub SetPhonecallDurationAsync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SetPhonecallDurationAsync.RunWorkerCompleted
        ' e.Error is not read here, so this event is raised whether or not the backend call threw.
        RaiseEvent ModifyPhonecallDurationComplete()
    End Sub

    Private Sub SetPhonecallContactAsync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SetPhonecallContactAsync.DoWork
        If flagCRM4 Then
            _crmV4.SetPhoneCallContact(e.Argument(0), e.Argument(1))
        ElseIf flagCRM6 Then
            _crmV6.SetPhoneCallContact(e.Argument(0), e.Argument(1))
        Else
            _crmV3.SetPhoneCallContact(e.Argument(0), e.Argument(1))
        End If
    End Sub

    Private Sub SetPhonecallContactAsync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SetPhonecallContactAsync.RunWorkerCompleted
        ' Raises the same ModifyPhonecallDurationComplete event as the duration job, so a listener
        ' sees no difference between the two jobs ending.
        RaiseEvent ModifyPhonecallDurationComplete()
    End Sub

    Private WithEvents CreateContactAsync As System.ComponentModel.BackgroundWorker

    Private Sub CreateContactAsync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles CreateContactAsync.DoWork
        ' The dialog is opened with ShowDialog from the worker's thread. When the user confirms,
        ' the edited contact returned by the form replaces CurrentContact before it is sent.
        If _showContactForm Then
            Dim frm As New frmCrmContact(Me.CurrentContact)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.CurrentContact = frm.Contact
            Else
                ' Leaving here sets no Result and no error. The completion handler therefore still
                ' raises CreateContactComplete, but without a contact id from the backend.
                Exit Sub
            End If
        End If

        If flagCRM4 Then
            e.Result = _crmV4.CreateContact(Me.CurrentContact)
        ElseIf flagCRM6 Then
            e.Result = _crmV6.CreateContact(Me.CurrentContact)
        Else
            e.Result = _crmV3.CreateContact(Me.CurrentContact)
        End If

    End Sub

    Private Sub CreateContactAsync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles CreateContactAsync.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            RaiseEvent AuthentificationError()
        Else
            RaiseEvent CreateContactComplete(CStr(e.Result))
        End If
    End Sub


    Private WithEvents GetAllContactsAsync As System.ComponentModel.BackgroundWorker
    Private Delegate Sub AllContactsDelegate()

    Private Sub GetAllContactsAsync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles GetAllContactsAsync.DoWork
        If flagCRM4 Then
            ' The running worker is passed so the backend can report progress. The DataTable it
            ' returns becomes Result and is cast back in the completion handler.
            e.Result = _crmV4.GetAllConntactsAccountsToDataTable(Me.GetAllContactsAsync)
        ElseIf flagCRM6 Then
            e.Result = _crmV6.GetAllConntactsAccountsToDataTable(Me.GetAllContactsAsync)
        Else
            e.Result = _crmV3.GetAllConntactsAccountsToDataTable(Me.GetAllContactsAsync)
        End If
    End Sub

    ''' <summary>
    ''' Für den Progress der Kontakte
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GetAllContactsAsync_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles GetAllContactsAsync.ProgressChanged
        ' The count arrives in UserState, not in ProgressPercentage. For example, UserState 250
        ' raises CurrentNumberAllConntacts(250).
        RaiseEvent CurrentNumberAllConntacts(CInt(e.UserState))
    End Sub

    Private Sub GetAllContactsAsync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles GetAllContactsAsync.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            RaiseEvent AuthentificationError()
        Else
            RaiseEvent AllContactsComplete(CType(e.Result, DataTable))
        End If
    End Sub

    Private WithEvents CRMConnectAsync As System.ComponentModel.BackgroundWorker
    Private Delegate Sub CRMConnectDelegate(CRMURL As String, CRMUser As String, CRMPass As String, CRMDomain As String, CRMOrganisation As String, spla As Boolean)

    Private Sub CRMConnectAsync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles CRMConnectAsync.DoWork

        Dim isConnected As Boolean = False

        Try
            ' Backend choice: an empty organisation with a URL gives V3. An organisation plus a
            ' domain and URL gives V4. Anything else, such as an organisation with no domain,
            ' gives V6.
            If String.IsNullOrEmpty(Me.CRMOrganisation) AndAlso Not String.IsNullOrEmpty(Me.CRMURL) Then
                flagCRM4 = False
                flagCRM6 = False
                _crmV3 = New CrmTasksLibaryV3()
                isConnected = _crmV3.ConnectCrmWebserivce(Me.CRMURL, Me.CRMUser, Me.CRMPass, Me.CRMDomain, AlternateMethod)
                authentificationErrorIntern = Not isConnected
                ' Result carries the domain the backend reports, and the completion handler passes
                ' it on in DomainChanged. The V6 branch puts the user id there instead.
                e.Result = _crmV3.Domain
            ElseIf Not Me.CRMDomain Is Nothing AndAlso Not String.IsNullOrEmpty(Me.CRMDomain) AndAlso Not String.IsNullOrEmpty(Me.CRMURL) Then
                flagCRM4 = True
                flagCRM6 = False
                _crmV4 = New CrmTasksLibaryV4()
                isConnected = _crmV4.ConnectCrm4Webserivce(Me.CRMURL, Me.CRMUser, Me.CRMPass, Me.CRMDomain, Me.CRMOrganisation, Me.spla, AlternateMethod)
                authentificationErrorIntern = Not isConnected
                e.Result = _crmV4.Domain
            Else
                flagCRM4 = False
                flagCRM6 = True
                _crmV6 = New CRMV6
                isConnected = _crmV6.ConnectToCrmWebSerivce(Me.CRMURL, Me.CRMUser, Me.CRMPass, Me.CRMOrganisation)
                authentificationErrorIntern = Not isConnected
                e.Result = _crmV6.UserID

            End If
        Catch ex As Exception
            ' Throwing ends the worker with e.Error set, so the completion handler raises
            ' AuthentificationError. The new exception keeps the caught message and that
            ' exception's inner exception.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try

        ' On a failed login, the domain text in Result is replaced with the Boolean False that the
        ' completion handler tests.
        If authentificationErrorIntern Then
            e.Result = isConnected
        End If
    End Sub

    Private Sub CRMConnectAsync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles CRMConnectAsync.RunWorkerCompleted
        Try
            ' A worker that threw has no Result, and a failed login leaves the Boolean False in it;
            ' both fire AuthentificationError. On success Result holds text, and comparing text to
            ' False can throw a cast error. The empty Catch swallows that error, so the code falls
            ' through to Connected.
            If e.Error IsNot Nothing OrElse e.Result = False Then
                RaiseEvent AuthentificationError()
                Exit Sub
            End If
        Catch
        End Try

        ' Connected is raised before DomainChanged. On success DoWork has already cleared
        ' authentificationErrorIntern, so Connected handlers can start other jobs at once.
        RaiseEvent Connected()
        RaiseEvent DomainChanged(CStr(e.Result))
        ' Also reached after the swallowed cast error described above, so the later jobs are
        ' unlocked there too.
        authentificationErrorIntern = False
    End Sub

End Class
