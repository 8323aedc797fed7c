' Stand-in for Outlook's interop library: Folder, its Folders and Items, and the Table
' (with Columns and Row) that Folder.GetTable returns.
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Outlook

    Public Class Folder
        Friend EntryIDValue As String = StoreFile.NewId()
        Friend ItemType As OlItemType
        Friend DefaultKind As OlDefaultFolders
        Friend MessageClassOverride As String
        Friend ParentFolder As Folder
        Friend ReadOnly SubFolders As New List(Of Folder)
        Friend ReadOnly ItemList As New List(Of StandInItem)
        Public ReadOnly Property Name As String

        Friend Sub New(name As String, type As OlItemType)
            Me.Name = name
            ItemType = type
        End Sub

        Public ReadOnly Property EntryID As String
            Get
                Return EntryIDValue
            End Get
        End Property

        Public ReadOnly Property StoreID As String
            Get
                Return StoreFile.Current().StoreID
            End Get
        End Property

        ''' <summary>Like \\Personal Folders\Contacts.</summary>
        Public ReadOnly Property FolderPath As String
            Get
                Return If(ParentFolder Is Nothing, "\\", ParentFolder.FolderPath & "\") & Name
            End Get
        End Property

        Public ReadOnly Property DefaultMessageClass As String
            Get
                Return If(MessageClassOverride, StoreFile.ClassFor(ItemType))
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(Me)
            End Get
        End Property

        Public ReadOnly Property Items As Items
            Get
                Return New Items(Me)
            End Get
        End Property

        ''' <summary>The parent folder; for the store's root the NameSpace.</summary>
        Public ReadOnly Property Parent As Object
            Get
                Return If(ParentFolder, CObj(New [NameSpace]()))
            End Get
        End Property

        ''' <summary>Filter: conditions joined by AND, each [Name] or "DASL name" with = &lt;&gt; &lt; &gt; &lt;= &gt;= or like, and a value; an @SQL= prefix is allowed.</summary>
        Public Function GetTable(Optional Filter As Object = Nothing, Optional TableContents As Object = Nothing) As Table
            ' TableContents is ignored in this stub, unlike Outlook, which uses it to choose
            ' between the folder's user items and its hidden items.
            SyncLock StoreFile.Lock
                Return New Table(ItemList.ToList(), If(Filter Is Nothing, Nothing, CStr(Filter)))
            End SyncLock
        End Function
    End Class

    Public Class Folders
        Inherits StandInList(Of Folder)
        Private ReadOnly _owner As Folder

        Friend Sub New(owner As Folder)
            MyBase.New(owner.SubFolders)
            _owner = owner
        End Sub

        Friend Overrides Function KeyOf(x As Folder) As String
            Return x.Name
        End Function

        ''' <summary>Type (an OlDefaultFolders value) sets the kind of items; by default the parent's kind.</summary>
        Public Function Add(Name As String, Optional Type As Object = Nothing) As Folder
            Dim t = _owner.ItemType
            Select Case If(Type Is Nothing, 0, CInt(Type))
                Case OlDefaultFolders.olFolderContacts : t = OlItemType.olContactItem
                Case OlDefaultFolders.olFolderJournal : t = OlItemType.olJournalItem
                Case OlDefaultFolders.olFolderTasks : t = OlItemType.olTaskItem
                Case OlDefaultFolders.olFolderDrafts, OlDefaultFolders.olFolderSentMail, OlDefaultFolders.olFolderDeletedItems : t = OlItemType.olMailItem
            End Select
            SyncLock StoreFile.Lock
                Dim s = StoreFile.Current()
                Dim owner = If(s.FindFolder(_owner.EntryIDValue), _owner)
                Dim f As New Folder(Name, t) With {.ParentFolder = owner}
                ' No sibling with the same name is looked for here, unlike Outlook, which refuses
                ' to create a second subfolder of that name.
                owner.SubFolders.Add(f)
                s.Save()
                Return f
            End SyncLock
        End Function
    End Class

    Public Class Items
        Inherits StandInList(Of StandInItem)
        Private ReadOnly _owner As Folder

        Friend Sub New(owner As Folder)
            MyBase.New(owner.ItemList)
            _owner = owner
        End Sub

        Friend Overrides Function KeyOf(x As StandInItem) As String
            Return x.Subject
        End Function

        ''' <summary>A new, unsaved item of the folder's kind (or of Type: an OlItemType or a message class); Save puts it in the folder.</summary>
        Public Function Add(Optional Type As Object = Nothing) As Object
            Dim cls = If(Type Is Nothing, _owner.DefaultMessageClass, If(TypeOf Type Is String, CStr(Type), StoreFile.ClassFor(CType(CInt(Type), OlItemType))))
            Dim it = StandInItem.Create(cls)
            it.FolderRef = _owner
            it.InitNew()
            Return it
        End Function
    End Class

    Public Class Table
        Private ReadOnly _rows As List(Of StandInItem)
        Private _pos As Integer
        Private ReadOnly _columns As New Columns()
        Private Shared ReadOnly Condition As New Regex("^\s*\(?\s*(?:\[(?<n>[^\]]+)\]|""(?<n>[^""]+)""|(?<n>[\w.]+))\s*(?<op><>|>=|<=|=|>|<|\blike\b)\s*(?:'(?<v>[^']*)'|(?<v>[^\s)]+))\s*\)?\s*$", RegexOptions.IgnoreCase)

        Friend Sub New(items As List(Of StandInItem), filter As String)
            If Not String.IsNullOrWhiteSpace(filter) Then
                Dim f = Regex.Replace(filter.Trim(), "^@SQL=", "", RegexOptions.IgnoreCase)
                For Each part In Regex.Split(f, "\s+AND\s+", RegexOptions.IgnoreCase)
                    Dim m = Condition.Match(part)
                    ' Outlook's table filters also accept OR, NOT and nested groups, but any
                    ' filter that uses them throws in this stub.
                    If Not m.Success Then Throw New ArgumentException("Outlook stand-in: unsupported filter: " & filter)
                    items = items.Where(Function(i) Test(i.ValueOf(m.Groups("n").Value), m.Groups("op").Value.ToLowerInvariant(), m.Groups("v").Value)).ToList()
                Next
            End If
            _rows = items
            For Each c In {"EntryID", "Subject", "CreationTime", "LastModificationTime", "MessageClass"}
                _columns.Add(c)
            Next
        End Sub

        Private Shared Function Test(v As Object, op As String, text As String) As Boolean
            If op = "like" Then Return Regex.IsMatch(If(StoreFile.ToText(v), ""), "^" & Regex.Escape(text).Replace("%", ".*") & "$", RegexOptions.IgnoreCase)
            Dim other As Object = text
            Try
                If v IsNot Nothing AndAlso Not TypeOf v Is String Then other = Convert.ChangeType(text, v.GetType(), StoreFile.Inv)
            Catch
            End Try
            Dim c = Compare(v, other)
            Select Case op
                Case "=" : Return c = 0
                Case "<>" : Return c <> 0
                Case ">" : Return c > 0
                Case "<" : Return c < 0
                Case ">=" : Return c >= 0
                Case Else : Return c <= 0
            End Select
        End Function

        Friend Shared Function Compare(a As Object, b As Object) As Integer
            If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, If(b Is Nothing, 0, -1), 1)
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then
                If TypeOf a Is String Then Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
                Return CType(a, IComparable).CompareTo(b)
            End If
            Return String.Compare(StoreFile.ToText(a), StoreFile.ToText(b), StringComparison.OrdinalIgnoreCase)
        End Function

        Public ReadOnly Property Columns As Columns
            Get
                Return _columns
            End Get
        End Property

        Public ReadOnly Property EndOfTable As Boolean
            Get
                Return _pos >= _rows.Count
            End Get
        End Property

        ''' <summary>The next row, or Nothing after the last one.</summary>
        Public Function GetNextRow() As Row
            If EndOfTable Then Return Nothing
            _pos += 1
            Return New Row(_columns, _rows(_pos - 1))
        End Function

        ''' <summary>As in Outlook, any non-zero Descending (so also OlSortOrder.olDescending) sorts descending.</summary>
        Public Sub Sort(SortProperty As String, Optional Descending As Object = False)
            Dim sign = If(CBool(Descending), -1, 1)
            Dim key = SortProperty.Trim("["c, "]"c)
            Dim sorted = _rows.OrderBy(Function(i) i.ValueOf(key), Comparer(Of Object).Create(Function(a, b) sign * Compare(a, b))).ToList()
            _rows.Clear()
            _rows.AddRange(sorted)
        End Sub
    End Class

    Public Class Columns
        Inherits StandInList(Of Column)

        Friend Sub New()
            MyBase.New(New List(Of Column))
        End Sub

        Friend Overrides Function KeyOf(x As Column) As String
            Return x.Name
        End Function

        Public Function Add(Name As String) As Column
            Dim c As New Column(Name)
            List.Add(c)
            Return c
        End Function

        Public Sub RemoveAll()
            List.Clear()
        End Sub
    End Class

    Public Class Column
        Public ReadOnly Property Name As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>One item's values for the table's columns: row("EntryID") or row(1). An unset value is Nothing.</summary>
    Public Class Row
        Private ReadOnly _columns As Columns
        Private ReadOnly _item As StandInItem

        Friend Sub New(columns As Columns, item As StandInItem)
            _columns = columns
            _item = item
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim c = _columns(Index)
                If c Is Nothing Then Throw New ArgumentException("Outlook stand-in: the table has no column " & CStr(Index))
                Return _item.ValueOf(c.Name)
            End Get
        End Property
    End Class

End Namespace
