' The library's own early-bound entity classes for the newer SDK path (CRMV6 with proxy types), in the
' shape the SDK's code generator writes, cut down to the entities and attributes CRMV6 uses.
Imports System.Runtime.Serialization
Imports Microsoft.Xrm.Sdk
Imports Microsoft.Xrm.Sdk.Client

<Assembly: ProxyTypesAssembly()>
<DataContract(), EntityLogicalName("account")>
Partial Public Class Account
    Inherits Entity

    ''' <summary>
    ''' Passing "account" sets the base Entity's LogicalName. It must match the EntityLogicalName
    ''' attribute, so that requests built from this object and the SDK's mapping back to this class
    ''' name the same entity.
    ''' </summary>
    Public Sub New()
        MyBase.New("account")
    End Sub

    <AttributeLogicalName("accountid")>
    Public Property AccountId As Guid?
        Get
            ' GetAttributeValue returns Nothing when the attribute is absent, so an account with
            ' no id reads back as Nothing rather than throwing.
            Return GetAttributeValue(Of Guid?)("accountid")
        End Get
        Set(value As Guid?)
            ' Stores the value under the "accountid" key. A value of Nothing is stored as the
            ' entry's value; the key is not removed.
            SetAttributeValue("accountid", value)
            ' Keeps the base Id in step with the attribute, so code that reads Id after setting
            ' AccountId sees the same Guid. Clearing AccountId resets Id as well.
            MyBase.Id = If(value.HasValue, value.Value, Guid.Empty)
        End Set
    End Property

    ''' <summary>
    ''' This override sends any assignment to Id through AccountId, so the attribute and the base
    ''' field are written together.
    ''' </summary>
    <AttributeLogicalName("accountid")>
    Public Overrides Property Id As Guid
        Get
            ' Reads the base field, not the attribute. Writing Attributes("accountid") directly
            ' bypasses the sync and leaves Id unchanged.
            Return MyBase.Id
        End Get
        Set(value As Guid)
            AccountId = value
        End Set
    End Property

    <AttributeLogicalName("name")>
    Public Property [Name] As String
        Get
            ' Every string property repeats this pattern. It reads with GetAttributeValue, which
            ' gives Nothing for a column that was neither retrieved nor set, and writes under the
            ' lower-case logical name, whatever the property's casing.
            Return GetAttributeValue(Of String)("name")
        End Get
        Set(value As String)
            ' The logical-name string is typed twice, here and in the AttributeLogicalName tag,
            ' and nothing checks that the two agree.
            SetAttributeValue("name", value)
        End Set
    End Property

    <AttributeLogicalName("websiteurl")>
    Public Property [WebSiteURL] As String
        Get
            ' websiteurl and the email and address fields on account exist only in this class; the
            ' SOAP account classes shown carry only name and the telephones.
            Return GetAttributeValue(Of String)("websiteurl")
        End Get
        Set(value As String)
            SetAttributeValue("websiteurl", value)
        End Set
    End Property

    <AttributeLogicalName("emailaddress1")>
    Public Property [EMailAddress1] As String
        Get
            Return GetAttributeValue(Of String)("emailaddress1")
        End Get
        Set(value As String)
            SetAttributeValue("emailaddress1", value)
        End Set
    End Property

    <AttributeLogicalName("address1_name")>
    Public Property [Address1_Name] As String
        Get
            Return GetAttributeValue(Of String)("address1_name")
        End Get
        Set(value As String)
            SetAttributeValue("address1_name", value)
        End Set
    End Property

    <AttributeLogicalName("address1_line1")>
    Public Property [Address1_Line1] As String
        Get
            Return GetAttributeValue(Of String)("address1_line1")
        End Get
        Set(value As String)
            SetAttributeValue("address1_line1", value)
        End Set
    End Property

    <AttributeLogicalName("address1_city")>
    Public Property [Address1_City] As String
        Get
            Return GetAttributeValue(Of String)("address1_city")
        End Get
        Set(value As String)
            SetAttributeValue("address1_city", value)
        End Set
    End Property

    <AttributeLogicalName("address1_postalcode")>
    Public Property [Address1_PostalCode] As String
        Get
            Return GetAttributeValue(Of String)("address1_postalcode")
        End Get
        Set(value As String)
            SetAttributeValue("address1_postalcode", value)
        End Set
    End Property

    <AttributeLogicalName("address1_telephone1")>
    Public Property [Address1_Telephone1] As String
        Get
            Return GetAttributeValue(Of String)("address1_telephone1")
        End Get
        Set(value As String)
            SetAttributeValue("address1_telephone1", value)
        End Set
    End Property

    <AttributeLogicalName("telephone1")>
    Public Property [Telephone1] As String
        Get
            Return GetAttributeValue(Of String)("telephone1")
        End Get
        Set(value As String)
            SetAttributeValue("telephone1", value)
        End Set
    End Property

    <AttributeLogicalName("telephone2")>
    Public Property [Telephone2] As String
        Get
            Return GetAttributeValue(Of String)("telephone2")
        End Get
        Set(value As String)
            SetAttributeValue("telephone2", value)
        End Set
    End Property

    <AttributeLogicalName("telephone3")>
    Public Property [Telephone3] As String
        Get
            Return GetAttributeValue(Of String)("telephone3")
        End Get
        Set(value As String)
            SetAttributeValue("telephone3", value)
        End Set
    End Property
End Class

<DataContract(), EntityLogicalName("contact")>
Partial Public Class Contact
    Inherits Entity

    ''' <summary>
    ''' Sets LogicalName to "contact" from construction on, matching the class's EntityLogicalName.
    ''' </summary>
    Public Sub New()
        MyBase.New("contact")
    End Sub

    <AttributeLogicalName("contactid")>
    Public Property ContactId As Guid?
        Get
            ' contactid is the key attribute; it stays Nothing until it is set or retrieved.
            Return GetAttributeValue(Of Guid?)("contactid")
        End Get
        Set(value As Guid?)
            SetAttributeValue("contactid", value)
            ' Same synchronisation as on Account: setting ContactId also moves the base Id.
            MyBase.Id = If(value.HasValue, value.Value, Guid.Empty)
        End Set
    End Property

    <AttributeLogicalName("contactid")>
    Public Overrides Property Id As Guid
        Get
            Return MyBase.Id
        End Get
        Set(value As Guid)
            ' Assigning Id writes contactid as well, so a contact meant for an update can be
            ' addressed through either property.
            ContactId = value
        End Set
    End Property

    <AttributeLogicalName("fullname")>
    Public Property [FullName] As String
        Get
            Return GetAttributeValue(Of String)("fullname")
        End Get
        Set(value As String)
            SetAttributeValue("fullname", value)
        End Set
    End Property

    <AttributeLogicalName("firstname")>
    Public Property [FirstName] As String
        Get
            Return GetAttributeValue(Of String)("firstname")
        End Get
        Set(value As String)
            SetAttributeValue("firstname", value)
        End Set
    End Property

    <AttributeLogicalName("lastname")>
    Public Property [LastName] As String
        Get
            Return GetAttributeValue(Of String)("lastname")
        End Get
        Set(value As String)
            SetAttributeValue("lastname", value)
        End Set
    End Property

    <AttributeLogicalName("parentcustomerid")>
    Public Property [ParentCustomerId] As EntityReference
        Get
            ' An EntityReference carries the logical name and the Guid together, and takes the
            ' place of the SOAP Customer wrapper with its type attribute.
            Return GetAttributeValue(Of EntityReference)("parentcustomerid")
        End Get
        Set(value As EntityReference)
            SetAttributeValue("parentcustomerid", value)
        End Set
    End Property

    ''' <summary>
    ''' parentcontactid has no field in the SOAP contact classes shown; only this path can read or
    ''' write it.
    ''' </summary>
    <AttributeLogicalName("parentcontactid")>
    Public Property [ParentContactId] As EntityReference
        Get
            Return GetAttributeValue(Of EntityReference)("parentcontactid")
        End Get
        Set(value As EntityReference)
            SetAttributeValue("parentcontactid", value)
        End Set
    End Property

    <AttributeLogicalName("websiteurl")>
    Public Property [WebSiteUrl] As String
        Get
            Return GetAttributeValue(Of String)("websiteurl")
        End Get
        Set(value As String)
            SetAttributeValue("websiteurl", value)
        End Set
    End Property

    <AttributeLogicalName("emailaddress1")>
    Public Property [EMailAddress1] As String
        Get
            Return GetAttributeValue(Of String)("emailaddress1")
        End Get
        Set(value As String)
            SetAttributeValue("emailaddress1", value)
        End Set
    End Property

    <AttributeLogicalName("address1_name")>
    Public Property [Address1_Name] As String
        Get
            Return GetAttributeValue(Of String)("address1_name")
        End Get
        Set(value As String)
            SetAttributeValue("address1_name", value)
        End Set
    End Property

    <AttributeLogicalName("address1_line1")>
    Public Property [Address1_Line1] As String
        Get
            Return GetAttributeValue(Of String)("address1_line1")
        End Get
        Set(value As String)
            SetAttributeValue("address1_line1", value)
        End Set
    End Property

    <AttributeLogicalName("address1_city")>
    Public Property [Address1_City] As String
        Get
            Return GetAttributeValue(Of String)("address1_city")
        End Get
        Set(value As String)
            SetAttributeValue("address1_city", value)
        End Set
    End Property

    <AttributeLogicalName("address1_postalcode")>
    Public Property [Address1_PostalCode] As String
        Get
            Return GetAttributeValue(Of String)("address1_postalcode")
        End Get
        Set(value As String)
            SetAttributeValue("address1_postalcode", value)
        End Set
    End Property

    <AttributeLogicalName("address1_telephone1")>
    Public Property [Address1_Telephone1] As String
        Get
            Return GetAttributeValue(Of String)("address1_telephone1")
        End Get
        Set(value As String)
            SetAttributeValue("address1_telephone1", value)
        End Set
    End Property

    <AttributeLogicalName("address1_telephone2")>
    Public Property [Address1_Telephone2] As String
        Get
            Return GetAttributeValue(Of String)("address1_telephone2")
        End Get
        Set(value As String)
            SetAttributeValue("address1_telephone2", value)
        End Set
    End Property

    <AttributeLogicalName("address1_telephone3")>
    Public Property [Address1_Telephone3] As String
        Get
            Return GetAttributeValue(Of String)("address1_telephone3")
        End Get
        Set(value As String)
            SetAttributeValue("address1_telephone3", value)
        End Set
    End Property

    <AttributeLogicalName("address2_telephone1")>
    Public Property [Address2_Telephone1] As String
        Get
            Return GetAttributeValue(Of String)("address2_telephone1")
        End Get
        Set(value As String)
            SetAttributeValue("address2_telephone1", value)
        End Set
    End Property

    <AttributeLogicalName("address2_telephone2")>
    Public Property [Address2_Telephone2] As String
        Get
            Return GetAttributeValue(Of String)("address2_telephone2")
        End Get
        Set(value As String)
            SetAttributeValue("address2_telephone2", value)
        End Set
    End Property

    <AttributeLogicalName("address2_telephone3")>
    Public Property [Address2_Telephone3] As String
        Get
            Return GetAttributeValue(Of String)("address2_telephone3")
        End Get
        Set(value As String)
            SetAttributeValue("address2_telephone3", value)
        End Set
    End Property

    <AttributeLogicalName("telephone1")>
    Public Property [Telephone1] As String
        Get
            Return GetAttributeValue(Of String)("telephone1")
        End Get
        Set(value As String)
            SetAttributeValue("telephone1", value)
        End Set
    End Property

    <AttributeLogicalName("telephone2")>
    Public Property [Telephone2] As String
        Get
            Return GetAttributeValue(Of String)("telephone2")
        End Get
        Set(value As String)
            SetAttributeValue("telephone2", value)
        End Set
    End Property

    <AttributeLogicalName("telephone3")>
    Public Property [Telephone3] As String
        Get
            Return GetAttributeValue(Of String)("telephone3")
        End Get
        Set(value As String)
            SetAttributeValue("telephone3", value)
        End Set
    End Property

    <AttributeLogicalName("mobilephone")>
    Public Property [MobilePhone] As String
        Get
            Return GetAttributeValue(Of String)("mobilephone")
        End Get
        Set(value As String)
            SetAttributeValue("mobilephone", value)
        End Set
    End Property
