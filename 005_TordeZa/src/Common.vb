''' <summary>
''' State that the whole program shares: the configuration, the main form, the contact index,
''' the network users, the licence and mode flags and the local file paths.
''' </summary>
Public Module Common

    Public Config As New dsConfig
    Public MainFrm As frmMain
    Public Contacts As DataTable
    Public Users As DataTable

    Public flagLic As Boolean
    Public flagCRM As Boolean
    Public UseRDOAlternate As Boolean
    Public DebugLogging As Boolean
    Public DeactivateLogging As Boolean
    Public NetworkConfigIsActive As Boolean
    ''' <summary>The last power mode the system reported ("Resume", "Suspend", …); empty until one is.</summary>
    Public CurrentPowerMode As String

    Public ReadOnly FolderPathConfigLocal As String = NetworkConfig.LocalConfigFolderPath
    Public ReadOnly FilePathLoginLocal As String = IO.Path.Combine(FolderPathConfigLocal, "login.dat")
    Public ReadOnly FilePathLastCallsLocal As String = IO.Path.Combine(FolderPathConfigLocal, "lastcalls.dat")
    Public ReadOnly FilePathContactsXMLLocal As String = IO.Path.Combine(FolderPathConfigLocal, "Contacts.xml")

End Module
