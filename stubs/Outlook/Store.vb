' Stand-in for Outlook's interop library: the store behind it, kept in one plain XML file
' (OUTLOOK_STUB_STORE, else <LocalApplicationData>/OutlookStandIn/store.xml).
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>Base of the stand-in's collections: Item by number (from 1) or by name.</summary>
    Public MustInherit Class StandInList(Of T)
        Implements IEnumerable
        Friend ReadOnly List As List(Of T)

        Friend Sub New(list As List(Of T))
            Me.List = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>A name that is not found gives Nothing; a number out of range throws.</summary>
        Default Public ReadOnly Property Item(Index As Object) As T
            Get
                If TypeOf Index Is String Then Return List.FirstOrDefault(Function(x) String.Equals(KeyOf(x), CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Friend Overridable Function KeyOf(x As T) As String
            Return Nothing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            SyncLock StoreFile.Lock
                Return List.ToArray().GetEnumerator()
            End SyncLock
        End Function
    End Class

    ''' <summary>The one store: a folder tree whose items live as objects and are written whole on each change.</summary>
    Friend NotInheritable Class StoreFile
        Friend Shared ReadOnly Lock As New Object
        Friend Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Friend Shared ReadOnly NoDate As New Date(4501, 1, 1)
        Private Shared _current As StoreFile
        Private Shared _stamp As Date

        Friend FileName, StoreID, Profile, User, Email As String
        Friend Root As Folder

        ''' <summary>
        ''' Only these six default folders are created, so FindDefault gives Nothing for kinds such
        ''' as Inbox, Outbox, Calendar or Notes. Those folders exist in every Outlook mail store.
        ''' </summary>
        Private Shared ReadOnly Defaults() As (Kind As OlDefaultFolders, Name As String, Type As OlItemType) = {
            (OlDefaultFolders.olFolderDeletedItems, "Deleted Items", OlItemType.olMailItem),
            (OlDefaultFolders.olFolderSentMail, "Sent Items", OlItemType.olMailItem),
            (OlDefaultFolders.olFolderDrafts, "Drafts", OlItemType.olMailItem),
            (OlDefaultFolders.olFolderContacts, "Contacts", OlItemType.olContactItem),
            (OlDefaultFolders.olFolderJournal, "Journal", OlItemType.olJournalItem),
            (OlDefaultFolders.olFolderTasks, "Tasks", OlItemType.olTaskItem)}

        Friend Shared Function FilePath() As String
            Dim p = Environment.GetEnvironmentVariable("OUTLOOK_STUB_STORE")
            If String.IsNullOrWhiteSpace(p) Then p = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "OutlookStandIn", "store.xml")
            Return Path.GetFullPath(p)
        End Function

        ''' <summary>The store, read again when the file changed since it was last read or written.</summary>
        Friend Shared Function Current() As StoreFile
            SyncLock Lock
                Dim p = FilePath()
                Dim t = If(File.Exists(p), File.GetLastWriteTimeUtc(p), Date.MinValue)
                If _current Is Nothing OrElse _current.FileName <> p OrElse t <> _stamp Then _current = Load(p)
                Return _current
            End SyncLock
        End Function

        Friend Shared Function NewId() As String
            Return "00000000" & Guid.NewGuid().ToString("N").ToUpperInvariant()
        End Function

        Friend Shared Function NotFound(what As String) As Exception
            Return New COMException("The attempted operation failed. An object could not be found: " & what, &H8004010F)
        End Function

        Friend Shared Function ClassFor(type As OlItemType) As String
            Select Case type
                Case OlItemType.olContactItem : Return "IPM.Contact"
                Case OlItemType.olJournalItem : Return "IPM.Activity"
                Case OlItemType.olTaskItem : Return "IPM.Task"
                ' Any other item type, such as an appointment or a note, gets IPM.Note here, so
                ' StandInItem.Create makes it a MailItem. Outlook gives each of those types its
                ' own message class and item kind.
                Case Else : Return "IPM.Note"
            End Select
        End Function

        Friend Function AllFolders() As List(Of Folder)
            Dim all As New List(Of Folder)
            Dim walk As Action(Of Folder) = Sub(f)
                                                all.Add(f)
                                                f.SubFolders.ForEach(walk)
                                            End Sub
            SyncLock Lock
                walk(Root)
            End SyncLock
            Return all
        End Function

        Friend Function FindFolder(entryId As String) As Folder
            Return AllFolders().FirstOrDefault(Function(f) String.Equals(f.EntryIDValue, entryId, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Function FindItem(entryId As String) As StandInItem
            SyncLock Lock
                Return AllFolders().SelectMany(Function(f) f.ItemList).FirstOrDefault(Function(i) String.Equals(i.EntryIDValue, entryId, StringComparison.OrdinalIgnoreCase))
            End SyncLock
        End Function

        Friend Function FindDefault(kind As OlDefaultFolders) As Folder
            Return AllFolders().FirstOrDefault(Function(f) f.DefaultKind = kind)
        End Function

        Friend Function DefaultFolderFor(item As StandInItem) As Folder
            If TypeOf item Is ContactItem Then Return FindDefault(OlDefaultFolders.olFolderContacts)
            If TypeOf item Is JournalItem Then Return FindDefault(OlDefaultFolders.olFolderJournal)
            If TypeOf item Is TaskItem Then Return FindDefault(OlDefaultFolders.olFolderTasks)
            Return FindDefault(OlDefaultFolders.olFolderDrafts)
        End Function

        Friend Sub Save()
            SyncLock Lock
                Dim text = Serialize()
                Directory.CreateDirectory(Path.GetDirectoryName(FileName))
                File.WriteAllText(FileName, text)
                _stamp = File.GetLastWriteTimeUtc(FileName)
            End SyncLock
        End Sub

#Region "Reading and writing the file"

        Private Shared Function Attr(x As XElement, name As String) As String
            Return x.Attribute(name)?.Value
        End Function

        ''' <summary>Reads the file (or starts an empty store), adds missing IDs and default folders, and writes it back when that changed anything.</summary>
        Private Shared Function Load(p As String) As StoreFile
            Dim x = If(File.Exists(p), XDocument.Load(p).Root, New XElement("OutlookStore"))
            Dim s As New StoreFile With {.FileName = p, .StoreID = If(Attr(x, "storeId"), NewId()), .Profile = If(Attr(x, "profile"), "Outlook"),
                .User = If(Attr(x, "user"), Environment.UserName), .Email = If(Attr(x, "email"), Environment.UserName & "@localhost")}
            Dim rootX = x.Element("Folder")
            s.Root = If(rootX Is Nothing, New Folder("Personal Folders", OlItemType.olMailItem), ReadFolder(rootX, Nothing))
            For Each d In Defaults
                If s.FindDefault(d.Kind) Is Nothing Then
                    Dim f As New Folder(d.Name, d.Type) With {.DefaultKind = d.Kind, .ParentFolder = s.Root}
                    s.Root.SubFolders.Add(f)
                End If
            Next
            If Not File.Exists(p) OrElse File.ReadAllText(p) <> s.Serialize() Then s.Save()
            _stamp = File.GetLastWriteTimeUtc(p)
            Return s
        End Function

        Private Shared Function ReadFolder(x As XElement, parent As Folder) As Folder
            Dim kind = Attr(x, "default")
            Dim f As New Folder(If(Attr(x, "name"), "Folder"), OlItemType.olMailItem) With {.ParentFolder = parent, .MessageClassOverride = Attr(x, "messageClass")}
            f.EntryIDValue = If(Attr(x, "entryId"), f.EntryIDValue)
            If kind IsNot Nothing Then f.DefaultKind = CType([Enum].Parse(GetType(OlDefaultFolders), kind, True), OlDefaultFolders)
            Dim type = Attr(x, "itemType")
            If type IsNot Nothing Then
                f.ItemType = CType([Enum].Parse(GetType(OlItemType), type, True), OlItemType)
            ElseIf Defaults.Any(Function(d) d.Kind = f.DefaultKind) Then
                f.ItemType = Defaults.First(Function(d) d.Kind = f.DefaultKind).Type
            ElseIf parent IsNot Nothing Then
                f.ItemType = parent.ItemType
            End If
            For Each sx In x.Elements("Folder")
                f.SubFolders.Add(ReadFolder(sx, f))
            Next
            For Each ix In x.Elements("Item")
                f.ItemList.Add(ReadItem(ix, f))
            Next
            Return f
        End Function

        Private Shared Function ReadItem(x As XElement, f As Folder) As StandInItem
            Dim it = StandInItem.Create(If(Attr(x, "class"), f.DefaultMessageClass))
            it.EntryIDValue = If(Attr(x, "entryId"), NewId())
            it.FolderRef = f
            For Each fx In x.Elements("Field")
                it.Restore(Attr(fx, "name"), fx.Value, Attr(fx, "type"))
            Next
            For Each ux In x.Elements("UserProperty")
                Dim type = CType([Enum].Parse(GetType(OlUserPropertyType), If(Attr(ux, "type"), "olText"), True), OlUserPropertyType)
                it.UserProps.Add(New UserProperty(Attr(ux, "name"), type, ux.Value))
            Next
            For Each lx In x.Elements("Link")
                it.LinkList.Add(New Link(Attr(lx, "entryId"), Attr(lx, "name")))
            Next
            For Each ax In x.Elements("Attachment")
                it.AttachmentList.Add(New Attachment(Attr(ax, "path"), Attr(ax, "name")))
            Next
            it.Stamp(False)
            Return it
        End Function

        Friend Shared Function ToText(v As Object) As String
            If TypeOf v Is Date Then Return CDate(v).ToString("s", Inv)
            Return Convert.ToString(v, Inv)
        End Function

        Friend Shared Function FromText(s As String, type As String) As Object
            If String.IsNullOrEmpty(type) OrElse type = "String" Then Return s
            Return Convert.ChangeType(s, System.Type.GetType("System." & type, True), Inv)
        End Function

        Private Function Serialize() As String
            Dim doc As New XElement("OutlookStore", New XAttribute("profile", Profile), New XAttribute("user", User),
                                    New XAttribute("email", Email), New XAttribute("storeId", StoreID), WriteFolder(Root))
            Dim sb As New Text.StringBuilder()
            Using w = Xml.XmlWriter.Create(sb, New Xml.XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
                doc.Save(w)
            End Using
            Return sb.ToString()
        End Function

        Private Shared Function WriteFolder(f As Folder) As XElement
            Dim x As New XElement("Folder", New XAttribute("name", f.Name), New XAttribute("entryId", f.EntryIDValue), New XAttribute("itemType", f.ItemType.ToString()))
            If f.DefaultKind <> 0 Then x.Add(New XAttribute("default", f.DefaultKind.ToString()))
            If f.MessageClassOverride IsNot Nothing Then x.Add(New XAttribute("messageClass", f.MessageClassOverride))
            For Each sf In f.SubFolders
                x.Add(WriteFolder(sf))
            Next
            For Each it In f.ItemList
                Dim ix As New XElement("Item", New XAttribute("entryId", it.EntryIDValue), New XAttribute("class", it.MessageClass))
                For Each v In it.Stored().Where(Function(v2) v2.Name <> "MessageClass")
                    Dim fx As New XElement("Field", New XAttribute("name", v.Name), ToText(v.Value))
                    If v.Bag AndAlso Not TypeOf v.Value Is String Then fx.Add(New XAttribute("type", v.Value.GetType().Name))
                    ix.Add(fx)
                Next
                For Each up In it.UserProps
                    ix.Add(New XElement("UserProperty", New XAttribute("name", up.Name), New XAttribute("type", up.Type.ToString()), ToText(up.Value)))
                Next
                For Each l In it.LinkList
                    ix.Add(New XElement("Link", New XAttribute("entryId", l.TargetID), New XAttribute("name", If(l.Name, ""))))
                Next
                For Each a In it.AttachmentList
                    ix.Add(New XElement("Attachment", New XAttribute("path", a.PathName), New XAttribute("name", If(a.DisplayName, ""))))
                Next
                x.Add(ix)
            Next
            Return x
        End Function

#End Region
    End Class

End Namespace