End Class

<DataContract(), EntityLogicalName("phonecall")>
Partial Public Class PhoneCall
    Inherits Entity

    Public Sub New()
        MyBase.New("phonecall")
    End Sub

    <AttributeLogicalName("activityid")>
    Public Property ActivityId As Guid?
        Get
            Return GetAttributeValue(Of Guid?)("activityid")
        End Get
        Set(value As Guid?)
            SetAttributeValue("activityid", value)
            ' Same synchronisation for the activity key: setting ActivityId also moves the base
            ' Id.
            MyBase.Id = If(value.HasValue, value.Value, Guid.Empty)
        End Set
    End Property

    <AttributeLogicalName("activityid")>
    Public Overrides Property Id As Guid
        Get
            Return MyBase.Id
        End Get
        Set(value As Guid)
            ActivityId = value
        End Set
    End Property

    <AttributeLogicalName("subject")>
    Public Property [Subject] As String
        Get
            Return GetAttributeValue(Of String)("subject")
        End Get
        Set(value As String)
            SetAttributeValue("subject", value)
        End Set
    End Property

    <AttributeLogicalName("description")>
    Public Property [Description] As String
        Get
            Return GetAttributeValue(Of String)("description")
        End Get
        Set(value As String)
            SetAttributeValue("description", value)
        End Set
    End Property

    <AttributeLogicalName("phonenumber")>
    Public Property [PhoneNumber] As String
        Get
            Return GetAttributeValue(Of String)("phonenumber")
        End Get
        Set(value As String)
            SetAttributeValue("phonenumber", value)
        End Set
    End Property

    <AttributeLogicalName("directioncode")>
    Public Property [DirectionCode] As Boolean?
        Get
            ' Nullable instead of a CrmBoolean wrapper. Nothing means not retrieved or not set,
            ' while False is a real value that gets sent.
            Return GetAttributeValue(Of Boolean?)("directioncode")
        End Get
        Set(value As Boolean?)
            SetAttributeValue("directioncode", value)
        End Set
    End Property

    <AttributeLogicalName("actualdurationminutes")>
    Public Property [ActualDurationMinutes] As Integer?
        Get
            ' Likewise, 0 minutes and Nothing are different values: only 0 sets the duration.
            Return GetAttributeValue(Of Integer?)("actualdurationminutes")
        End Get
        Set(value As Integer?)
            SetAttributeValue("actualdurationminutes", value)
        End Set
    End Property

    <AttributeLogicalName("scheduledend")>
    Public Property [ScheduledEnd] As Date?
        Get
            ' A Date? replaces the SOAP string date, so callers no longer format the text
            ' themselves.
            Return GetAttributeValue(Of Date?)("scheduledend")
        End Get
        Set(value As Date?)
            SetAttributeValue("scheduledend", value)
        End Set
    End Property

    <AttributeLogicalName("from")>
    Public Property [From] As IEnumerable(Of ActivityParty)
        Get
            ' The parties are stored as an EntityCollection under "from". A missing attribute
            ' gives Nothing, not an empty sequence.
            Dim col = GetAttributeValue(Of EntityCollection)("from")
            If col Is Nothing Then Return Nothing
            ' Select is deferred, so the conversion runs again each time the result is enumerated.
            ' ToEntity expects each item's logical name to be activityparty.
            Return col.Entities.Select(Function(e) e.ToEntity(Of ActivityParty)())
        End Get
        Set(value As IEnumerable(Of ActivityParty))
            ' Copies the sequence into a new list before wrapping it, so items added to the
            ' caller's collection later do not reach the attribute. Nothing stores Nothing.
            SetAttributeValue("from", If(value Is Nothing, Nothing, New EntityCollection(New List(Of Entity)(value))))
        End Set
    End Property

    <AttributeLogicalName("to")>
    Public Property [To] As IEnumerable(Of ActivityParty)
        Get
            Dim col = GetAttributeValue(Of EntityCollection)("to")
            If col Is Nothing Then Return Nothing
            ' Same as From, reading the "to" attribute.
            Return col.Entities.Select(Function(e) e.ToEntity(Of ActivityParty)())
        End Get
        Set(value As IEnumerable(Of ActivityParty))
            ' Same as From: copied into a new list, or Nothing when Nothing is given.
            SetAttributeValue("to", If(value Is Nothing, Nothing, New EntityCollection(New List(Of Entity)(value))))
        End Set
    End Property
