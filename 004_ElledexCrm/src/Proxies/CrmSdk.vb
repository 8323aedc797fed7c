' The library's own web-service proxy for the CRM 3.0 SOAP service (/mscrmservices/2006/CrmService.asmx),
' in the shape wsdl.exe generates, cut down to the types and members CrmTasksLibaryV3 and CRMV6 call.
' Real SOAP goes over the wire: XmlSerializer writes and reads these classes.
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CrmSdk

    ''' <summary>
    ''' Only the 2006 namespaces appear here. There is no 2007 core-types namespace, because this
    ''' proxy sends no authentication header.
    ''' </summary>
    Friend NotInheritable Class Ns
        Public Const Ws As String = "http://schemas.microsoft.com/crm/2006/WebServices"
        Public Const Core As String = "http://schemas.microsoft.com/crm/2006/CoreTypes"
        Public Const Query As String = "http://schemas.microsoft.com/crm/2006/Query"
    End Class

    ''' <summary>
    ''' Has no token field and no SoapHeader. Any authentication must come from properties inherited
    ''' from SoapHttpClientProtocol, such as Credentials, which the caller sets along with Url.
    ''' </summary>
    <WebServiceBinding(Name:="CrmServiceSoap", [Namespace]:=Ns.Ws)>
    <XmlInclude(GetType(BusinessEntity)), XmlInclude(GetType(Request)), XmlInclude(GetType(QueryBase))>
    Public Class CrmService
        Inherits SoapHttpClientProtocol

        <SoapDocumentMethod(Ns.Ws & "/Execute", RequestNamespace:=Ns.Ws, ResponseNamespace:=Ns.Ws, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function Execute(Request As Request) As <XmlElement("Response")> Response
            ' Index 0 of Invoke's result is the Response element, built as the subclass its
            ' xsi:type names; WhoAmIResponse is the only one included.
            Return CType(Invoke("Execute", New Object() {Request})(0), Response)
        End Function

        <SoapDocumentMethod(Ns.Ws & "/Create", RequestNamespace:=Ns.Ws, ResponseNamespace:=Ns.Ws, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function Create(entity As BusinessEntity) As <XmlElement("CreateResult")> Guid
            ' Returns the Guid from the CreateResult element, which is the new record's key.
            Return CType(Invoke("Create", New Object() {entity})(0), Guid)
        End Function

        <SoapDocumentMethod(Ns.Ws & "/Update", RequestNamespace:=Ns.Ws, ResponseNamespace:=Ns.Ws, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub Update(entity As BusinessEntity)
            ' Only the fields that are not Nothing are written, so a partial entity updates just
            ' those attributes.
            Invoke("Update", New Object() {entity})
        End Sub

        <SoapDocumentMethod(Ns.Ws & "/RetrieveMultiple", RequestNamespace:=Ns.Ws, ResponseNamespace:=Ns.Ws, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function RetrieveMultiple(query As QueryBase) As <XmlElement("RetrieveMultipleResult")> BusinessEntityCollection
            ' The items come back as concrete entity classes and need a cast according to the
            ' query's EntityName.
            Return CType(Invoke("RetrieveMultiple", New Object() {query})(0), BusinessEntityCollection)
        End Function
    End Class

    ''' <summary>
    ''' Names match the entity schema names, so ToString() on a member gives the string
    ''' QueryBase.EntityName takes.
    ''' </summary>
    Public Enum EntityName
        account
        activityparty
        contact
        phonecall
        systemuser
    End Enum

#Region "Requests"
    ''' <summary>
    ''' A request class missing from this XmlInclude list cannot be serialized through the base.
    ''' </summary>
    <XmlType([Namespace]:=Ns.Ws), XmlInclude(GetType(WhoAmIRequest))>
    Public MustInherit Class Request
    End Class

    <XmlType([Namespace]:=Ns.Ws)>
    Public Class WhoAmIRequest
        Inherits Request
    End Class

    <XmlType([Namespace]:=Ns.Ws), XmlInclude(GetType(WhoAmIResponse))>
    Public MustInherit Class Response
    End Class

    <XmlType([Namespace]:=Ns.Ws)>
    Public Class WhoAmIResponse
        Inherits Response
        ''' <summary>
        ''' Left at its default when the reply omits the element.
        ''' </summary>
        Public UserId As Guid
        Public BusinessUnitId As Guid
        Public OrganizationId As Guid
    End Class
#End Region

#Region "Core types"
    <XmlType([Namespace]:=Ns.Core)>
    Public Class Key
        ''' <summary>
        ''' The Guid is written as the element's bare text.
        ''' </summary>
        <XmlText> Public Value As Guid
    End Class

    <XmlType([Namespace]:=Ns.Core)>
    Public Class CrmNumber
        <XmlText> Public Value As Integer
    End Class

    <XmlType([Namespace]:=Ns.Core)>
    Public Class CrmBoolean
        <XmlText> Public Value As Boolean
    End Class

    <XmlType([Namespace]:=Ns.Core)>
    Public Class CrmDateTime
        ''' <summary>
        ''' Passed through as text, so formatting and parsing the date are the caller's job.
        ''' </summary>
        <XmlText> Public Value As String
    End Class

    <XmlType([Namespace]:=Ns.Core)>
    Public Class Lookup
        ''' <summary>
        ''' Attributes beside the Guid text, for example type "contact" on a partyid.
        ''' </summary>
        <XmlAttribute> Public type As String
        <XmlAttribute> Public name As String
        <XmlText> Public Value As Guid
    End Class

    <XmlType([Namespace]:=Ns.Core)>
    Public Class Owner
        <XmlAttribute> Public type As String
        <XmlText> Public Value As Guid
    End Class

    <XmlType([Namespace]:=Ns.Core)>
    Public Class Customer
        <XmlAttribute> Public type As String
        <XmlAttribute> Public name As String
        <XmlText> Public Value As Guid
    End Class
#End Region

#Region "Entities"
    ''' <summary>
    ''' Only these four entity classes can pass through the base; a new one has to be listed here
    ''' too.
    ''' </summary>
    <XmlType([Namespace]:=Ns.Ws)>
    <XmlInclude(GetType(account)), XmlInclude(GetType(contact)), XmlInclude(GetType(phonecall)), XmlInclude(GetType(activityparty))>
    Public MustInherit Class BusinessEntity
    End Class

    <XmlType([Namespace]:=Ns.Ws)>
    Public Class BusinessEntityCollection
        ''' <summary>
        ''' Each item goes out tagged with its concrete class's xsi:type.
        ''' </summary>
        <XmlArrayItem(IsNullable:=False)> Public BusinessEntities As BusinessEntity()
    End Class

    <XmlType([Namespace]:=Ns.Ws)>
    Public Class account
        Inherits BusinessEntity
        Public accountid As Key
        Public name As String
        Public telephone1 As String
        Public telephone2 As String
        Public telephone3 As String
    End Class

    <XmlType([Namespace]:=Ns.Ws)>
    Public Class contact
        Inherits BusinessEntity
        Public contactid As Key
        Public fullname As String
        Public firstname As String
        Public lastname As String
        ''' <summary>
        ''' Carries the entity type of the parent in its type attribute, beside the Guid.
        ''' </summary>
        Public parentcustomerid As Customer
        Public websiteurl As String
        Public emailaddress1 As String
        Public address1_name As String
        Public address1_line1 As String
        Public address1_city As String
        Public address1_postalcode As String
        Public address1_telephone1 As String
        Public address1_telephone2 As String
        Public address1_telephone3 As String
        Public address2_telephone1 As String
        Public address2_telephone2 As String
        Public address2_telephone3 As String
        Public telephone1 As String
        Public telephone2 As String
        Public telephone3 As String
        Public mobilephone As String
    End Class

    <XmlType([Namespace]:=Ns.Ws)>
    Public Class activityparty
        Inherits BusinessEntity
        Public partyid As Lookup
    End Class

    <XmlType([Namespace]:=Ns.Ws)>
    Public Class phonecall
        Inherits BusinessEntity
        Public activityid As Key
        Public subject As String
        Public description As String
        Public phonenumber As String
        ''' <summary>
        ''' Wrapped so that Nothing omits the direction; a bare Boolean would always be sent.
        ''' </summary>
        Public directioncode As CrmBoolean
        Public actualdurationminutes As CrmNumber
        Public scheduledend As CrmDateTime
        Public ownerid As Owner
        ''' <summary>
        ''' Written as a from element with one activityparty child per party; Nothing omits it.
        ''' </summary>
        <XmlArrayItem(IsNullable:=False)> Public [from] As activityparty()
        <XmlArrayItem(IsNullable:=False)> Public [to] As activityparty()
    End Class
#End Region

#Region "Query"
    <XmlType([Namespace]:=Ns.Query), XmlInclude(GetType(QueryExpression))>
    Public MustInherit Class QueryBase
        ''' <summary>
        ''' A plain string, for example EntityName.contact.ToString().
        ''' </summary>
        Public EntityName As String
        Public ColumnSet As ColumnSetBase
    End Class

    <XmlType([Namespace]:=Ns.Query)>
    Public Class QueryExpression
        Inherits QueryBase
        Public Criteria As FilterExpression
    End Class

    <XmlType([Namespace]:=Ns.Query), XmlInclude(GetType(ColumnSet))>
    Public MustInherit Class ColumnSetBase
    End Class

    <XmlType([Namespace]:=Ns.Query)>
    Public Class ColumnSet
        Inherits ColumnSetBase
        ''' <summary>
        ''' Each attribute name becomes one Attribute child inside Attributes.
        ''' </summary>
        <XmlArrayItem("Attribute", IsNullable:=False)> Public Attributes As String()
    End Class

    <XmlType([Namespace]:=Ns.Query)>
    Public Class FilterExpression
        Public FilterOperator As LogicalOperator
        ''' <summary>
        ''' Each condition becomes a Condition child. FilterOperator is always written and defaults
        ''' to And.
        ''' </summary>
        <XmlArrayItem("Condition", IsNullable:=False)> Public Conditions As ConditionExpression()
    End Class

    <XmlType([Namespace]:=Ns.Query)>
    Public Class ConditionExpression
        Public AttributeName As String
        Public [Operator] As ConditionOperator
        ''' <summary>
        ''' Each Value element carries an xsi:type from its runtime type.
        ''' </summary>
        <XmlArrayItem("Value", IsNullable:=False)> Public Values As Object()
    End Class

    <XmlType([Namespace]:=Ns.Query)>
    Public Enum ConditionOperator
        Equal
        NotEqual
        ''' <summary>
        ''' The wire text is Like; the brackets only escape the keyword.
        ''' </summary>
        [Like]
    End Enum

    <XmlType([Namespace]:=Ns.Query)>
    Public Enum LogicalOperator
        [And]
        ''' <summary>
        ''' Sent as Or; this enum is serialized by member name, so renaming a member changes what
        ''' goes over the wire.
        ''' </summary>
        [Or]
    End Enum
#End Region

End Namespace
