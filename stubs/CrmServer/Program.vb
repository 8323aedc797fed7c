' Stand-in for the CRM server host these machines lack: answers on 127.0.0.1 the SOAP calls of
' 004_ElledexCrm (CRM 3.0 and CRM 4.0 web services, the SPLA discovery service, and the organization
' service as the ServerConnection stand-in speaks it), with an in-memory store. No Windows authentication:
' user and password come as HTTP Basic, as SPLA login, or as the CrmTicket it handed out.
'
'   mono CrmServer.exe [--port N] [--seed FILE] [--user NAME:PASSWORD]...
'   port also from CRMSERVER_PORT (default 5555); without users, the login crm / crm.
'   GET / answers with the whole store as text.
Imports System.IO
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml
Imports Microsoft.Xrm.Sdk.Query

Public Module Program
    Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Const XsiNs As String = "http://www.w3.org/2001/XMLSchema-instance"
    Const TokenNs As String = "http://schemas.microsoft.com/crm/2007/WebServices"
    Const DiscoNs As String = "http://schemas.microsoft.com/crm/2007/CrmDiscoveryService"
    Const OrgNs As String = "http://schemas.microsoft.com/xrm/2011/Contracts/Services"

    ''' <summary>Value types and query types that go through the organization service (both sides use this list).</summary>
    ReadOnly KnownTypes As Type() = {GetType(EntityReference), GetType(EntityCollection), GetType(OptionSetValue), GetType(Money),
                                     GetType(QueryExpression), GetType(Guid)}
    ReadOnly IntAttributes As String() = {"actualdurationminutes"}
    ReadOnly BoolAttributes As String() = {"directioncode"}

    Private store As New Store

    ''' <summary>A refusal: HTTP 401 with a Basic challenge, or a SOAP fault.</summary>
    Private Class Refused
        Inherits Exception
        Public ReadOnly Challenge As Boolean
        Public Sub New(message As String, challenge As Boolean)
            MyBase.New(message)
            Me.Challenge = challenge
        End Sub
    End Class

    Public Function Main(args As String()) As Integer
        Dim port = If(Environment.GetEnvironmentVariable("CRMSERVER_PORT"), "5555")
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = args(i + 1)
                Case "--seed" : store.Seed(args(i + 1))
                Case "--user" : Dim up = args(i + 1).Split(":"c) : store.AddUser(up(0), up(1))
            End Select
        Next
        If Not store.UserNames.Any() Then store.AddUser("crm", "crm")
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Start()
        Console.WriteLine("CrmServer listening on http://127.0.0.1:{0}/ users: {1}; {2} records", port, String.Join(", ", store.UserNames), store.Records.Count)
        Do
            Dim ctx = listener.GetContext()
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.WriteLine(" -> 400: " & ex.Message)
                Try
                    Send(ctx, 400, "text/plain", "Bad Request: " & ex.Message)
                Catch
                End Try
            End Try
        Loop
    End Function

    Private Sub Handle(ctx As HttpListenerContext)
        Dim path = ctx.Request.Url.AbsolutePath.ToLowerInvariant()
        Console.Write("{0} {1}", ctx.Request.HttpMethod, ctx.Request.Url.PathAndQuery)
        If ctx.Request.HttpMethod = "GET" Then
            Console.WriteLine(" -> store")
            Send(ctx, 200, "text/plain; charset=utf-8", store.Dump())
            Return
        End If
        Dim envelope As XElement
        Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            envelope = XDocument.Parse(r.ReadToEnd()).Root
        End Using
        Dim header = envelope.Element(XName.Get("Header", SoapNs))
        Dim body = envelope.Element(XName.Get("Body", SoapNs)).Elements().First()
        Console.Write(" " & body.Name.LocalName)
        Dim answer As XElement
        Try
            If path.EndsWith("/mscrmservices/2006/crmservice.asmx") Then
                answer = Crm(body, BasicUser(ctx))
            ElseIf path.EndsWith("/mscrmservices/2007/crmservice.asmx") Then
                answer = Crm(body, Crm4User(ctx, header))
            ElseIf path.EndsWith("/mscrmservices/2007/spla/crmdiscoveryservice.asmx") Then
                answer = Discovery(body)
            ElseIf path.EndsWith("/xrmservices/2011/organization.svc/web") Then
                answer = Organization(body, BasicUser(ctx))
            Else
                Console.WriteLine(" -> 404")
                Send(ctx, 404, "text/plain", "Not Found")
                Return
            End If
        Catch ex As Exception
            Dim refusal = TryCast(ex, Refused)
            Console.WriteLine(" -> refused: " & ex.Message)
            If refusal IsNot Nothing AndAlso refusal.Challenge Then
                ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""CrmServer""")
                Send(ctx, 401, "text/plain", "Unauthorized")
            Else
                ' The fault carries only faultcode and faultstring. A real CRM server also sends a
                ' detail element holding its error code.
                Send(ctx, 500, "text/xml; charset=utf-8", Wrap(New XElement(XName.Get("Fault", SoapNs),
                    New XElement("faultcode", "soap:" & If(refusal Is Nothing, "Server", "Client")), New XElement("faultstring", ex.Message))))
            End If
            Return
        End Try
        Console.WriteLine(" -> 200")
        Send(ctx, 200, "text/xml; charset=utf-8", Wrap(answer))
    End Sub

    Private Function Wrap(content As XElement) As String
        Dim env As New XElement(XName.Get("Envelope", SoapNs), New XAttribute(XNamespace.Xmlns + "soap", SoapNs),
                                New XAttribute(XNamespace.Xmlns + "xsi", XsiNs), New XElement(XName.Get("Body", SoapNs), content))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & env.ToString(SaveOptions.DisableFormatting)
    End Function

    Private Sub Send(ctx As HttpListenerContext, status As Integer, contentType As String, text As String)
        Dim bytes = Encoding.UTF8.GetBytes(text)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

#Region "Logins"
    ''' <summary>The user of an HTTP Basic header ("DOMAIN\user" allowed), else a 401 challenge.</summary>
    Private Function BasicUser(ctx As HttpListenerContext) As String
        Dim header = ctx.Request.Headers("Authorization")
        If header Is Nothing OrElse Not header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then Throw New Refused("no login", True)
        Dim pair = Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()))
        Dim colon = pair.IndexOf(":"c)
        Dim user = store.CheckLogin(pair.Substring(0, Math.Max(colon, 0)), pair.Substring(colon + 1))
        If user Is Nothing Then Throw New Refused("wrong user or password", True)
        Return user
    End Function

    ''' <summary>CRM 4.0: AuthenticationType 2 needs a ticket from the discovery service, 0 (AD) a Basic login.</summary>
    Private Function Crm4User(ctx As HttpListenerContext, header As XElement) As String
        Dim token = header?.Element(XName.Get("CrmAuthenticationToken", TokenNs))
        If token Is Nothing Then Throw New Refused("CrmAuthenticationToken header missing", False)
        If Local(token, "AuthenticationType") = "2" Then
            Dim user = store.TicketUser(Local(token, "CrmTicket"))
            If user Is Nothing Then Throw New Refused("invalid CrmTicket", False)
            Return user
        End If
        Return BasicUser(ctx)
    End Function
#End Region

    Private Function Local(parent As XElement, name As String) As String
        Dim el = parent.Elements().FirstOrDefault(Function(e) e.Name.LocalName = name)
        Return el?.Value
    End Function

#Region "CRM 3.0 / 4.0 web service"
    Private Function Crm(body As XElement, user As String) As XElement
        Dim ws = body.Name.Namespace
        Dim result As New XElement(ws + (body.Name.LocalName & "Response"), New XAttribute("xmlns", ws.NamespaceName))
        Select Case body.Name.LocalName
            Case "Execute"
                Dim req = body.Elements().First()
                ' Only WhoAmIRequest is answered; every other request comes back as a SOAP fault,
                ' although a real CRM server carries out many request types. BusinessUnitId and
                ' OrganizationId are always Guid.Empty here, not the user's real ones.
                If TypeName(req) <> "WhoAmIRequest" Then Throw New NotSupportedException("request " & TypeName(req))
                result.Add(New XElement(ws + "Response", New XAttribute(XName.Get("type", XsiNs), "WhoAmIResponse"),
                    New XElement(ws + "UserId", store.UserId(user)), New XElement(ws + "BusinessUnitId", Guid.Empty), New XElement(ws + "OrganizationId", Guid.Empty)))
            Case "Create"
                result.Add(New XElement(ws + "CreateResult", store.Create(FromXml(body.Elements().First()))))
            Case "Update"
                store.Update(FromXml(body.Elements().First()))
            Case "RetrieveMultiple"
                Dim q = body.Elements().First()
                Dim entityName = Local(q, "EntityName")
                Dim columnSet = q.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "ColumnSet")
                Dim columns As List(Of String) = If(columnSet Is Nothing OrElse TypeName(columnSet) = "AllColumns", Nothing,
                    columnSet.Descendants().Where(Function(e) e.Name.LocalName = "Attribute").Select(Function(e) e.Value).ToList())
                ' Conditions from every nesting level are gathered into one flat list, keeping
                ' only the first Value of each. A filter's FilterOperator, further values,
                ' ordering and paging are never read, unlike on a real server.
                Dim conditions = q.Descendants().Where(Function(e) e.Name.LocalName = "Condition").Select(
                    Function(c) Tuple.Create(Local(c, "AttributeName"), Local(c, "Operator"),
                                             c.Descendants().FirstOrDefault(Function(v) v.Name.LocalName = "Value")?.Value)).ToList()
                Dim entities = New XElement(ws + "BusinessEntities")
                For Each rec In store.Query(entityName, columns, conditions)
                    entities.Add(ToXml(rec, ws))
                Next
                result.Add(New XElement(ws + "RetrieveMultipleResult", entities))
            ' Of the web service's operations only Execute, Create, Update and RetrieveMultiple
            ' exist here. Retrieve, Delete and the rest end in a SOAP fault.
            Case Else
                Throw New NotSupportedException(body.Name.LocalName)
        End Select
        Return result
    End Function

    ''' <summary>The xsi:type of an element without its prefix.</summary>
    Private Function TypeName(el As XElement) As String
        Dim t = CStr(el.Attribute(XName.Get("type", XsiNs)))
        Return If(t Is Nothing, el.Name.LocalName, t.Substring(t.IndexOf(":"c) + 1))
    End Function

    ''' <summary>A BusinessEntity as XmlSerializer writes it, as a store record.</summary>
    Private Function FromXml(el As XElement) As Entity
        Dim e As New Entity(TypeName(el))
        For Each f In el.Elements()
            e(f.Name.LocalName) = ValueFromXml(f)
        Next
        Dim key = Store.KeyName(e.LogicalName)
        If e.Contains(key) Then e.Id = CType(e(key), Guid)
        Return e
    End Function

    Private Function ValueFromXml(f As XElement) As Object
        Dim name = f.Name.LocalName
        If f.HasElements Then ' activity parties
            Return New EntityCollection(f.Elements().Select(Function(p) FromXml(p)).ToList()) With {.EntityName = "activityparty"}
        ElseIf f.Attribute("type") IsNot Nothing Then
            Return New EntityReference(CStr(f.Attribute("type")), Guid.Parse(f.Value)) With {.Name = CStr(f.Attribute("name"))}
        ElseIf name.EndsWith("id") AndAlso Guid.TryParse(f.Value, Nothing) Then
            Return Guid.Parse(f.Value)
        ElseIf IntAttributes.Contains(name) Then
            Return Integer.Parse(f.Value)
        ElseIf BoolAttributes.Contains(name) Then
            Return XmlConvert.ToBoolean(f.Value)
        ElseIf name = "scheduledend" Then
            Dim d As DateTime
            If DateTime.TryParse(f.Value.Replace("T", " ").Replace("/", "-").Replace(".", "-"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
        End If
        Return f.Value
    End Function

    Private Function ToXml(rec As Entity, ws As XNamespace) As XElement
        Dim el As New XElement(ws + "BusinessEntity", New XAttribute(XName.Get("type", XsiNs), rec.LogicalName))
        For Each kv In rec.Attributes
            Dim ref = TryCast(kv.Value, EntityReference)
            Dim parties = TryCast(kv.Value, EntityCollection)
            If ref IsNot Nothing Then
                el.Add(New XElement(ws + kv.Key, New XAttribute("type", ref.LogicalName),
                                    If(ref.Name Is Nothing, Nothing, New XAttribute("name", ref.Name)), ref.Id))
            ElseIf parties IsNot Nothing Then
                el.Add(New XElement(ws + kv.Key, parties.Entities.Select(Function(p) ToXml(p, ws).Elements()).
                                    Select(Function(fields) New XElement(ws + "activityparty", fields))))
            ElseIf kv.Value IsNot Nothing Then
                el.Add(New XElement(ws + kv.Key, Store.AsText(kv.Value)))
            End If
        Next
        Return el
    End Function
#End Region

#Region "SPLA discovery"
    Private Function Discovery(body As XElement) As XElement
        Dim req = body.Elements().First()
        If TypeName(req) <> "RetrieveCrmTicketRequest" Then Throw New NotSupportedException("request " & TypeName(req))
        Dim user = store.CheckLogin(Local(req, "UserId"), Local(req, "Password"))
        If user Is Nothing Then Throw New Refused("wrong user or password", False)
        Dim ns As XNamespace = DiscoNs
        Return New XElement(ns + "ExecuteResponse", New XAttribute("xmlns", DiscoNs),
            New XElement(ns + "Response", New XAttribute(XName.Get("type", XsiNs), "RetrieveCrmTicketResponse"),
                New XElement(ns + "CrmTicket", store.IssueTicket(user)), New XElement(ns + "ExpirationDate", DateTime.UtcNow.AddHours(8).ToString("s"))))
    End Function
#End Region

#Region "Organization service (as the ServerConnection stand-in speaks it: DataContract in SOAP)"
    Private Function Read(Of T)(parent As XElement, name As String) As T
        Dim el = parent.Elements().First(Function(e) e.Name.LocalName = name)
        Return CType(New DataContractSerializer(GetType(T), name, OrgNs, KnownTypes).ReadObject(el.CreateReader()), T)
    End Function

    Private Function Written(Of T)(name As String, value As T) As XElement
        Dim doc As New XDocument
        Using w = doc.CreateWriter()
            Call New DataContractSerializer(GetType(T), name, OrgNs, KnownTypes).WriteObject(w, value)
        End Using
        Return doc.Root
    End Function

    Private Function Organization(body As XElement, user As String) As XElement
        Dim ns As XNamespace = OrgNs
        Dim op = body.Name.LocalName
        Dim result As New XElement(ns + (op & "Response"))
        Select Case op
            Case "Execute"
                Dim req = Read(Of OrganizationRequest)(body, "request")
                ' As with the older web services, only WhoAmI is carried out, and BusinessUnitId
                ' and OrganizationId are Guid.Empty.
                If req.RequestName <> "WhoAmI" Then Throw New NotSupportedException("request " & req.RequestName)
                Dim resp As New OrganizationResponse With {.ResponseName = "WhoAmI"}
                resp.Results("UserId") = store.UserId(user)
                resp.Results("BusinessUnitId") = Guid.Empty
                resp.Results("OrganizationId") = Guid.Empty
                result.Add(Written("ExecuteResult", resp))
            Case "Create"
                result.Add(New XElement(ns + "CreateResult", store.Create(Read(Of Entity)(body, "entity"))))
            Case "Update"
                store.Update(Read(Of Entity)(body, "entity"))
            Case "RetrieveMultiple"
                Dim q = TryCast(Read(Of QueryBase)(body, "query"), QueryExpression)
                ' Only a QueryExpression is accepted, so FetchExpression and QueryByAttribute are
                ' refused.
                If q Is Nothing Then Throw New NotSupportedException("only QueryExpression")
                ' Of that expression only ColumnSet and the top-level Criteria.Conditions are
                ' read, each condition with its first value. Nested Filters, LinkEntities, Orders
                ' and PageInfo are not applied, unlike a real organization service.
                Dim columns As List(Of String) = If(q.ColumnSet Is Nothing OrElse q.ColumnSet.AllColumns, Nothing, q.ColumnSet.Columns.ToList())
                Dim conditions = q.Criteria.Conditions.Select(Function(c) Tuple.Create(c.AttributeName, c.Operator.ToString(),
                    If(c.Values.Count = 0, Nothing, Store.AsText(c.Values(0))))).ToList()
                Dim col As New EntityCollection(store.Query(q.EntityName, columns, conditions)) With {.EntityName = q.EntityName}
                result.Add(Written("RetrieveMultipleResult", col))
            Case Else
                ' Operations other than these four come back as a SOAP fault.
                Throw New NotSupportedException(op)
        End Select
        Return result
    End Function
#End Region
End Module
