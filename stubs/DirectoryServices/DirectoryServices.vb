' Stand-in for System.DirectoryServices, the LDAP provider of Active Directory. Mono's own throws
' NotImplementedException for DirectoryEntry.Guid, Invoke and New DirectoryEntry(Object), binds
' no bare user name, finds nothing under a path without a DN and gives Nothing for a missing
' property. These classes carry the members the network configurator (002) calls, over Mono's
' LDAP client (Novell.Directory.Ldap), as AD answers them: a path "LDAP://host[:port][/DN]"
' without a DN means the server's naming context, and a user name without "=" is bound by the
' DN of the entry whose sAMAccountName it is.
Imports Novell.Directory.Ldap

Namespace System.DirectoryServices

    ''' <summary>
    ''' One directory entry, read with the login it was made with. Each read opens, binds and closes
    ''' its own connection, so no reader thread of the LDAP client outlives it.
    ''' </summary>
    Public Class DirectoryEntry
        Private ReadOnly server As Uri
        Private ReadOnly userName As String, password As String
        Private dn As String
        Private _properties As ResultPropertyCollection

        Public Sub New(path As String, userName As String, password As String)
            server = New Uri(path)
            Me.userName = userName
            Me.password = password
            dn = Uri.UnescapeDataString(server.AbsolutePath.TrimStart("/"c))
        End Sub

        ''' <summary>The entry of an object that Invoke("Members") gave.</summary>
        Public Sub New(adsObject As Object)
            Me.New(DirectCast(adsObject, DirectoryEntry), DirectCast(adsObject, DirectoryEntry).dn)
        End Sub

        Friend Sub New(parent As DirectoryEntry, dn As String)
            Me.New(parent.server.ToString(), parent.userName, parent.password)
            Me.dn = dn
        End Sub

        Private Function Ldap(Of T)(work As Func(Of LdapConnection, T)) As T
            Dim connection As New LdapConnection
            Try
                connection.Connect(server.Host, If(server.Port > 0, server.Port, 389))
                Dim rootDse = connection.Read("", {"defaultNamingContext", "namingContexts"})
                Dim namingContext = If(rootDse.getAttribute("defaultNamingContext"), rootDse.getAttribute("namingContexts")).StringValue
                If dn = "" Then dn = namingContext
                Dim bindDn = userName
                If Not String.IsNullOrEmpty(userName) AndAlso Not userName.Contains("=") Then
                    Dim found = connection.Search(namingContext, LdapConnection.SCOPE_SUB, "(sAMAccountName=" & userName & ")", {"1.1"}, False)
                    If found.hasMore() Then bindDn = found.next().DN
                End If
                connection.Bind(LdapConnection.Ldap_V3, bindDn, password)
                Return work(connection)
            Finally
                connection.Disconnect()
            End Try
        End Function

        Public ReadOnly Property Properties As ResultPropertyCollection
            Get
                If _properties Is Nothing Then _properties = Ldap(Function(c) New ResultPropertyCollection(c.Read(dn)))
                Return _properties
            End Get
        End Property

        ''' <summary>AD's objectGUID; the directory's entryUUID on OpenLDAP. Reading it binds.</summary>
        Public ReadOnly Property Guid As Guid
            Get
                Return Ldap(Function(c) New Guid(c.Read(dn, {"entryUUID"}).getAttribute("entryUUID").StringValue))
            End Get
        End Property

        ''' <summary>ADSI's "Members" of a group alone: the entries its member attribute names.</summary>
        Public Function Invoke(methodName As String, ParamArray args() As Object) As Object
            If methodName <> "Members" Then Throw New NotSupportedException(methodName)
            Return Properties("member").Select(Function(member) New DirectoryEntry(Me, CStr(member))).ToList()
        End Function

        Friend Function Search(filter As String, sizeLimit As Integer) As List(Of SearchResult)
            Return Ldap(Function(c)
                            Dim found = c.Search(dn, LdapConnection.SCOPE_SUB, filter, Nothing, False, New LdapSearchConstraints With {.MaxResults = 0})
                            Dim results As New List(Of SearchResult)
                            While found.hasMore() AndAlso (sizeLimit = 0 OrElse results.Count < sizeLimit)
                                results.Add(New SearchResult(Me, found.next()))
                            End While
                            Return results
                        End Function)
        End Function

        ''' <summary>No connection stays open between reads.</summary>
        Public Sub Close()
        End Sub
    End Class

    ''' <summary>A subtree search under SearchRoot; PageSize is ADSI's paging, which one LDAP search needs not.</summary>
    Public Class DirectorySearcher
        Implements IDisposable

        Public Property SearchRoot As DirectoryEntry
        Public Property Filter As String = "(objectClass=*)"
        Public Property PageSize As Integer
        Public Property SizeLimit As Integer

        Public Sub New()
        End Sub

        Public Sub New(searchRoot As DirectoryEntry, Optional filter As String = "(objectClass=*)")
            Me.SearchRoot = searchRoot
            Me.Filter = filter
        End Sub

        Public Function FindAll() As List(Of SearchResult)
            Return SearchRoot.Search(Filter, SizeLimit)
        End Function

        Public Function FindOne() As SearchResult
            Return SearchRoot.Search(Filter, 1).FirstOrDefault()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SearchResult
        Private ReadOnly root As DirectoryEntry, dn As String

        Friend Sub New(root As DirectoryEntry, entry As LdapEntry)
            Me.root = root
            dn = entry.DN
            Properties = New ResultPropertyCollection(entry)
        End Sub

        Public ReadOnly Property Properties As ResultPropertyCollection

        Public Function GetDirectoryEntry() As DirectoryEntry
            Return New DirectoryEntry(root, dn)
        End Function
    End Class

    ''' <summary>An entry's attributes by name in any case; one the entry lacks gives no values.</summary>
    Public Class ResultPropertyCollection
        Inherits Dictionary(Of String, ResultPropertyValueCollection)

        Friend Sub New(entry As LdapEntry)
            MyBase.New(StringComparer.OrdinalIgnoreCase)
            For Each attribute As LdapAttribute In entry.getAttributeSet()
                Add(attribute.Name, New ResultPropertyValueCollection(attribute.StringValueArray))
            Next
        End Sub

        Default Public Shadows ReadOnly Property Item(name As String) As ResultPropertyValueCollection
            Get
                Dim values As ResultPropertyValueCollection = Nothing
                Return If(TryGetValue(name, values), values, New ResultPropertyValueCollection({}))
            End Get
        End Property
    End Class

    Public Class ResultPropertyValueCollection
        Inherits List(Of Object)

        Friend Sub New(values As IEnumerable(Of Object))
            MyBase.New(values)
        End Sub
    End Class

End Namespace
