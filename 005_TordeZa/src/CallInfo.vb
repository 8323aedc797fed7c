''' <summary>
''' One call on the line, as the last-calls list keeps it. Serializable, because the list is saved
''' to a file (Extensions.SaveToFile / LoadFromFile).
''' </summary>
<Serializable()>
Public Class CallInfo
    Public Property Number As String
    Public Property Msn As String
    Public Property CallID As Integer
    ''' <summary>TordeZa's own id of the call, the work item's ItemSettings.IntCallID.</summary>
    Public Property IntCallID As String
    Public Property Out As Boolean
    Public Property Intern As Boolean
    ''' <summary>A number looked up from the search window, not a call: no journal entry.</summary>
    Public Property Search As Boolean
    ''' <summary>Which of several matching contacts to take; 0 takes the first.</summary>
    Public Property IndexCount As Integer
    Public Property CompanySearch As Boolean
    Public Property calltime As Date
    Public Property MonitorTxt As String
    Public Property MonitorTitle As String
    Public Property Duration As TimeSpan
    Public Property Connected As Boolean
    Public Property FullName As String
    Public Property Company As String
End Class

''' <summary>The kind of Outlook folder a folder picker asks for.</summary>
Public Enum PickfolderTyp
    Kontakt
    Journal
End Enum
