' Stand-in for a CRM server's database: an in-memory store of users, contacts, accounts and phone calls.
Imports System.Text.RegularExpressions

Public Class Store
    Public ReadOnly Records As New List(Of Entity)
    Private ReadOnly users As New Dictionary(Of String, Tuple(Of String, Guid))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly tickets As New Dictionary(Of String, String)

    Public Sub AddUser(name As String, password As String)
        users(name) = Tuple.Create(password, Guid.NewGuid())
    End Sub

    Public ReadOnly Property UserNames As IEnumerable(Of String)
        Get
            Return users.Keys
        End Get
    End Property

    ''' <summary>Checks a login; "DOMAIN\user" and "user@domain" count as "user". Returns the plain user name or Nothing.</summary>
    Public Function CheckLogin(user As String, password As String) As String
        If user Is Nothing Then Return Nothing
        If user.Contains("\") Then user = user.Substring(user.LastIndexOf("\"c) + 1)
        If user.Contains("@") Then user = user.Substring(0, user.IndexOf("@"c))
        Dim u As Tuple(Of String, Guid) = Nothing
        If users.TryGetValue(user, u) AndAlso u.Item1 = password Then Return user
        Return Nothing
    End Function

    Public Function UserId(user As String) As Guid
        Return users(user).Item2
    End Function

    Public Function IssueTicket(user As String) As String
        Dim t = Guid.NewGuid().ToString("N")
        tickets(t) = user
        Return t
    End Function

    Public Function TicketUser(ticket As String) As String
        Dim u As String = Nothing
        If ticket IsNot Nothing Then tickets.TryGetValue(ticket, u)
        Return u
    End Function

    Public Shared Function KeyName(logicalName As String) As String
        Return If(logicalName = "phonecall", "activityid", logicalName & "id")
    End Function

    Public Function Create(e As Entity) As Guid
        Dim key = KeyName(e.LogicalName)
        Dim id = If(e.Id <> Guid.Empty, e.Id, If(e.Contains(key) AndAlso TypeOf e(key) Is Guid, CType(e(key), Guid), Guid.NewGuid()))
        Dim rec As New Entity(e.LogicalName, id)
        For Each kv In e.Attributes
            rec(kv.Key) = kv.Value
        Next
        rec(key) = id
        ' The fullname is derived only here, on create and only when none was passed in, and
        ' Update never recomputes it, whereas the CRM server derives a contact's fullname from its
        ' name parts whenever they are saved.
        If rec.LogicalName = "contact" AndAlso String.IsNullOrWhiteSpace(rec.GetAttributeValue(Of String)("fullname")) Then
            rec("fullname") = (rec.GetAttributeValue(Of String)("firstname") & " " & rec.GetAttributeValue(Of String)("lastname")).Trim()
        End If
        ' A record whose id is already in Records is added a second time here, unlike the CRM
        ' server, which refuses to create a record with an existing id.
        Records.Add(rec)
        Return id
    End Function

    Public Sub Update(e As Entity)
        Dim key = KeyName(e.LogicalName)
        Dim id = If(e.Id <> Guid.Empty, e.Id, If(e.Contains(key), CType(e(key), Guid), Guid.Empty))
        Dim rec = Records.FirstOrDefault(Function(r) r.LogicalName = e.LogicalName AndAlso r.Id = id)
        If rec Is Nothing Then Throw New ArgumentException(String.Format("{0} {1} does not exist", e.LogicalName, id))
        For Each kv In e.Attributes
            If kv.Key <> key Then rec(kv.Key) = kv.Value
        Next
    End Sub

    ''' <summary>Records of one entity that meet all conditions (Equal, NotEqual, Like), with the asked columns (Nothing: all).</summary>
    Public Function Query(entityName As String, columns As IList(Of String), conditions As IEnumerable(Of Tuple(Of String, String, String))) As List(Of Entity)
        Dim found As New List(Of Entity)
        For Each rec In Records.Where(Function(r) r.LogicalName = entityName)
            If conditions.All(Function(c) Matches(rec, c.Item1, c.Item2, c.Item3)) Then
                Dim copy As New Entity(rec.LogicalName, rec.Id)
                For Each kv In rec.Attributes
                    If columns Is Nothing OrElse columns.Contains(kv.Key) Then copy(kv.Key) = Named(kv.Value)
                Next
                found.Add(copy)
            End If
        Next
        Return found
    End Function

    Private Shared Function Matches(rec As Entity, attribute As String, op As String, value As String) As Boolean
        Dim text = If(rec.Contains(attribute), AsText(rec(attribute)), Nothing)
        Dim g1, g2 As Guid
        If text IsNot Nothing AndAlso value IsNot Nothing AndAlso Guid.TryParse(text, g1) AndAlso Guid.TryParse(value, g2) Then
            text = g1.ToString() : value = g2.ToString()
        End If
        Select Case op
            Case "Equal" : Return String.Equals(text, value, StringComparison.OrdinalIgnoreCase)
            Case "NotEqual" : Return Not String.Equals(text, value, StringComparison.OrdinalIgnoreCase)
            Case "Like"
                Dim pattern = "^" & Regex.Escape(If(value, "")).Replace("%", ".*").Replace("_", ".") & "$"
                Return text IsNot Nothing AndAlso Regex.IsMatch(text, pattern, RegexOptions.IgnoreCase)
            Case Else : Throw New NotSupportedException("condition operator " & op)
        End Select
    End Function

    ''' <summary>A lookup without a name gets the name of the record it points at (as the server fills it in).</summary>
    Private Function Named(value As Object) As Object
        Dim ref = TryCast(value, EntityReference)
        If ref Is Nothing OrElse Not String.IsNullOrEmpty(ref.Name) Then Return value
        Dim target = Records.FirstOrDefault(Function(r) r.Id = ref.Id)
        If target Is Nothing Then Return value
        Return New EntityReference(ref.LogicalName, ref.Id) With {.Name = If(target.GetAttributeValue(Of String)("name"), target.GetAttributeValue(Of String)("fullname"))}
    End Function

    Public Shared Function AsText(value As Object) As String
        If value Is Nothing Then Return Nothing
        If TypeOf value Is EntityReference Then Return CType(value, EntityReference).Id.ToString()
        If TypeOf value Is Boolean Then Return If(CBool(value), "true", "false")
        If TypeOf value Is DateTime Then Return CType(value, DateTime).ToString("yyyy-MM-ddTHH:mm:ss")
        If TypeOf value Is EntityCollection Then
            Return String.Join(",", CType(value, EntityCollection).Entities.Select(
                Function(p) p.GetAttributeValue(Of EntityReference)("partyid")).Where(Function(r) r IsNot Nothing).Select(Function(r) r.LogicalName & ":" & r.Id.ToString()))
        End If
        Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The whole store as text, one record a line (GET / answers with it).</summary>
    Public Function Dump() As String
        Dim sb As New Text.StringBuilder
        For Each rec In Records
            sb.Append(rec.LogicalName).Append(" ").Append(rec.Id.ToString())
            For Each kv In rec.Attributes.OrderBy(Function(a) a.Key)
                sb.Append(" | ").Append(kv.Key).Append("=").Append(AsText(kv.Value))
            Next
            sb.AppendLine()
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Seed file: one record a line, "entity; attribute=value; ...", # starts a comment. "user; name=...; password=..."
    ''' adds a login; a contact's parentcustomerid may name an account seeded above it.
    ''' </summary>
    Public Sub Seed(path As String)
        For Each raw In IO.File.ReadAllLines(path)
            Dim line = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim parts = line.Split(";"c).Select(Function(p) p.Trim()).ToArray()
            Dim fields = parts.Skip(1).Where(Function(p) p.Contains("=")).ToDictionary(
                Function(p) p.Substring(0, p.IndexOf("="c)).Trim().ToLowerInvariant(), Function(p) p.Substring(p.IndexOf("="c) + 1).Trim())
            If parts(0) = "user" Then
                AddUser(fields("name"), fields("password"))
                Continue For
            End If
            Dim e As New Entity(parts(0))
            For Each kv In fields
                If kv.Key = "parentcustomerid" Then
                    Dim acc = Records.First(Function(r) r.LogicalName = "account" AndAlso r.GetAttributeValue(Of String)("name") = kv.Value)
                    e(kv.Key) = New EntityReference("account", acc.Id) With {.Name = kv.Value}
                Else
                    e(kv.Key) = kv.Value
                End If
            Next
            Create(e)
        Next
    End Sub
End Class
