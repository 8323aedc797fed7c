' Stand-in for the CRM SDK sample helper Microsoft.Crm.Sdk.Samples.ServerConnection (sample code that no
' registry serves): Configuration, GetServerConfiguration and GetOrganizationProxy. Instead of asking on the
' console, it reads the server's URL, the organisation and the user from a plain key=value file:
'   the file named by CRM_SERVERCONNECTION, else ServerConnection.config beside the program,
'   else %APPDATA%\CrmServer\ServerConnection.config.
' Keys: Server (http://127.0.0.1:5555), Organization, Domain, User, Password, Mode.
' Mode=standin (the default) hands back LocalOrganizationService, which speaks to stubs/CrmServer;
' Mode=wcf hands back the SDK's real OrganizationServiceProxy (WCF, for a real server on Windows).
Imports System.IO
Imports System.Net
Imports System.ServiceModel.Description
Imports Microsoft.Xrm.Sdk
Imports Microsoft.Xrm.Sdk.Client

Namespace Microsoft.Crm.Sdk.Samples

    Public Class ServerConnection

        Public Class Configuration
            Public ServerAddress As String
            Public OrganizationName As String
            Public OrganizationUri As Uri
            Public Domain As String
            Public UserName As String
            Public Password As String
            Public Mode As String = "standin"
            Public EndpointType As AuthenticationProviderType = AuthenticationProviderType.ActiveDirectory
            Public Credentials As ClientCredentials
        End Class

        Public Shared Function ConfigurationFile() As String
            Dim named = Environment.GetEnvironmentVariable("CRM_SERVERCONNECTION")
            If Not String.IsNullOrEmpty(named) Then Return named
            Dim beside = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServerConnection.config")
            If File.Exists(beside) Then Return beside
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CrmServer", "ServerConnection.config")
        End Function

        Public Function GetServerConfiguration() As Configuration
            Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each line In File.ReadAllLines(ConfigurationFile())
                Dim eq = line.IndexOf("="c)
                If eq > 0 AndAlso Not line.TrimStart().StartsWith("#") Then values(line.Substring(0, eq).Trim()) = line.Substring(eq + 1).Trim()
            Next
            Dim get1 = Function(key As String) If(values.ContainsKey(key), values(key), "")
            Dim config As New Configuration With {
                .ServerAddress = get1("Server").TrimEnd("/"c), .OrganizationName = get1("Organization"), .Domain = get1("Domain"),
                .UserName = get1("User"), .Password = get1("Password"), .Mode = If(get1("Mode") = "", "standin", get1("Mode"))}
            config.OrganizationUri = New Uri(config.ServerAddress & If(config.OrganizationName = "", "", "/" & config.OrganizationName) & "/XRMServices/2011/Organization.svc")
            config.Credentials = New ClientCredentials()
            config.Credentials.Windows.ClientCredential = New NetworkCredential(config.UserName, config.Password, config.Domain)
            Return config
        End Function

        Public Shared Function GetOrganizationProxy(config As Configuration) As IOrganizationService
            If config.Mode.Equals("wcf", StringComparison.OrdinalIgnoreCase) Then
                Return New OrganizationServiceProxy(config.OrganizationUri, Nothing, config.Credentials, Nothing)
            End If
            Return New LocalOrganizationService(New Uri(config.OrganizationUri.ToString() & "/web"), config.Credentials.Windows.ClientCredential)
        End Function
    End Class

End Namespace
