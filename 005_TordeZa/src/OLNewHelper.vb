Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32

''' <summary>
''' Helpers of the Outlook connector: the contact index file, the Outlook EntryIDs that belong to
''' TordeZa's own contact, journal and task IDs, Elledex's path, and the journal's companies and
''' categories taken from a contact.
''' </summary>
Public Module OLNewHelper

    Public ReadOnly Property PathContactsXml As String
        Get
            Return Common.FilePathContactsXMLLocal
        End Get
    End Property

#Region "IDs"
    Private ReadOnly PathIDs As String = IO.Path.Combine(Common.FolderPathConfigLocal, "EntryIDs.xml")
    Private ids As DataTable

    ''' <summary>The table of TordeZa IDs and their Outlook EntryIDs, read from its file once.</summary>
    Private Function IDTable() As DataTable
        If ids Is Nothing Then
            ids = New DataTable("EntryIDs")
            ids.Columns.Add("Kind", GetType(String))
            ids.Columns.Add("ID", GetType(Long))
            ids.Columns.Add("EntryID", GetType(String))
            If IO.File.Exists(PathIDs) Then ids.ReadXml(PathIDs)
        End If
        Return ids
    End Function

    Private Sub SetEntryID(kind As String, id As Long, entryID As String)
        SyncLock IDTable()
            Dim row = IDTable.Select(String.Format("Kind = '{0}' AND ID = {1}", kind, id)).FirstOrDefault()
            If row Is Nothing Then
                IDTable.Rows.Add(kind, id, entryID)
            Else
                row("EntryID") = entryID
            End If
            IO.Directory.CreateDirectory(Common.FolderPathConfigLocal)
            IDTable.WriteXml(PathIDs, XmlWriteMode.WriteSchema)
        End SyncLock
    End Sub

    Private Function GetEntryID(kind As String, id As Long) As String
        SyncLock IDTable()
            Return IDTable.Select(String.Format("Kind = '{0}' AND ID = {1}", kind, id)).FirstOrDefault()?("EntryID")
        End SyncLock
    End Function

    Public Sub SetContactID(id As Long, entryID As String)
        SetEntryID("Contact", id, entryID)
    End Sub

    Public Function GetContactEntryID(id As Long) As String
        Return GetEntryID("Contact", id)
    End Function

    Public Sub SetJournalID(id As Long, entryID As String)
        SetEntryID("Journal", id, entryID)
    End Sub

    Public Function GetJournalEntryID(id As Long) As String
        Return GetEntryID("Journal", id)
    End Function

    Public Sub SetTaskID(id As Long, entryID As String)
        SetEntryID("Task", id, entryID)
    End Sub

    Public Function GetTaskEntryID(id As Long) As String
        Return GetEntryID("Task", id)
    End Function
#End Region

    ''' <summary>Elledex's executable, as its setup records it; Nothing where it isn't recorded.</summary>
    Public Function GetElledexEXEPath() As String
        For Each root In {Registry.CurrentUser, Registry.LocalMachine}
            Using key = root.OpenSubKey("Software\Elledex")
                Dim value = key?.GetValue("ExePath")
                If value IsNot Nothing Then Return value.ToString()
            End Using
        Next
        Return Nothing
    End Function

    ''' <summary>Adds the contact's company to the journal's companies, once.</summary>
    Public Sub AddContactCompaniesToJournal(contact As Outlook.ContactItem, journal As Object)
        AddToList(contact.CompanyName, journal.Companies, Sub(v) journal.Companies = v)
    End Sub

    ''' <summary>Adds each of the contact's categories to the journal's categories, once.</summary>
    Public Sub AddContactCategoriesToJournal(contact As Outlook.ContactItem, journal As Object)
        If String.IsNullOrWhiteSpace(contact.Categories) Then Return
        For Each category In contact.Categories.Split(";"c)
            AddToList(category.Trim(), journal.Categories, Sub(v) journal.Categories = v)
        Next
    End Sub

    Private Sub AddToList(value As String, list As String, setList As Action(Of String))
        If String.IsNullOrWhiteSpace(value) Then Return
        Dim entries = If(list, "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(e) e.Trim()).ToList()
        If entries.Contains(value) Then Return
        entries.Add(value)
        setList(String.Join("; ", entries))
    End Sub

End Module