End Class

<DataContract(), EntityLogicalName("activityparty")>
Partial Public Class ActivityParty
    Inherits Entity

    ''' <summary>
    ''' Sets LogicalName to "activityparty", which is the name the From and To getters convert each
    ''' item to.
    ''' </summary>
    Public Sub New()
        MyBase.New("activityparty")
    End Sub

    <AttributeLogicalName("activitypartyid")>
    Public Property ActivityPartyId As Guid?
        Get
            Return GetAttributeValue(Of Guid?)("activitypartyid")
        End Get
        Set(value As Guid?)
            SetAttributeValue("activitypartyid", value)
            ' Same key synchronisation as the other entity classes, here for activitypartyid.
            MyBase.Id = If(value.HasValue, value.Value, Guid.Empty)
        End Set
    End Property

    <AttributeLogicalName("activitypartyid")>
    Public Overrides Property Id As Guid
        Get
            Return MyBase.Id
        End Get
        Set(value As Guid)
            ActivityPartyId = value
        End Set
    End Property

    <AttributeLogicalName("partyid")>
    Public Property [PartyId] As EntityReference
        Get
            ' The party this row points to, for example an EntityReference to a contact. It
            ' replaces the SOAP Lookup with its type attribute.
            Return GetAttributeValue(Of EntityReference)("partyid")
        End Get
        Set(value As EntityReference)
            SetAttributeValue("partyid", value)
        End Set
    End Property
End Class
