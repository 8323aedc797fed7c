' Stand-in for Outlook's interop library: the enumerations the suite uses, with Outlook's values.
Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>
    ''' Outlook also has olAppointmentItem = 1, olNoteItem = 5, olPostItem = 6 and
    ''' olDistributionListItem = 7, which are absent here.
    ''' </summary>
    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
        olTaskItem = 3
        olJournalItem = 4
    End Enum

    Public Enum OlDefaultFolders
        olFolderDeletedItems = 3
        olFolderSentMail = 5
        olFolderContacts = 10
        olFolderJournal = 11
        olFolderTasks = 13
        olFolderDrafts = 16
    End Enum

    Public Enum OlMailingAddress
        olNone = 0
        olHome = 1
        olBusiness = 2
        olOther = 3
    End Enum

    Public Enum OlUserPropertyType
        olText = 1
        olNumber = 3
        olDateTime = 5
        olYesNo = 6
        olDuration = 7
        olInteger = 20
    End Enum

    Public Enum OlSortOrder
        olSortNone = 0
        olAscending = 1
        olDescending = 2
    End Enum

    Public Enum OlBodyFormat
        olFormatUnspecified = 0
        olFormatPlain = 1
        olFormatHTML = 2
        olFormatRichText = 3
    End Enum

End Namespace
