' Stand-in for the FritzTR064 client library (no registry serves it): the box's X_VoIP service
' with the calls the suite makes. Each call is a TR-064 SOAP request, POSTed to
' <base url>/upnp/control/x_voip; the credentials set on SoapHttpClientProtocol answer the box's
' digest challenge. A base url without a port gets TR-064's port (49000 http, 49443 https).
Imports System.Security
Imports System.Text
Imports System.Web.Services.Protocols

Namespace FritzTR064.Generated

    ''' <summary>The X_VoIP service (urn:dslforum-org:service:X_VoIP:1) of the box at the given url.</summary>
    Public Class Voip
        Private ReadOnly client As Tr064Client

        Public Sub New(ByVal url As String)
            Dim address As New UriBuilder(url)
            If New Uri(url).IsDefaultPort Then address.Port = If(address.Scheme = Uri.UriSchemeHttps, 49443, 49000)
            address.Path = "/upnp/control/x_voip"
            client = New Tr064Client With {.Url = address.Uri.ToString()}
        End Sub

        ''' <summary>The HTTP side of the service: Url, Credentials, Timeout.</summary>
        Public ReadOnly Property SoapHttpClientProtocol As SoapHttpClientProtocol
            Get
                Return client
            End Get
        End Property

        ''' <summary>The phone that dial requests ring first (X_AVM-DE_DialGetConfig).</summary>
        Public Sub DialGetConfig(ByRef phoneName As String)
            phoneName = client.Send("X_AVM-DE_DialGetConfig")("NewX_AVM-DE_PhoneName")
        End Sub

        Public Sub DialSetConfig(ByVal phoneName As String)
            client.Send("X_AVM-DE_DialSetConfig", "NewX_AVM-DE_PhoneName", phoneName)
        End Sub

        Public Sub DialNumber(ByVal phoneNumber As String)
            client.Send("X_AVM-DE_DialNumber", "NewX_AVM-DE_PhoneNumber", phoneNumber)
        End Sub

        Public Sub DialHangup()
            client.Send("X_AVM-DE_DialHangup")
        End Sub

        Public Sub GetNumberOfClients(ByRef numberOfClients As UShort)
            numberOfClients = UShort.Parse(client.Send("X_AVM-DE_GetNumberOfClients")("NewX_AVM-DE_NumberOfClients"))
        End Sub

        Public Sub GetPhonePort(ByVal index As UShort, ByRef phoneName As String)
            phoneName = client.Send("X_AVM-DE_GetPhonePort", "NewIndex", index.ToString())("NewX_AVM-DE_PhoneName")
        End Sub
    End Class

    ''' <summary>Sends one action as a SOAP envelope through the protocol's own web request.</summary>
    <System.Web.Services.WebServiceBinding(Name:="X_VoIP", Namespace:=Tr064Client.ServiceType)>
    Friend Class Tr064Client
        Inherits SoapHttpClientProtocol

        Friend Const ServiceType As String = "urn:dslforum-org:service:X_VoIP:1"

        ''' <summary>Posts the action with its in-arguments (name, value, name, value…) and returns the out-arguments by name.</summary>
        Friend Function Send(ByVal action As String, ByVal ParamArray args As String()) As Dictionary(Of String, String)
            Dim body As New StringBuilder()
            body.Append("<?xml version=""1.0"" encoding=""utf-8""?>")
            body.Append("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/"" s:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""><s:Body>")
            body.AppendFormat("<u:{0} xmlns:u=""{1}"">", action, ServiceType)
            For i = 0 To args.Length - 2 Step 2
                body.AppendFormat("<{0}>{1}</{0}>", args(i), SecurityElement.Escape(args(i + 1)))
            Next
            body.AppendFormat("</u:{0}></s:Body></s:Envelope>", action)
            Dim bytes = Encoding.UTF8.GetBytes(body.ToString())

            Dim request = CType(GetWebRequest(New Uri(Url)), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "text/xml; charset=""utf-8"""
            request.Headers("SOAPAction") = """" & ServiceType & "#" & action & """"
            request.ContentLength = bytes.Length
            Using stream = request.GetRequestStream()
                stream.Write(bytes, 0, bytes.Length)
            End Using
            Try
                Using response = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
                    Dim answer = XDocument.Parse(reader.ReadToEnd()).Descendants().FirstOrDefault(Function(x) x.Name.LocalName = action & "Response")
                    If answer Is Nothing Then Throw New SoapException(action & ": the box's answer holds no " & action & "Response", SoapException.ClientFaultCode)
                    Return answer.Elements().ToDictionary(Function(x) x.Name.LocalName, Function(x) x.Value)
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing AndAlso ex.Response.ContentType IsNot Nothing AndAlso ex.Response.ContentType.Contains("xml")
                ' A SOAP fault: UPnPError holds the box's code and description.
                Dim fault As XDocument
                Using reader As New StreamReader(ex.Response.GetResponseStream())
                    fault = XDocument.Parse(reader.ReadToEnd())
                End Using
                Dim text = String.Join(" ", From x In fault.Descendants() Where x.Name.LocalName = "faultstring" OrElse x.Name.LocalName = "errorCode" OrElse x.Name.LocalName = "errorDescription" Select x.Value)
                Throw New SoapException(action & ": " & text, SoapException.ServerFaultCode, ex)
            End Try
        End Function
    End Class

End Namespace
