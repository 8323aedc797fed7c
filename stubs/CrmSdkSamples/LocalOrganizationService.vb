' Stand-in for the SDK's OrganizationServiceProxy where its WCF channel can't reach the local stand-in
' server (under Mono, and the proxy first needs the real server's WSDL metadata): an IOrganizationService
' that sends each call as SOAP with the SDK's own DataContract types to stubs/CrmServer
' (.../XRMServices/2011/Organization.svc/web), user and password as HTTP Basic.
' Like the real proxy after EnableProxyTypes, it hands back the early-bound classes of any loaded assembly
' marked <Assembly: ProxyTypesAssembly>.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Text
Imports System.Xml
Imports Microsoft.Xrm.Sdk
Imports Microsoft.Xrm.Sdk.Client
Imports Microsoft.Xrm.Sdk.Query

Namespace Microsoft.Crm.Sdk.Samples

    Public Class LocalOrganizationService
        Implements IOrganizationService

        Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
        Const OrgNs As String = "http://schemas.microsoft.com/xrm/2011/Contracts/Services"
        ''' <summary>Must match the list in stubs/CrmServer.</summary>
        Shared ReadOnly KnownTypes As Type() = {GetType(EntityReference), GetType(EntityCollection), GetType(OptionSetValue), GetType(Money),
                                                GetType(QueryExpression), GetType(Guid)}
        Private ReadOnly url As Uri
        Private ReadOnly credential As NetworkCredential
        Private proxyTypes As Dictionary(Of String, Type)

        Public Sub New(url As Uri, credential As NetworkCredential)
            Me.url = url
            Me.credential = credential
        End Sub

        Public Function Create(entity As Entity) As Guid Implements IOrganizationService.Create
            Return Guid.Parse(Post("Create", "entity", Plain(entity)).Value)
        End Function

        Public Sub Update(entity As Entity) Implements IOrganizationService.Update
            Post("Update", "entity", Plain(entity))
        End Sub

        Public Function RetrieveMultiple(query As QueryBase) As EntityCollection Implements IOrganizationService.RetrieveMultiple
            Dim col = Read(Of EntityCollection)(Post("RetrieveMultiple", "query", query))
            Return New EntityCollection(col.Entities.Select(AddressOf Typed).ToList()) With {.EntityName = col.EntityName, .MoreRecords = col.MoreRecords}
        End Function

        Public Function Retrieve(entityName As String, id As Guid, columnSet As ColumnSet) As Entity Implements IOrganizationService.Retrieve
            Dim q As New QueryExpression(entityName) With {.ColumnSet = columnSet}
            q.Criteria.AddCondition(If(entityName = "phonecall", "activityid", entityName & "id"), ConditionOperator.Equal, id.ToString())
            ' A missing record gives Nothing here. The SDK's OrganizationServiceProxy instead
            ' raises a fault for an id that does not exist.
            Return RetrieveMultiple(q).Entities.FirstOrDefault()
        End Function

        ''' <summary>Sent as a plain OrganizationRequest; the answer comes back as the request's own response class.</summary>
        Public Function Execute(request As OrganizationRequest) As OrganizationResponse Implements IOrganizationService.Execute
            Dim plainRequest As New OrganizationRequest(request.RequestName) With {.Parameters = request.Parameters}
            Dim answer = Read(Of OrganizationResponse)(Post("Execute", "request", plainRequest))
            Dim name = request.GetType().FullName
            Dim responseType = If(name.EndsWith("Request"), request.GetType().Assembly.GetType(name.Substring(0, name.Length - 7) & "Response"), Nothing)
            If responseType Is Nothing Then Return answer
            Dim response = CType(Activator.CreateInstance(responseType), OrganizationResponse)
            response.ResponseName = answer.ResponseName
            response.Results = answer.Results
            Return response
        End Function

        Public Sub Delete(entityName As String, id As Guid) Implements IOrganizationService.Delete
            ' Delete, Associate and Disassociate throw NotSupportedException without contacting
            ' the server, whereas the SDK's proxy sends them on.
            Throw New NotSupportedException("Delete")
        End Sub

        Public Sub Associate(entityName As String, entityId As Guid, relationship As Relationship, relatedEntities As EntityReferenceCollection) Implements IOrganizationService.Associate
            Throw New NotSupportedException("Associate")
        End Sub

        Public Sub Disassociate(entityName As String, entityId As Guid, relationship As Relationship, relatedEntities As EntityReferenceCollection) Implements IOrganizationService.Disassociate
            Throw New NotSupportedException("Disassociate")
        End Sub

        ''' <summary>Early-bound entities (also those inside party lists) as plain Entity, as they go over the wire.</summary>
        Private Shared Function Plain(e As Entity) As Entity
            Dim p As New Entity(e.LogicalName, e.Id)
            For Each kv In e.Attributes
                Dim col = TryCast(kv.Value, EntityCollection)
                p(kv.Key) = If(col Is Nothing, kv.Value, New EntityCollection(col.Entities.Select(AddressOf Plain).ToList()) With {.EntityName = col.EntityName})
            Next
            Return p
        End Function

        Private Function Typed(e As Entity) As Entity
            If proxyTypes Is Nothing Then
                proxyTypes = New Dictionary(Of String, Type)
                For Each asm In AppDomain.CurrentDomain.GetAssemblies().Where(Function(a) a.IsDefined(GetType(ProxyTypesAssemblyAttribute), False))
                    For Each t In asm.GetTypes()
                        Dim name = t.GetCustomAttribute(Of EntityLogicalNameAttribute)()
                        If name IsNot Nothing Then proxyTypes(name.LogicalName) = t
                    Next
                Next
            End If
            Dim type As Type = Nothing
            If Not proxyTypes.TryGetValue(e.LogicalName, type) Then Return e
            Return CType(GetType(Entity).GetMethod("ToEntity").MakeGenericMethod(type).Invoke(e, Nothing), Entity)
        End Function

        Private Shared Function Read(Of T)(el As XElement) As T
            Return CType(New DataContractSerializer(GetType(T), el.Name.LocalName, OrgNs, KnownTypes).ReadObject(el.CreateReader()), T)
        End Function

        ''' <summary>One SOAP call; returns the result element (e.g. CreateResult), or Nothing for a call without one.</summary>
        Private Function Post(Of T)(operation As String, parameter As String, value As T) As XElement
            Dim ms As New MemoryStream
            Using w = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
                w.WriteStartElement("s", "Envelope", SoapNs)
                w.WriteStartElement("s", "Body", SoapNs)
                w.WriteStartElement(operation, OrgNs)
                Call New DataContractSerializer(GetType(T), parameter, OrgNs, KnownTypes).WriteObject(w, value)
                w.WriteEndDocument()
            End Using
            Dim req = CType(WebRequest.Create(url), HttpWebRequest)
            req.Method = "POST"
            req.ContentType = "text/xml; charset=utf-8"
            req.Headers("SOAPAction") = OrgNs & "/IOrganizationService/" & operation
            Dim login = If(String.IsNullOrEmpty(credential.Domain), "", credential.Domain & "\") & credential.UserName & ":" & credential.Password
            req.Headers("Authorization") = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(login))
            Dim bytes = ms.ToArray()
            req.ContentLength = bytes.Length
            Using s = req.GetRequestStream()
                s.Write(bytes, 0, bytes.Length)
            End Using
            Dim text As String
            Try
                Using resp = req.GetResponse(), r As New StreamReader(resp.GetResponseStream())
                    text = r.ReadToEnd()
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.InternalServerError
                Using r As New StreamReader(ex.Response.GetResponseStream())
                    Dim fault = XDocument.Parse(r.ReadToEnd()).Descendants("faultstring").FirstOrDefault()
                    Dim message = If(fault Is Nothing, ex.Message, fault.Value)
                    Throw New FaultException(Of OrganizationServiceFault)(New OrganizationServiceFault With {.Message = message}, message)
                End Using
            End Try
            Dim result = XDocument.Parse(text).Descendants(XName.Get("Body", SoapNs)).Elements().First()
            Return result.Elements().FirstOrDefault()
        End Function
    End Class

End Namespace
