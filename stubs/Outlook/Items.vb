' Stand-in for Outlook's interop library: the item kinds the suite uses (ContactItem, JournalItem,
' TaskItem, MailItem) with their UserProperties, Links, Attachments and Inspector.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>What the four item kinds share. Each property lives in its backing field (_Name); the store file
    ''' holds the fields that are set, and Fields keeps names the stand-in has no property for (from a seeded file).</summary>
    Public MustInherit Class StandInItem
        Friend ReadOnly Fields As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly UserProps As New List(Of UserProperty)
        Friend ReadOnly LinkList As New List(Of Link)
        Friend ReadOnly AttachmentList As New List(Of Attachment)
        Friend EntryIDValue As String = ""
        Friend FolderRef As Folder

        Friend Shared Function Create(messageClass As String) As StandInItem
            Dim c = messageClass.ToUpperInvariant()
            Dim it As StandInItem
            If c.StartsWith("IPM.CONTACT") Then
                it = New ContactItem()
            ElseIf c.StartsWith("IPM.ACTIVITY") Then
                it = New JournalItem()
            ElseIf c.StartsWith("IPM.TASK") Then
                it = New TaskItem()
            Else
                it = New MailItem()
            End If
            it.MessageClass = messageClass
            Return it
        End Function

        ''' <summary>Defaults of a newly created item.</summary>
        Friend Overridable Sub InitNew()
        End Sub

#Region "Stored values"
        Private Function BackingFields() As List(Of FieldInfo)
            Dim all As New List(Of FieldInfo)
            Dim t = Me.GetType()
            While t IsNot GetType(Object)
                all.AddRange(t.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Where(Function(f) f.Name.StartsWith("_") AndAlso
                    (f.FieldType.IsEnum OrElse {GetType(String), GetType(Date), GetType(Integer), GetType(Boolean), GetType(Double)}.Contains(f.FieldType))))
                t = t.BaseType
            End While
            Return all
        End Function

        ''' <summary>The set values: properties first (Bag False), then Fields.</summary>
        Friend Function Stored() As List(Of (Name As String, Value As Object, Bag As Boolean))
            Dim list = BackingFields().Select(Function(f) (f.Name.Substring(1), f.GetValue(Me), False)).Where(Function(v) Not IsUnset(v.Item2)).OrderBy(Function(v) v.Item1).ToList()
            list.AddRange(Fields.Where(Function(k) k.Value IsNot Nothing).Select(Function(k) (k.Key, k.Value, True)))
            Return list
        End Function

        Private Shared Function IsUnset(v As Object) As Boolean
            Return v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "") OrElse (TypeOf v Is Date AndAlso CDate(v) = StoreFile.NoDate) OrElse
                (v.GetType().IsValueType AndAlso Not TypeOf v Is Date AndAlso v.Equals(Activator.CreateInstance(v.GetType())))
        End Function

        ''' <summary>A value read from the store file: into its property when there is one, else into Fields.</summary>
        Friend Sub Restore(name As String, text As String, type As String)
            Dim f = BackingFields().FirstOrDefault(Function(x) String.Equals(x.Name, "_" & name, StringComparison.OrdinalIgnoreCase))
            If f Is Nothing Then
                Fields(name) = StoreFile.FromText(text, type)
            ElseIf f.FieldType.IsEnum Then
                f.SetValue(Me, [Enum].Parse(f.FieldType, text, True))
            Else
                f.SetValue(Me, Convert.ChangeType(text, f.FieldType, StoreFile.Inv))
            End If
        End Sub

        ''' <summary>A value by property name (or DASL name, of which the last part counts): property, stored field,
        ''' or user property. Unset values give Nothing.</summary>
        Friend Function ValueOf(name As String) As Object
            Dim n = name.Trim().Trim(""""c, "["c, "]"c)
            If n.Contains("/") OrElse n.Contains(":") Then n = n.Substring(n.LastIndexOfAny({"/"c, ":"c}) + 1)
            Dim v As Object = Nothing
            Dim p = Me.GetType().GetProperty(n, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 AndAlso (p.PropertyType.IsValueType OrElse p.PropertyType Is GetType(String)) Then
                v = p.GetValue(Me, Nothing)
            ElseIf Not Fields.TryGetValue(n, v) Then
                v = UserProps.FirstOrDefault(Function(u) String.Equals(u.Name, n, StringComparison.OrdinalIgnoreCase))?.Value
            End If
            If TypeOf v Is [Enum] Then v = Convert.ToInt32(v)
            If (TypeOf v Is String AndAlso CStr(v) = "") OrElse (TypeOf v Is Date AndAlso CDate(v) = StoreFile.NoDate) Then Return Nothing
            Return v
        End Function

        Friend Function Title() As String
            Return If(Subject <> "", Subject, StoreFile.ToText(ValueOf("FullName")))
        End Function

        Friend Function Describe() As String
            Dim lines = Stored().Select(Function(v) v.Name & ": " & StoreFile.ToText(v.Value)).ToList()
            lines.Insert(0, "EntryID: " & EntryIDValue)
            lines.AddRange(UserProps.Select(Function(u) "User property " & u.Name & ": " & StoreFile.ToText(u.Value)))
            lines.AddRange(LinkList.Select(Function(l) "Link: " & l.Name))
            lines.AddRange(AttachmentList.Select(Function(a) "Attachment: " & a.PathName))
            Return String.Join(Environment.NewLine, lines)
        End Function
#End Region

        Public ReadOnly Property EntryID As String
            Get
                Return EntryIDValue
            End Get
        End Property

        Public Property MessageClass As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property Categories As String = ""
        Public ReadOnly Property CreationTime As Date = StoreFile.NoDate
        Public ReadOnly Property LastModificationTime As Date = StoreFile.NoDate

        Public ReadOnly Property Parent As Object
            Get
                Return FolderRef
            End Get
        End Property

        Public ReadOnly Property UserProperties As New UserProperties(Me)
        Public ReadOnly Property Links As New Links(Me)
        Public ReadOnly Property Attachments As New Attachments(Me)

        Public ReadOnly Property GetInspector As Inspector
            Get
                Return New Inspector(Me)
            End Get
        End Property

        ''' <summary>Sets the modification time (and the creation time when it has none).</summary>
        Friend Sub Stamp(Optional modified As Boolean = True)
            If _CreationTime = StoreFile.NoDate Then _CreationTime = Date.Now
            If modified OrElse _LastModificationTime = StoreFile.NoDate Then _LastModificationTime = If(modified, Date.Now, _CreationTime)
        End Sub

        ''' <summary>Stores the item (in its folder, or the default folder of its kind) and writes the store file.</summary>
        Public Sub Save()
            SyncLock StoreFile.Lock
                Dim s = StoreFile.Current()
                Dim f = If(FolderRef Is Nothing, Nothing, s.FindFolder(FolderRef.EntryIDValue))
                If f Is Nothing Then f = s.DefaultFolderFor(Me)
                If EntryIDValue = "" Then EntryIDValue = StoreFile.NewId()
                Stamp()
                Dim i = f.ItemList.FindIndex(Function(x) x.EntryIDValue = EntryIDValue)
                If i >= 0 Then f.ItemList(i) = Me Else f.ItemList.Add(Me)
                FolderRef = f
                s.Save()
            End SyncLock
        End Sub

        Friend Sub MoveTo(kind As OlDefaultFolders)
            SyncLock StoreFile.Lock
                Dim s = StoreFile.Current()
                If FolderRef IsNot Nothing Then s.FindFolder(FolderRef.EntryIDValue)?.ItemList.RemoveAll(Function(x) x.EntryIDValue = EntryIDValue)
                FolderRef = s.FindDefault(kind)
                Save()
            End SyncLock
        End Sub

        ''' <summary>Moves a stored item to Deleted Items, or removes it from there.</summary>
        Public Sub Delete()
            If EntryIDValue = "" Then Return
            StandInForms.Log("Delete " & MessageClass & " " & EntryIDValue)
            SyncLock StoreFile.Lock
                Dim s = StoreFile.Current()
                If FolderRef IsNot Nothing AndAlso FolderRef.DefaultKind = OlDefaultFolders.olFolderDeletedItems Then
                    s.FindFolder(FolderRef.EntryIDValue)?.ItemList.RemoveAll(Function(x) x.EntryIDValue = EntryIDValue)
                    s.Save()
                Else
                    MoveTo(OlDefaultFolders.olFolderDeletedItems)
                End If
            End SyncLock
        End Sub

        ''' <summary>Shows a plain window with the item's fields (none when OUTLOOK_STUB_DISPLAY=0).</summary>
        Public Sub Display(Optional Modal As Object = Nothing)
            StandInForms.ShowItem(Me, Modal IsNot Nothing AndAlso CBool(Modal))
        End Sub
    End Class

    Public Class ContactItem
        Inherits StandInItem
        Private _FirstName As String = "", _LastName As String = "", _FullName As String = ""

        Friend Sub New()
        End Sub

        Public Property FirstName As String
            Get
                Return _FirstName
            End Get
            Set(value As String)
                _FirstName = value
                _FullName = (_FirstName & " " & _LastName).Trim()
            End Set
        End Property

        Public Property LastName As String
            Get
                Return _LastName
            End Get
            Set(value As String)
                _LastName = value
                _FullName = (_FirstName & " " & _LastName).Trim()
            End Set
        End Property

        ''' <summary>Setting it splits it: the last word becomes LastName, the rest FirstName.</summary>
        Public Property FullName As String
            Get
                Return _FullName
            End Get
            Set(value As String)
                ' No middle name or suffix is split out here. For example, "A B C" gives FirstName
                ' "A B" and LastName "C". Outlook instead parses such parts into MiddleName and
                ' Suffix.
                Dim words = If(value, "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                _FirstName = String.Join(" ", words.Take(Math.Max(words.Length - 1, 0)))
                _LastName = If(words.Length > 0, words.Last(), "")
                _FullName = value
            End Set
        End Property

        ''' <summary>Company and full name; empty unless both are set.</summary>
        Public ReadOnly Property CompanyAndFullName As String
            Get
                Return If(CompanyName = "" OrElse FullName = "", "", CompanyName & " " & FullName)
            End Get
        End Property

        Public Property SelectedMailingAddress As OlMailingAddress
        Public Property CompanyName As String = ""
        Public Property FileAs As String = ""
        Public Property JobTitle As String = ""
        Public Property Email1Address As String = ""
        Public Property WebPage As String = ""
        Public Property BusinessTelephoneNumber As String = ""
        Public Property Business2TelephoneNumber As String = ""
        Public Property BusinessFaxNumber As String = ""
        Public Property HomeTelephoneNumber As String = ""
        Public Property Home2TelephoneNumber As String = ""
        Public Property HomeFaxNumber As String = ""
        Public Property MobileTelephoneNumber As String = ""
        Public Property PrimaryTelephoneNumber As String = ""
        Public Property BusinessAddressStreet As String = ""
        Public Property BusinessAddressCity As String = ""
        Public Property BusinessAddressPostalCode As String = ""
        Public Property HomeAddressStreet As String = ""
        Public Property HomeAddressCity As String = ""
        Public Property HomeAddressPostalCode As String = ""
    End Class

    Public Class JournalItem
        Inherits StandInItem
        Private timerStart As Date?

        Friend Sub New()
        End Sub

        Friend Overrides Sub InitNew()
            Start = Date.Now
            Type = "Phone call"
        End Sub

        Public Property Start As Date = StoreFile.NoDate
        ''' <summary>In minutes.</summary>
        Public Property Duration As Integer
        Public Property Companies As String = ""
        Public Property Type As String = ""

        ''' <summary>Start plus Duration.</summary>
        Public Property [End] As Date
            Get
                Return Start.AddMinutes(Duration)
            End Get
            Set(value As Date)
                Duration = CInt((value - Start).TotalMinutes)
            End Set
        End Property

        Public Sub StartTimer()
            timerStart = Date.Now
        End Sub

        ''' <summary>Duration becomes the minutes since StartTimer, rounded up.</summary>
        Public Sub StopTimer()
            If timerStart.HasValue Then Duration = CInt(Math.Ceiling((Date.Now - timerStart.Value).TotalMinutes))
            timerStart = Nothing
        End Sub
    End Class

    Public Class TaskItem
        Inherits StandInItem

        Friend Sub New()
        End Sub

        Public Property DueDate As Date = StoreFile.NoDate
    End Class

    Public Class MailItem
        Inherits StandInItem
        Private _HTMLBody As String = ""

        Friend Sub New()
        End Sub

        Friend Overrides Sub InitNew()
            BodyFormat = OlBodyFormat.olFormatHTML
        End Sub

        ''' <summary>The sending account.</summary>
        Public Property Account As Account
        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property BodyFormat As OlBodyFormat
        Public Property InternetCodepage As Integer
        Public ReadOnly Property Sent As Boolean
        Public ReadOnly Property SentOn As Date = StoreFile.NoDate

        ''' <summary>Setting it also sets Body to the text without tags.</summary>
        Public Property HTMLBody As String
            Get
                Return _HTMLBody
            End Get
            Set(value As String)
                _HTMLBody = value
                ' Only <br> becomes a line break, and all other tags are dropped without one. For
                ' example, "<p>a</p><p>b</p>" gives Body "ab". Outlook derives Body from the
                ' rendered HTML, so paragraph breaks survive there.
                Body = Net.WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(If(value, ""), "<br\s*/?>", vbCrLf, RegexOptions.IgnoreCase), "<[^>]*>", ""))
            End Set
        End Property

        Public ReadOnly Property Recipients As Recipients
            Get
                Return New Recipients(Me)
            End Get
        End Property

        ''' <summary>Needs a recipient, as in Outlook; the mail then goes to Sent Items.</summary>
        Public Sub Send()
            If (Me.To & CC & BCC).Trim() = "" Then Throw New COMException("Outlook does not recognize one or more names.")
            StandInForms.Log("Send to " & Me.To & ": " & Subject)
            ' After sending, the item stays readable and usable, now sitting in Sent Items. In
            ' Outlook, further access to a MailItem after Send fails because the item has been
            ' moved.
            _Sent = True
            _SentOn = Date.Now
            MoveTo(OlDefaultFolders.olFolderSentMail)
        End Sub
    End Class

#Region "Parts of items"

    Public Class UserProperties
        Inherits StandInList(Of UserProperty)

        Friend Sub New(item As StandInItem)
            MyBase.New(item.UserProps)
        End Sub

        Friend Overrides Function KeyOf(x As UserProperty) As String
            Return x.Name
        End Function

        ''' <summary>An existing property of that name is returned as it is.</summary>
        Public Function Add(Name As String, Type As OlUserPropertyType, Optional AddToFolderFields As Object = Nothing, Optional DisplayFormat As Object = Nothing) As UserProperty
            Dim up = Item(Name)
            If up Is Nothing Then
                up = New UserProperty(Name, Type, Nothing)
                List.Add(up)
            End If
            Return up
        End Function

        Public Function Find(Name As String, Optional Custom As Object = Nothing) As UserProperty
            Return Item(Name)
        End Function
    End Class

    Public Class UserProperty
        Public ReadOnly Property Name As String
        Public ReadOnly Property Type As OlUserPropertyType
        Private _value As Object

        Friend Sub New(name As String, type As OlUserPropertyType, value As Object)
            Me.Name = name
            Me.Type = type
            Me.Value = value
        End Sub

        ''' <summary>Converted to the property's type where that works.</summary>
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(v As Object)
                Dim t = GetType(String)
                Select Case Type
                    Case OlUserPropertyType.olYesNo : t = GetType(Boolean)
                    Case OlUserPropertyType.olNumber : t = GetType(Double)
                    Case OlUserPropertyType.olDateTime : t = GetType(Date)
                    Case OlUserPropertyType.olInteger, OlUserPropertyType.olDuration : t = GetType(Integer)
                End Select
                Try
                    If v IsNot Nothing Then v = Convert.ChangeType(v, t, StoreFile.Inv)
                Catch
                End Try
                _value = v
            End Set
        End Property
    End Class

    Public Class Links
        Inherits StandInList(Of Link)

        Friend Sub New(item As StandInItem)
            MyBase.New(item.LinkList)
        End Sub

        Friend Overrides Function KeyOf(x As Link) As String
            Return x.Name
        End Function

        ''' <summary>Links a saved item (a contact, usually).</summary>
        Public Function Add(Item As Object) As Link
            Dim it = TryCast(Item, StandInItem)
            If it Is Nothing OrElse it.EntryIDValue = "" Then Throw New ArgumentException("Outlook stand-in: only a saved item can be linked")
            Dim l As New Link(it.EntryIDValue, it.Title())
            List.Add(l)
            Return l
        End Function
    End Class

    ''' <summary>Like Outlook's Link: Name and Item, no EntryID.</summary>
    Public Class Link
        Friend ReadOnly TargetID As String
        Public ReadOnly Property Name As String

        Friend Sub New(targetId As String, name As String)
            Me.TargetID = targetId
            Me.Name = name
        End Sub

        Public ReadOnly Property Item As Object
            Get
                Return StoreFile.Current().FindItem(TargetID)
            End Get
        End Property
    End Class

    Public Class Attachments
        Inherits StandInList(Of Attachment)

        Friend Sub New(item As StandInItem)
            MyBase.New(item.AttachmentList)
        End Sub

        Friend Overrides Function KeyOf(x As Attachment) As String
            Return x.FileName
        End Function

        ''' <summary>Source is a file path; the store keeps the path.</summary>
        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
            Dim path = TryCast(Source, String)
            ' Type and Position are ignored, so the file is only referred to by its path; changing
            ' or deleting the file later changes what the attachment points at. Outlook by default
            ' copies the file's contents into the item.
            If path Is Nothing OrElse Not IO.File.Exists(path) Then Throw New COMException("Cannot find this file. Verify the path and file name are correct: " & CStr(Source))
            Dim a As New Attachment(IO.Path.GetFullPath(path), If(DisplayName Is Nothing, IO.Path.GetFileName(path), CStr(DisplayName)))
            List.Add(a)
            Return a
        End Function
    End Class

    Public Class Attachment
        Public ReadOnly Property PathName As String
        Public ReadOnly Property DisplayName As String

        Friend Sub New(path As String, displayName As String)
            PathName = path
            Me.DisplayName = displayName
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return IO.Path.GetFileName(PathName)
            End Get
        End Property
    End Class

    Public Class Inspector
        Public ReadOnly Property CurrentItem As Object

        Friend Sub New(item As StandInItem)
            CurrentItem = item
        End Sub

        Public Sub Activate()
            ' Each call opens another window for the item. In Outlook, Activate brings the item's
            ' existing inspector window to the front.
            CurrentItem.Display()
        End Sub
    End Class

#End Region

End Namespace
