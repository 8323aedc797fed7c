Imports System.Text.RegularExpressions

''' <summary>
''' String properties turn Nothing or whitespace into "" so the CRM never receives null.
''' </summary>
Public Class ContactItem

    ''' <summary>
    ''' Set per instance from DateTime.Now.Ticks, as a decimal string.
    ''' </summary>
    Public Property ContactID As String = GenerateContactID()
    Public Property Created As Boolean
    ''' <summary>
    ''' Unlike the other string properties, this auto-property has no blank check, so it returns
    ''' Nothing until something assigns it.
    ''' </summary>
    Public Property OIContactID As String
    ''' <summary>
    ''' Stays Nothing until FullName is first set or read; outside the property, only
    ''' FillFirstAndLastNameFromSimpleFullname reads it directly, after the setter has normalized
    ''' it.
    ''' </summary>
    Private _fullName As String

    ''' <summary>
    ''' Vollständiger Name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FullName() As String
        Get
            ' The backing field is passed ByRef, so reading also stores "" in place of Nothing or
            ' whitespace.
            CheckValueIfReadyForCRM(_fullName)
            Return _fullName
        End Get
        Set(value As String)
            ' The setter parameter is a local copy, so the ByRef call rewrites only that copy; a
            ' blank argument is stored as "" while the value the caller passed in is left alone.
            CheckValueIfReadyForCRM(value)
            _fullName = value
            ' This must follow the assignment above, because it reads _fullName.
            FillFirstAndLastNameFromSimpleFullname()
        End Set
    End Property

    ''' <summary>
    ''' CompanyName through Categories repeat the FullName pattern without the name split: the
    ''' setter stores a normalized value and the getter normalizes the field again, so a property
    ''' that was never assigned reads as "" instead of Nothing.
    ''' </summary>
    Private _companyName As String
    Public Property CompanyName() As String
        Get
            CheckValueIfReadyForCRM(_companyName)
            Return _companyName
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _companyName = Value
        End Set
    End Property

    Private _entryID As String
    Public Property EntryID() As String
        Get
            CheckValueIfReadyForCRM(_entryID)
            Return _entryID
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _entryID = Value
        End Set
    End Property

    Private _crmID As String
    Public Property CRMID() As String
        Get
            CheckValueIfReadyForCRM(_crmID)
            Return _crmID
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _crmID = Value
        End Set
    End Property

    Private _city As String
    Public Property City() As String
        Get
            CheckValueIfReadyForCRM(_city)
            Return _city
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _city = Value
        End Set
    End Property

    Private _street As String
    Public Property Street() As String
        Get
            CheckValueIfReadyForCRM(_street)
            Return _street
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _street = Value
        End Set
    End Property

    Private _houseNumber As String
    Public Property HouseNumber() As String
        Get
            CheckValueIfReadyForCRM(_houseNumber)
            Return _houseNumber
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _houseNumber = Value
        End Set
    End Property

    Private _postalCode As String
    Public Property PostalCode() As String
        Get
            CheckValueIfReadyForCRM(_postalCode)
            Return _postalCode
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _postalCode = Value
        End Set
    End Property

    Private _areaCode As String
    Public Property AreaCode() As String
        Get
            CheckValueIfReadyForCRM(_areaCode)
            Return _areaCode
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _areaCode = Value
        End Set
    End Property

    Private _telephoneNumber As String
    Public Property TelephoneNumber() As String
        Get
            CheckValueIfReadyForCRM(_telephoneNumber)
            Return _telephoneNumber
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _telephoneNumber = Value
        End Set
    End Property

    Private _emailAddress As String
    Public Property EmailAddress() As String
        Get
            CheckValueIfReadyForCRM(_emailAddress)
            Return _emailAddress
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _emailAddress = Value
        End Set
    End Property

    Private _url As String
    Public Property Url() As String
        Get
            CheckValueIfReadyForCRM(_url)
            Return _url
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _url = Value
        End Set
    End Property

    Private _lastname As String
    Public Property Lastname() As String
        Get
            CheckValueIfReadyForCRM(_lastname)
            Return _lastname
        End Get
        Set(ByVal value As String)
            CheckValueIfReadyForCRM(value)
            _lastname = value
        End Set
    End Property

    Private _firstname As String
    Public Property Firstname() As String
        Get
            CheckValueIfReadyForCRM(_firstname)
            Return _firstname
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _firstname = Value
        End Set
    End Property

    Private _categories As String
    Public Property Categories() As String
        Get
            CheckValueIfReadyForCRM(_categories)
            Return _categories
        End Get
        Set(ByVal Value As String)
            CheckValueIfReadyForCRM(Value)
            _categories = Value
        End Set
    End Property


    Private _position As String
    ''' <summary>
    ''' Position, State, FAX and Mobil normalize only in the setter, so unset values return Nothing.
    ''' </summary>
    Public Property Position As String
        Get
            Return _position
        End Get
        Set(value As String)
            CheckValueIfReadyForCRM(value)
            _position = value
        End Set
    End Property

    Private _state As String
    Public Property State As String
        Get
            Return _state
        End Get
        Set(value As String)
            CheckValueIfReadyForCRM(value)
            _state = value
        End Set
    End Property

    Private _fax As String
    Public Property FAX As String
        Get
            Return _fax
        End Get
        Set(value As String)
            CheckValueIfReadyForCRM(value)
            _fax = value
        End Set
    End Property

    Private _mobil As String
    Public Property Mobil As String
        Get
            Return _mobil
        End Get
        Set(value As String)
            CheckValueIfReadyForCRM(value)
            _mobil = value
        End Set
    End Property


    ''' <summary>
    ''' ByRef lets this replace the caller's variable; a value of only whitespace becomes "".
    ''' </summary>
    Private Sub CheckValueIfReadyForCRM(ByRef value As String)
        ' Covers Nothing, "" and strings made only of whitespace, such as "  " or a tab; any
        ' string with a visible character is left untouched, so the spaces around " Meyer " are
        ' kept rather than trimmed.
        If value Is Nothing OrElse String.IsNullOrWhiteSpace(value) Then
            value = "" ' CRM non-nullable
        End If
    End Sub

    ''' <summary>
    ''' Runs from the FullName setter on every assignment, so each non-blank full name overwrites
    ''' Lastname, and usually Firstname, replacing values set earlier through those properties.
    ''' </summary>
    Private Sub FillFirstAndLastNameFromSimpleFullname()
        ' Reading FullName goes through its getter, which keeps _fullName normalized; for a blank
        ' name the method does nothing, so Firstname and Lastname keep whatever they held before.
        If Not String.IsNullOrWhiteSpace(FullName) Then
            ' Both groups are greedy, so the split is at the last space. For example, "A B C"
            ' gives firstname "A B" and lastname "C".
            Dim rx As Match = Regex.Match(_fullName, "(?'firstname'.*) (?'lastname'.*)")
            ' With no space or a trailing space, lastname is empty. The whole name then goes to
            ' Lastname, and Firstname keeps its previous value.
            If String.IsNullOrWhiteSpace(rx.Groups("lastname").Value) Then
                ' Lastname gets the whole stored name, untrimmed: "Meyer" gives Lastname "Meyer",
                ' and "Anna " gives Lastname "Anna " with its trailing space, because the blank
                ' check does not trim.
                Lastname = FullName
            Else
                ' Both assignments go through the property setters, so an empty group becomes "".
                ' A leading space, as in " Meyer", yields firstname "" and lastname "Meyer", which
                ' clears any earlier Firstname.
                Firstname = rx.Groups("firstname").Value
                ' With a double space the greedy first group keeps one of the spaces: "Anna
                ' Meyer" gives Firstname "Anna " with a trailing space and Lastname "Meyer".
                Lastname = rx.Groups("lastname").Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called from the ContactID initializer, so it runs once for each new instance during
    ''' construction. Ticks counts 100-nanosecond intervals of local time since the start of
    ''' DateTime's range, so the result is a string of decimal digits with no sign or separators.
    ''' </summary>
    Private Function GenerateContactID() As String
        Return DateTime.Now.Ticks.ToString
    End Function
End Class
