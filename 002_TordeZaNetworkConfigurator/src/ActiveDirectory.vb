' Reads user accounts from Active Directory over LDAP into a bindable list of ADUser records,
' taking either every person/user object or the members of one named group, and derives short
' signs and settings from them. GetADUserList drives the work: CheckLogin first asks for and
' verifies credentials, and the LDAP root is bound with them. Each result is then copied attribute
' by attribute into an ADUser, and GetADUserGroups scans every group to collect that user's group
' names. A group read reports progress through the shared ADUserCountToRead value and the
' ADUserCurrentCount event. SetAdUserShortSign works only on entries already in ADUserList, so it
' runs after a list is loaded.
Imports System.ComponentModel
Imports System.DirectoryServices
Imports System.Net
Imports System.Text.RegularExpressions
<Serializable>
Public Class ActiveDirectory

    ''' <summary>
    ''' LDAP attribute names read from each entry and shared by both reading paths; City maps to the
    ''' short name l, and Title and Position both map to title.
    ''' </summary>
    Const City As String = "l"
    Const Comment As String = "description"
    Const Company As String = "company"
    Const Department As String = "department"
    Const EMail As String = "mail"
    Const EMail2 As String = "proxyAddresses"
    Const Fax As String = "facsimileTelephoneNumber"
    Const Name As String = "name"
    Const Givenname As String = "givenname"
    Const Surname As String = "sn"
    Const PLZ As String = "postalcode"
    Const Title As String = "title"
    Const Street As String = "streetAddress"
    Const TelephoneNumber As String = "telephonenumber"
    Const Mobile As String = "mobile"
    Const Accountname As String = "samaccountname"
    Const Displayname As String = "displayname"
    Const ShortSign As String = "initials"
    Const Position As String = "title"
    Const Comment2 As String = "info"

    ''' <summary>
    ''' Set from the group's member count before a group read, and left at its previous value when
    ''' that count can't be read; together with ADUserCurrentCount it lets a listener show progress.
    ''' </summary>
    Public Shared Property ADUserCountToRead As Integer
    ''' <summary>
    ''' Raised once per group member added, with a 1-based running number, so the last value raised
    ''' equals the number of members read.
    ''' </summary>
    Public Shared Event ADUserCurrentCount(index As Integer)

    Private _ADUserList As BindingList(Of ADUser)
    Public Property ADUserList As BindingList(Of ADUser)
        Get
            Return _ADUserList
        End Get
        Set(ByVal value As BindingList(Of ADUser))
            _ADUserList = value
        End Set
    End Property

    ''' <summary>
    ''' Caps a full listing: it is used as the page size and the server size limit, and it is also
    ''' checked against the list count inside the loop.
    ''' </summary>
    Public Shared Property ADUserSearchLimit As Integer = 2000

    Private Shared firsttime As Object = False


    Public Sub New()
        ADUserList = New BindingList(Of ADUser)
    End Sub


    ''' <summary>
    ''' Replaces ADUserList with a fresh list, then fills it either from one group or from every
    ''' person/user object. credentials is ByRef because CheckLogin may swap in what the user typed
    ''' into the dialog. Any exception ends the read with a message box, and the users added so far
    ''' are kept.
    ''' </summary>
    Public Sub GetADUserList(ByRef credentials As NetworkCredential, Optional groupName As String = Nothing)
        Try
            ADUserList = New BindingList(Of ADUser)

            ' A cancelled or failed login leaves the list empty.
            If CheckLogin(credentials) Then

                ' Create DirectoryEntry object (LDAP) WinNT:YourDomainName or LDAP:YourDomainName-> 
                Dim Root As New DirectoryEntry(String.Format("LDAP://{0}", credentials.Domain), credentials.UserName, credentials.Password)

                ' Create DirectorySearcher object
                Using search As New DirectorySearcher(Root)
                    ' A group name turns the call into a group read: the full search below is
                    ' skipped and the root is closed here.
                    If Not String.IsNullOrEmpty(groupName) Then
                        If CheckIfGroupExists(groupName, Root) Then
                            AddUserFromGroupToList(ADUserList, groupName, Root)
                        Else
                            MsgBox("Die angegebene Gruppe {0} existiert nicht. Bitte prüfen Sie Ihre Eingabe".FormatWith(groupName))
                        End If
                        Root.Close()
                        Exit Sub
                    End If

                    ' Both classes are required, so contacts, which are person but not user, are
                    ' left out; computer objects also carry the user class, which is why accounts
                    ' ending in $ are dropped below.
                    search.Filter = "(&(objectClass=Person)(objectClass=User))"

                    If ADUserSearchLimit.IsNotEmpty Then
                        search.PageSize = ADUserSearchLimit
                        search.SizeLimit = ADUserSearchLimit
                    End If

                    ' Each attribute read sits in its own Try. A missing attribute makes Item(0)
                    ' on an empty value collection throw, which just leaves that property Nothing
                    ' while the other fields are still read.
                    For Each result As SearchResult In search.FindAll()
                        Dim newADUser As New ADUser
                        With newADUser
                            .Added = True

                            Dim prop As Object
                            'Ort
                            Try : .City = CType(result.Properties(City).Item(0), String) : Catch ex As Exception : End Try
                            'Notizen
                            Try
                                ' Every value of a multi-valued attribute is appended and followed
                                ' by two CRLFs, so values a and b give a, CRLF, CRLF, b, CRLF,
                                ' CRLF.
                                For Each prop In result.Properties(Comment)
                                    .Comment &= TryCast(prop, String) & vbCrLf & vbCrLf
                                Next
                            Catch ex As Exception : End Try

                            Try
                                For Each prop In result.Properties(Comment2)
                                    .Comment2 &= TryCast(prop, String) & vbCrLf & vbCrLf
                                Next
                            Catch ex As Exception : End Try


                            'Unternehmen
                            Try : .Company = CType(result.Properties(Company).Item(0), String) : Catch ex As Exception : End Try
                            'Abteilung
                            Try : .Department = CType(result.Properties(Department).Item(0), String) : Catch ex As Exception : End Try
                            'E-Mail
                            Try
                                .EMail = CType(result.Properties(EMail).Item(0), String)
                            Catch ex As Exception : End Try
                            ' Proxy addresses are used only when mail is empty, as in a group's
                            ' members; each ends with CRLF.
                            Try
                                If String.IsNullOrWhiteSpace(.EMail) Then
                                    For Each prop In result.Properties(EMail2)
                                        .EMail &= TryCast(prop, String) & vbCrLf
                                    Next
                                End If
                            Catch ex As Exception : End Try

                            'Faxnummer
                            Try : .Fax = CType(result.Properties(Fax).Item(0), String) : Catch ex As Exception : End Try
                            'Vor-/Nachname
                            Try : .Name = CType(result.Properties(Name).Item(0), String) : Catch ex As Exception : End Try
                            'Vorname
                            Try : .Givenname = CType(result.Properties(Givenname).Item(0), String) : Catch ex As Exception : End Try
                            'Name
                            Try : .Surname = CType(result.Properties(Surname).Item(0), String) : Catch ex As Exception : End Try
                            'PLZ
                            Try : .PLZ = CType(result.Properties(PLZ).Item(0), String) : Catch ex As Exception : End Try
                            'Position
                            Try : .Position = CType(result.Properties(Title).Item(0), String) : Catch ex As Exception : End Try
                            'Strasse
                            Try : .Street = CType(result.Properties(Street).Item(0), String) : Catch ex As Exception : End Try
                            'Telephone
                            Try : .Telephone = CType(result.Properties(TelephoneNumber).Item(0), String) : Catch ex As Exception : End Try
                            'Mobil
                            Try : .Mobil = CType(result.Properties(Mobile).Item(0), String) : Catch ex As Exception : End Try
                            'Accountname
                            Try : .AccountName = CType(result.Properties(Accountname).Item(0), String) : Catch ex As Exception : End Try
                            'Displayname
                            Try : .DisplayName = CType(result.Properties(Displayname).Item(0), String) : Catch ex As Exception : End Try
                            'Shortsign
                            Try : .ShortSign = CType(result.Properties(ShortSign).Item(0), String) : Catch ex As Exception : End Try
                            'MitarbeiterID (AD)
                            Try : .IDAD = result.GetDirectoryEntry.Guid.ToString : Catch ex As Exception : End Try


                            ' A non-blank displayname overrides name. Because this happens before
                            ' GetADUserGroups, that method's Name comparison against member CNs
                            ' uses the display name.
                            If Not (.DisplayName = Nothing) AndAlso Not String.IsNullOrWhiteSpace(.DisplayName) Then .Name = .DisplayName

                            ' Runs a search over all groups for every single user, so the cost
                            ' grows with users times groups.
                            ActiveDirectory.GetADUserGroups(Root, newADUser)

                        End With
                        ' Accounts whose samaccountname ends in $ are computer accounts and are
                        ' not listed. A result with no samaccountname leaves AccountName Nothing,
                        ' so EndsWith throws and the outer Catch stops the listing there.
                        If Not newADUser.AccountName.EndsWith("$") Then ADUserList.Add(newADUser)

                        ' With the default 2000, the loop stops once the list holds 2001 entries.
                        If ADUserSearchLimit < ADUserList.Count Then Exit For
                    Next
                End Using
                Root.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Overload that logs in first, showing the dialog, and binds its own root. Every exception,
    ''' including a failed bind, is swallowed and leaves user.ADGroups as it was.
    ''' </summary>
    Public Shared Sub GetADUserGroups(ByRef credentials As NetworkCredential, ByRef user As ADUser)
        Try
            If CheckLogin(credentials) Then
                ' Create DirectoryEntry object (LDAP) WinNT:YourDomainName or LDAP:YourDomainName-> 
                Dim Root As New DirectoryEntry(String.Format("LDAP://{0}", credentials.Domain), credentials.UserName, credentials.Password)
                GetADUserGroups(Root, user)
                Root.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends name plus ; for each group that lists the user as a member, e.g. Sales;Staff;. The
    ''' CN is taken from each member DN as the text before the first comma without CN=, so CN=Anna
    ''' Berg,OU=Staff,DC=corp gives Anna Berg, which must equal AccountName or Name. ADGroups is
    ''' only appended to, so calling this twice for one user repeats the names.
    ''' </summary>
    Public Shared Sub GetADUserGroups(ByRef tmpRoot As DirectoryEntry, ByRef user As ADUser)
        Try
            Using tmpSearch As New DirectorySearcher(tmpRoot, "(objectClass=group)")
                For Each tmpSearchResult As SearchResult In tmpSearch.FindAll
                    Try
                        Dim colVar As ResultPropertyValueCollection = tmpSearchResult.Properties("member")

                        ' A member value with no comma makes IndexOf return -1 and Substring
                        ' throw; the inner Catch skips only that member.
                        For Each objVar As String In colVar
                            Try
                                If user.AccountName = objVar.Substring(0, objVar.IndexOf(",")).Replace("CN=", "") OrElse user.Name = objVar.Substring(0, objVar.IndexOf(",")).Replace("CN=", "") Then user.ADGroups += (tmpSearchResult.Properties(Name)(0).ToString + ";")
                            Catch ex As Exception : End Try
                        Next
                    Catch ex As Exception
                    End Try
                Next
            End Using
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Requires a group that exists: FindOne returns Nothing otherwise and GetDirectoryEntry then
    ''' throws, which is why GetADUserList calls CheckIfGroupExists first. Unlike the full listing,
    ''' members are read as DirectoryEntry objects, with no $ filter and no ADUserSearchLimit, and
    ''' each one raises ADUserCurrentCount.
    ''' </summary>
    Private Shared Sub AddUserFromGroupToList(ByRef userList As BindingList(Of ADUser), groupname As String, rootAD As DirectoryEntry)
        If groupname.IsEmptyOrWhiteSpace Then Exit Sub

        Dim mysearcher As New DirectorySearcher()
        mysearcher.SearchRoot = rootAD
        ' Escaping keeps characters such as parentheses in the group name from changing the
        ' filter.
        mysearcher.Filter = "(&(ObjectClass=Group)(CN={0}))".FormatWith(EscapeLdapFilterValue(groupname))

        Dim gotGroupObj As DirectoryEntry = mysearcher.FindOne.GetDirectoryEntry
        ' Members is called through ADSI on the group object; the returned collection is late
        ' bound, as are its count and the items wrapped below.
        Dim members As Object = gotGroupObj.Invoke("Members", Nothing)
        Dim count As Integer = 1
        Try
            ADUserCountToRead = members.count
        Catch ex As Exception : End Try

        For Each user In members

            ' Each item is an ADSI object, wrapped into a DirectoryEntry so its Properties can be
            ' read much like the search results in the full listing.
            Dim tmp As New DirectoryEntry(user)
            Dim newADUser As New ADUser
            With newADUser
                .Added = True
                Dim prop As Object
                'Ort
                Try : .City = CType(tmp.Properties(City).Item(0), String) : Catch ex As Exception : End Try
                'Notizen
                Try
                    For Each prop In tmp.Properties(Comment)
                        .Comment &= TryCast(prop, String) & vbCrLf & vbCrLf
                    Next
                Catch ex As Exception : End Try

                Try
                    For Each prop In tmp.Properties(Comment2)
                        .Comment2 &= TryCast(prop, String) & vbCrLf & vbCrLf
                    Next
                Catch ex As Exception : End Try

                'Unternehmen
                Try : .Company = CType(tmp.Properties(Company).Item(0), String) : Catch ex As Exception : End Try
                'Abteilung
                Try : .Department = CType(tmp.Properties(Department).Item(0), String) : Catch ex As Exception : End Try
                'E-Mail
                Try
                    ' The mail read and the proxy fallback share one Try here. A member with no
                    ' mail value throws at Item(0) and skips the loop, so proxyAddresses are used
                    ' only when mail is present but blank.
                    .EMail = CType(tmp.Properties(EMail).Item(0), String)
                    ' Proxy addresses are used here only when mail is empty, as in the full
                    ' listing.
                    If String.IsNullOrWhiteSpace(.EMail) Then
                        For Each prop In tmp.Properties(EMail2)
                            .EMail &= TryCast(prop, String) & vbCrLf
                        Next
                    End If
                Catch ex As Exception : End Try

                'Faxnummer
                Try : .Fax = CType(tmp.Properties(Fax).Item(0), String) : Catch ex As Exception : End Try
                'Vor-/Nachname
                Try : .Name = CType(tmp.Properties(Name).Item(0), String) : Catch ex As Exception : End Try
                'Vorname
                Try : .Givenname = CType(tmp.Properties(Givenname).Item(0), String) : Catch ex As Exception : End Try
                'Name
                Try : .Surname = CType(tmp.Properties(Surname).Item(0), String) : Catch ex As Exception : End Try
                'PLZ
                Try : .PLZ = CType(tmp.Properties(PLZ).Item(0), String) : Catch ex As Exception : End Try
                'Position
                Try : .Position = CType(tmp.Properties(Title).Item(0), String) : Catch ex As Exception : End Try
                'Strasse
                Try : .Street = CType(tmp.Properties(Street).Item(0), String) : Catch ex As Exception : End Try
                'Telephone
                Try : .Telephone = CType(tmp.Properties(TelephoneNumber).Item(0), String) : Catch ex As Exception : End Try
                'Mobil
                Try : .Mobil = CType(tmp.Properties(Mobile).Item(0), String) : Catch ex As Exception : End Try
                'Accountname
                Try : .AccountName = CType(tmp.Properties(Accountname).Item(0), String) : Catch ex As Exception : End Try
                'Displayname
                Try : .DisplayName = CType(tmp.Properties(Displayname).Item(0), String) : Catch ex As Exception : End Try
                'Shortsign
                Try : .ShortSign = CType(tmp.Properties(ShortSign).Item(0), String) : Catch ex As Exception : End Try
                'MitarbeiterID (AD)
                .IDAD = tmp.Guid.ToString

                If Not (.DisplayName = Nothing) AndAlso Not String.IsNullOrWhiteSpace(.DisplayName) Then .Name = .DisplayName

                ' Same per-user scan of every group as in the full listing.
                ActiveDirectory.GetADUserGroups(rootAD, newADUser)
            End With
            userList.Add(newADUser)

            ' Raised after the Add, so a handler already sees the user in the list.
            RaiseEvent ADUserCurrentCount(count)
            count += 1

        Next

    End Sub

    ''' <summary>
    ''' True when a search under root finds at least one group whose cn equals the escaped name;
    ''' FindOne returns Nothing when none matches.
    ''' </summary>
    Public Function CheckIfGroupExists(groupName As String, root As DirectoryEntry) As Boolean
        Dim searcher As New DirectorySearcher(root)
        searcher.Filter = "(&(objectClass=Group)(cn={0}))".FormatWith(EscapeLdapFilterValue(groupName))
        Dim group As SearchResult = searcher.FindOne
        If Not IsNothing(group) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Escapes the filter's special characters as a backslash plus hex code. The backslash goes
    ''' first so the escapes added later aren't escaped again: a*b becomes a\2ab, whereas replacing
    ''' the backslash last would yield a\5c2ab. Nothing is returned as Nothing.
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function

    ''' <summary>
    ''' Gives every entry with Added set a sign that is unique among the signs assigned in this run,
    ''' and stores it back into ShortSign. Any exception aborts the remaining users with a message
    ''' box, while users handled before keep their new signs.
    ''' </summary>
    Public Sub SetAdUserShortSign()
        Dim signList As New List(Of String)

        Try
            For Each adUser In ADUserList
                If adUser.Added Then

                    Dim shortsign As String = ""
                    Try
                        ' The default is the two initials, e.g. Anna Berg gives AB; a missing
                        ' given name or surname leaves it empty.
                        shortsign = adUser.Givenname.Substring(0, 1) + adUser.Surname.Substring(0, 1)
                    Catch ex As Exception : End Try
                    ' A non-blank existing initials value wins over the computed initials.
                    If Not String.IsNullOrWhiteSpace(adUser.ShortSign) Then shortsign = adUser.ShortSign

                    Dim signIsLong As Boolean = True
                    Dim l As Object = Nothing
                    ' signIsLong is True when some entry already carries this sign, which includes
                    ' the current user when its own ShortSign was taken. It selects which
                    ' lengthening rule runs below, and it is False if the query or its count
                    ' fails.
                    Try : l = ADUserList.Where(Function(u) u.ShortSign = shortsign) : Catch ex As Exception : End Try
                    Try
                        If Not l Is Nothing AndAlso l.Count > 0 Then signIsLong = True Else signIsLong = False
                    Catch ex As Exception
                        signIsLong = False
                    End Try

                    Dim contains = False

                    ' count is the length used by the next lengthening attempt and grows by one
                    ' per pass.
                    Dim count = 2
                    ' Repeats until the candidate isn't in signList. signList holds only signs
                    ' assigned earlier in this run, so signs of entries with Added False are not
                    ' checked here.
                    Do
                        For Each s In signList
                            If s = shortsign Then
                                contains = True
                                Exit For
                            Else
                                contains = False
                            End If
                        Next
                        If contains Then
                            If signIsLong Then
                                If adUser.Givenname.Length < count Then
                                    shortsign = adUser.Givenname.Substring(0, count) & adUser.Surname.Substring(0, 1) & count.ToString
                                Else
                                    ' First given-name letter plus count surname letters: Anna
                                    ' Berg gives ABe with count 2, then ABer with count 3.
                                    shortsign = adUser.Givenname.Substring(0, 1) & adUser.Surname.Substring(0, count)
                                End If
                            Else
                                ' The last non-empty word of Name decides: "Anna Berg" with count
                                ' 2 gives "Be"; a shorter word is taken whole with the count, "Li3".
                                For Each item In adUser.Name.Split(" ")
                                    If item.Length > 0 Then
                                        If item.Length < count Then
                                            shortsign = item & count.ToString
                                        Else
                                            shortsign = item.Substring(0, count)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        count += 1
                    Loop While contains

                    ' Recorded so that later users in the loop avoid it.
                    signList.Add(shortsign)
                    adUser.ShortSign = shortsign
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "OI-Kürzel konnten nicht generiert werden")
        End Try
    End Sub

    ''' <summary>
    ''' With showlogin True, the ADCredentialsForm dialog must end with OK, and the entered
    ''' credentials replace the caller's through ByRef; with False, the given credentials are used
    ''' as they are. Cancel returns False, and an exception shows a message box and returns False.
    ''' </summary>
    Public Shared Function CheckLogin(ByRef credentials As NetworkCredential, Optional showlogin As Boolean = True) As Boolean
        Try
            Using adForm As New ADCredentialsForm(credentials)

                If Not showlogin OrElse adForm.ShowDialog = DialogResult.OK Then
                    If showlogin Then credentials = adForm.Credentials
                    ' Create DirectoryEntry object (LDAP) WinNT:YourDomainName or LDAP:YourDomainName-> 
                    Dim Root As New DirectoryEntry(String.Format("LDAP://{0}", credentials.Domain), credentials.UserName, credentials.Password)
                    If Root IsNot Nothing Then
                        Try
                            ' Reading Guid makes the DirectoryEntry bind to the server, so a wrong
                            ' domain or password throws here and yields False; a Guid string is
                            ' never blank, so a successful bind returns True.
                            If Not String.IsNullOrWhiteSpace(Root.Guid.ToString) Then
                                Return True
                            End If
                        Catch ex As Exception
                            Return False
                        End Try
                        Return True
                    Else
                        Return False
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ActiveDirectory-Login konnte nicht überprüft werden!")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Record for one directory account. Most properties are copied from attributes; the read-only
    ''' ones are parsed from Comment2, the info attribute, on every access.
    ''' </summary>
    Public Class ADUser
        Public Property Added As Boolean
        Public Property AccountName As String
        Public Property DisplayName As String

        Public Property Name As String
        Public Property Surname As String
        Public Property Givenname As String

        Public Property Company As String
        Public Property Department As String
        ''' <summary>
        ''' Group names, each followed by ;, filled by GetADUserGroups.
        ''' </summary>
        Public Property ADGroups As String
        Public Property Telephone As String
        Public Property Mobil As String
        Public Property Fax As String
        Public Property EMail As String

        Public Property Street As String
        Public Property PLZ As String
        Public Property City As String


        Public Property Comment As String
        Public Property Comment2 As String
        Public Property Position As String
        Public Property ShortSign As String

        ''' <summary>
        ''' Guid of the directory entry as a string.
        ''' </summary>
        Public Property IDAD As String
        Public Property DynamicContactFolders As Boolean = True
        Private _admin As Boolean
        Public ReadOnly Property TAPILine As String
            Get
                Return GetTAPILineFromComment2()
            End Get
        End Property
        ''' <summary>
        ''' Indexer and Admin convert the found text to Boolean: True, False and numbers convert,
        ''' with 0 as False, while other text throws InvalidCastException; no match gives False.
        ''' </summary>
        Public ReadOnly Property Indexer As Boolean
            Get
                Return GetIndexerFromComment2()
            End Get
        End Property
        Public ReadOnly Property Admin As Boolean
            Get
                Return GetAdminFromComment2()
            End Get
        End Property
        Public ReadOnly Property IP As String
            Get
                Return GetIPFromComment2()
            End Get
        End Property
        Public ReadOnly Property PCName As String
            Get
                Return GetPCNameFromComment2()
            End Get

        End Property


        Private Function GetTAPILineFromComment2() As String
            If Comment2.IsNotEmpty Then
                ' Matches the key, optional spaces, = or :, optional spaces, then a value in
                ' double or single quotes. The value can't contain either quote, the closing quote
                ' need not match the opening one, the key is case-sensitive, and only the first
                ' match counts. Both TAPI-Line: 'x' and TAPI-Line="x" give x.
                Dim tapiLineMatch As Match = Regex.Match(Comment2, "TAPI-Line\s*(=|:)\s*(""|')(?'TAPI'[^""']+)(""|')")
                If tapiLineMatch.Success Then
                    Return tapiLineMatch.Groups("TAPI").Value
                End If
            End If
            Return ""
        End Function
        Private Function GetIndexerFromComment2() As Boolean
            If Comment2.IsNotEmpty Then
                Dim tapiLineMatch As Match = Regex.Match(Comment2, "Indexer\s*(=|:)\s*(""|')(?'TAPI'[^""']+)(""|')")
                If tapiLineMatch.Success Then
                    ' The group text is returned from a Boolean function through the implicit
                    ' String-to-Boolean conversion, and the Nothing below converts to False.
                    Return tapiLineMatch.Groups("TAPI").Value
                End If
            End If
            Return Nothing
        End Function
        Private Function GetAdminFromComment2() As Boolean
            If Comment2.IsNotEmpty Then
                Dim tapiLineMatch As Match = Regex.Match(Comment2, "Admin\s*(=|:)\s*(""|')(?'TAPI'[^""']+)(""|')")
                If tapiLineMatch.Success Then
                    Return tapiLineMatch.Groups("TAPI").Value
                End If
            End If
            Return Nothing
        End Function
        Private Function GetIPFromComment2() As String
            If Comment2.IsNotEmpty Then
                ' Same pattern as TAPI-Line with the key IP; an empty string means no entry.
                Dim ipMatch As Match = Regex.Match(Comment2, "IP\s*(=|:)\s*(""|')(?'TAPI'[^""']+)(""|')")
                If ipMatch.Success Then
                    Return ipMatch.Groups("TAPI").Value
                End If
            End If
            Return ""
        End Function
        Private Function GetPCNameFromComment2() As String
            If Comment2.IsNotEmpty Then
                ' A Comment2 containing PC-Name: 'WS01' gives WS01; an empty string means no
                ' entry.
                Dim pcMatch As Match = Regex.Match(Comment2, "PC-Name\s*(=|:)\s*(""|')(?'TAPI'[^""']+)(""|')")
                If pcMatch.Success Then
                    Return pcMatch.Groups("TAPI").Value
                End If
            End If
            Return ""
        End Function

    End Class
End Class
