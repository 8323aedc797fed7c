''' <summary>
''' The typed configuration DataSet behind config.xml, in the form of designer-generated typed DataSet
''' code: the tables AppConfig (one row of settings, see AppConfigValues), FolderConfig (the contact
''' folders), MSNConfig (MSN numbers and names) and Log (the rows frmLog shows), each a typed table whose
''' rows have one property per column.
''' </summary>
''' <remarks>
''' A String column that holds no value reads as "". Any other empty column throws a
''' StrongTypingException when read, as generated code does; IsJournalfolderNull checks the one column
''' that is empty on purpose. LoadConfig fills the other AppConfig columns with their defaults.
'''
''' Licence: these files do not hold how a licence code is checked. No name and code, setting, date,
''' file, environment variable or start is accepted as a licence, so User is always 0 (unlicensed) and
''' the program runs as Start's rules say for unlicensed use: the trial while TestDate is above 0, after
''' that the freeware notice, and one contact folder throughout.
'''
''' Trial: it lasts TrialDays days from FirstStartDate, the date the config was first created, which the
''' program writes once and does not change afterwards. TestDate is the number of trial days left:
''' TrialDays on the first day, 1 on the last, 0 on the day the trial ends (Start shows that it has
''' expired) and below 0 after that (Start shows the freeware notice). A FirstStartDate later than today
''' does not lengthen the trial: TestDate is never above TrialDays. User is 0 during the trial and after
''' it, so the program's limits are the same in both; TestDate only decides which notice Start shows. A
''' new config (a new profile, or config.xml deleted) starts with today as its FirstStartDate.
''' </remarks>
Partial Public Class dsConfig
    Inherits DataSet

    ''' <summary>Length of the trial in days, counted from FirstStartDate.</summary>
    Public Const TrialDays As Integer = 30

    ''' <summary>
    ''' Set by LoadConfig when it reads a config from before the V6 licence codes (no LizenzCodeV6
    ''' element) that holds a licence name or code. Start then opens the licence dialog once and clears
    ''' the flag.
    ''' </summary>
    Public Shared V4ConfigLoaded As Boolean

    ''' <summary>Set at startup when debug logging is on; loading and saving are then logged.</summary>
    Public Shared debugLogging As Boolean

    ''' <summary>
    ''' Folder of the config that holds the dynamic contact folders (network users with dynamic contact
    ''' folders keep their own folders there). It is the local config folder, the same one whose
    ''' config.xml NetworkConfig reads the local folders from.
    ''' </summary>
    Public Shared folderPathConfigDyn As String = Common.FolderPathConfigLocal

    ''' <summary>Every load and save of any instance runs under this lock, so no thread reads a half-written file.</summary>
    Private Shared ReadOnly FileLock As New Object

    Public Sub New()
        DataSetName = "dsConfig"
        Tables.Add(New AppConfigDataTable)
        Tables.Add(New FolderConfigDataTable)
        Tables.Add(New MSNConfigDataTable)
        Tables.Add(New LogDataTable)
    End Sub

#Region "Tables and values"

    Public ReadOnly Property AppConfig As AppConfigDataTable
        Get
            Return CType(Tables("AppConfig"), AppConfigDataTable)
        End Get
    End Property

    Public ReadOnly Property FolderConfig As FolderConfigDataTable
        Get
            Return CType(Tables("FolderConfig"), FolderConfigDataTable)
        End Get
    End Property

    Public ReadOnly Property MSNConfig As MSNConfigDataTable
        Get
            Return CType(Tables("MSNConfig"), MSNConfigDataTable)
        End Get
    End Property

    Public ReadOnly Property Log As LogDataTable
        Get
            Return CType(Tables("Log"), LogDataTable)
        End Get
    End Property

    ''' <summary>The one AppConfig row; when the table has none, a row with the defaults is added.</summary>
    Public ReadOnly Property AppConfigValues As AppConfigRow
        Get
            If AppConfig.Count = 0 Then AppConfig.AddAppConfigRow(AppConfig.NewAppConfigRow())
            Return AppConfig(0)
        End Get
    End Property

    ''' <summary>Number of licensed users: always 0, as no licence is ever accepted (see the remarks of this class).</summary>
    Public ReadOnly Property User As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>Trial days left: TrialDays minus the whole days since FirstStartDate, at most TrialDays.</summary>
    Public ReadOnly Property TestDate As Integer
        Get
            Return TrialDays - Math.Max(0, (Date.Today - AppConfigValues.FirstStartDate.Date).Days)
        End Get
    End Property

    ''' <summary>The CRM setting of the config: 0 means none (Outlook), any other value CRM mode.</summary>
    Public ReadOnly Property CRM As Integer
        Get
            Return AppConfigValues.CRM
        End Get
    End Property

#End Region

#Region "Load, save, reset"

    ''' <summary>The config file for a path: a path ending in .xml is the file itself, any other path a folder holding config.xml.</summary>
    Public Shared Function ConfigFilePath(path As String) As String
        If String.IsNullOrWhiteSpace(path) Then path = Common.FolderPathConfigLocal
        If path.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then Return path
        Return path.TrimEnd("\"c, "/"c) & "\config.xml"
    End Function

    ''' <summary>Loads the local config.xml.</summary>
    Public Sub LoadConfig()
        LoadConfig(Common.FolderPathConfigLocal)
    End Sub

    ''' <summary>
    ''' Replaces the content of this DataSet with the config file at path (a file or its folder). The
    ''' file's own schema is ignored: the values are read into this DataSet's typed columns. Empty
    ''' AppConfig columns get their defaults. When the local config.xml does not exist yet, the defaults
    ''' (with today as FirstStartDate) are written to it at once. A file that cannot be read is logged
    ''' and copied to config.xml.bak, and the defaults are used.
    ''' </summary>
    Public Sub LoadConfig(path As String)
        Dim file = ConfigFilePath(path)
        SyncLock FileLock
            Dim loaded As New dsConfig
            Dim exists = IO.File.Exists(file)
            If exists Then
                Try
                    loaded.ReadXml(file, XmlReadMode.IgnoreSchema)
                Catch ex As Exception
                    Logging.AddError("dsConfig.LoadConfig", ex, CType(-1, MsgBoxStyle), file)
                    loaded = New dsConfig
                    Try
                        IO.File.Copy(file, file & ".bak", True)
                    Catch
                    End Try
                End Try
            End If
            If loaded.AppConfig.Count = 0 Then
                loaded.AppConfig.AddAppConfigRow(loaded.AppConfig.NewAppConfigRow())
            Else
                Dim row = loaded.AppConfig(0)
                If row.IsNull("LizenzCodeV6") AndAlso (row.LizenzName.Trim <> "" OrElse row.LizenzCode.Trim <> "") Then V4ConfigLoaded = True
                row.FillDefaults()
            End If
            ' The settings row comes in by a Merge, so the controls bound to it see one reset instead
            ' of a row being added (under Mono a binding writes back while a row is being added, which
            ' breaks the read); the grids' rows come in one by one, as Mono's grid expects.
            Clear()
            For Each table As DataTable In loaded.Tables
                If table.TableName = "AppConfig" Then
                    AppConfig.Merge(table)
                Else
                    For Each row As DataRow In table.Rows
                        Tables(table.TableName).ImportRow(row)
                    Next
                End If
            Next
            AcceptChanges()
            If Not exists AndAlso String.Equals(file, ConfigFilePath(Nothing), StringComparison.OrdinalIgnoreCase) Then SaveConfig(file)
        End SyncLock
        If debugLogging Then Logging.AddLog(String.Format("Konfiguration geladen: {0}", file))
    End Sub

    ''' <summary>
    ''' Called with the name and code from the licence dialog to work out User again. These files hold no
    ''' licence check: no key is made and none is accepted, so User stays 0 whatever name and code are
    ''' given. The loaded config is left as it is.
    ''' </summary>
    Public Sub LoadConfig(name As String, code As String)
        Logging.AddLog("Lizenzdaten eingegeben; diese Version prüft keine Lizenzen und läuft unlizenziert.")
    End Sub

    ''' <summary>Saves to the local config.xml.</summary>
    Public Sub SaveConfig()
        SaveConfig(Common.FolderPathConfigLocal)
    End Sub

    ''' <summary>
    ''' Writes this DataSet with its schema to the config file at path (a file or its folder), creating
    ''' the folder when missing. Edits still pending from bound controls are committed first. Failures
    ''' are logged.
    ''' </summary>
    Public Sub SaveConfig(path As String)
        Dim file = ConfigFilePath(path)
        SyncLock FileLock
            Try
                ' A copy is written: its rows take pending edits with them, and the rows that controls
                ' are bound to stay as they are (under Mono a binding writes back while a row changes).
                Dim copy As New dsConfig
                For Each table As DataTable In Tables
                    For Each row As DataRow In table.Rows
                        If row.RowState <> DataRowState.Deleted Then copy.Tables(table.TableName).Rows.Add(row.ItemArray)
                    Next
                Next
                IO.Directory.CreateDirectory(file.Substring(0, Math.Max(0, file.LastIndexOfAny({"\"c, "/"c}))))
                copy.WriteXml(file, XmlWriteMode.WriteSchema)
            Catch ex As Exception
                Logging.AddError("dsConfig.SaveConfig", ex, CType(-1, MsgBoxStyle), file)
            End Try
        End SyncLock
        If debugLogging Then Logging.AddLog(String.Format("Konfiguration gespeichert: {0}", file))
    End Sub

    ''' <summary>
    ''' Sets the settings back to what unlicensed use allows; Start calls it when User is 0, before it
    ''' keeps at most one contact folder. Dynamic contact folders are switched off, as they would add
    ''' every contact folder of the profile. The caller saves.
    ''' </summary>
    Public Sub ConfigReset()
        AppConfigValues.DynamicContactFolders = False
    End Sub

    ''' <summary>A column's value as T; an empty String column gives "", any other empty column throws as generated code does.</summary>
    Private Shared Function GetColumn(Of T)(row As DataRow, column As String) As T
        Dim value = row(column)
        If value Is DBNull.Value Then
            If GetType(T) Is GetType(String) Then Return CType(CObj(""), T)
            Throw New StrongTypingException(String.Format("The value for column '{0}' in table '{1}' is DBNull.", column, row.Table.TableName))
        End If
        Return CType(value, T)
    End Function

#End Region

#Region "Typed tables"

    ''' <summary>
    ''' Base of the typed tables: a DataTable that is also an IEnumerable(Of TRow), as
    ''' TypedTableBase(Of TRow) is (which lives in System.Data.DataSetExtensions, not referenced here),
    ''' with the typed row by index and the row count of generated tables.
    ''' </summary>
    Public MustInherit Class TypedTable(Of TRow As DataRow)
        Inherits DataTable
        Implements IEnumerable(Of TRow)

        Protected Sub New(name As String)
            MyBase.New(name)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As TRow
            Get
                Return CType(Rows(index), TRow)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of TRow) Implements IEnumerable(Of TRow).GetEnumerator
            Return Rows.Cast(Of TRow)().GetEnumerator()
        End Function

        Private Function GetUntypedEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(TRow)
        End Function
    End Class

#End Region

#Region "AppConfig"

    Public Class AppConfigDataTable
        Inherits TypedTable(Of AppConfigRow)

        ''' <summary>Name, type and default of each column; a default of Nothing leaves the column empty.</summary>
        Friend Shared Function ColumnDefinitions() As Object(,)
            Return {
                {"TAPI", GetType(Boolean), True},
                {"TAPILine", GetType(String), ""},
                {"TAPIReconnectTimeHours", GetType(Double), 0.0},
                {"Monitor", GetType(Boolean), False},
                {"IPPABX", GetType(String), ""},
                {"Extension", GetType(String), ""},
                {"Vorwahl", GetType(String), ""},
                {"VorwahlLand", GetType(String), "49"},
                {"InternalNumberLength", GetType(Integer), 5},
                {"InterneRufnummer", GetType(Boolean), False},
                {"TimeBetweenSameNumberCallsInS", GetType(Integer), 4},
                {"NullAdd", GetType(Boolean), False},
                {"NumberToAdd", GetType(String), "0"},
                {"NullRemove", GetType(Boolean), False},
                {"NumberToRemove", GetType(String), "0"},
                {"NullAddDialing", GetType(Boolean), False},
                {"NumberToAddDailing", GetType(String), ""},
                {"CompanySearch", GetType(Boolean), True},
                {"MultipleMonitors", GetType(Boolean), True},
                {"ShortCutIsEnable", GetType(Boolean), False},
                {"HotKey", GetType(String), ""},
                {"HotKeyShift", GetType(Boolean), False},
                {"HotKeyStrg", GetType(Boolean), False},
                {"HotKeyAlt", GetType(Boolean), False},
                {"HotKeyWin", GetType(Boolean), False},
                {"UseAlternateDialinghelp", GetType(Boolean), False},
                {"DialinghelpCloseWhenCallFinished", GetType(Boolean), False},
                {"SearchClose", GetType(Boolean), False},
                {"CreateContact", GetType(Boolean), False},
                {"OpenContactInOL", GetType(Boolean), False},
                {"OpenContactOnOutgoingCalls", GetType(Boolean), False},
                {"AddNullDurationContacts", GetType(Boolean), False},
                {"Journal", GetType(Boolean), False},
                {"JournalOpen", GetType(Boolean), False},
                {"OpenJournalOnOutgoingCalls", GetType(Boolean), False},
                {"AddNullJournalEntries", GetType(Boolean), False},
                {"AddCategoriesFromContactToJournal", GetType(Boolean), False},
                {"CallCategorieIN", GetType(String), ""},
                {"CallCategorieOut", GetType(String), ""},
                {"Journalfolder", GetType(FolderConfigDataTable), Nothing},
                {"CreateTask", GetType(Boolean), False},
                {"CreateEMailOnCall", GetType(Boolean), False},
                {"Indexer", GetType(Boolean), True},
                {"IndexGAL", GetType(Boolean), False},
                {"DynamicContactFolders", GetType(Boolean), False},
                {"AutoSyncEveryHour", GetType(Boolean), False},
                {"ShowIndexingCompleted", GetType(Boolean), True},
                {"CRM", GetType(Integer), 0},
                {"CRMPath", GetType(String), ""},
                {"CRMDomain", GetType(String), ""},
                {"CRMOrganisation", GetType(String), ""},
                {"CRMSPLA", GetType(Boolean), False},
                {"CRMAlternateMethod", GetType(Boolean), False},
                {"CRMOpenDataWithIE", GetType(Boolean), False},
                {"CRMOpenContact", GetType(Boolean), False},
                {"CRMCreateContact", GetType(Boolean), False},
                {"CRMOpenCallItem", GetType(Boolean), False},
                {"CRMCreateCallItem", GetType(Boolean), False},
                {"ShowIndexingCompletedCRM", GetType(Boolean), True},
                {"AutoUpdate", GetType(Boolean), False},
                {"ShowAdditionalSettings", GetType(Boolean), False},
                {"LizenzName", GetType(String), ""},
                {"LizenzCode", GetType(String), ""},
                {"LizenzCodeV6", GetType(String), ""},
                {"FirstStartDate", GetType(Date), Date.Today}
            }
        End Function

        Public Sub New()
            MyBase.New("AppConfig")
            Dim defs = ColumnDefinitions()
            For i = 0 To defs.GetUpperBound(0)
                Columns.Add(CStr(defs(i, 0)), CType(defs(i, 1), Type))
            Next
        End Sub

        ''' <summary>A new row with the defaults, not yet added.</summary>
        Public Function NewAppConfigRow() As AppConfigRow
            Dim row = CType(NewRow(), AppConfigRow)
            row.FillDefaults()
            Return row
        End Function

        Public Sub AddAppConfigRow(row As AppConfigRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveAppConfigRow(row As AppConfigRow)
            Rows.Remove(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New AppConfigRow(builder)
        End Function
    End Class

    Public Class AppConfigRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>Gives every empty column that has a default its default.</summary>
        Friend Sub FillDefaults()
            Dim defs = AppConfigDataTable.ColumnDefinitions()
            For i = 0 To defs.GetUpperBound(0)
                If defs(i, 2) IsNot Nothing AndAlso IsNull(CStr(defs(i, 0))) Then Me(CStr(defs(i, 0))) = defs(i, 2)
            Next
        End Sub

        Public Function IsJournalfolderNull() As Boolean
            Return IsNull("Journalfolder")
        End Function

        Public Sub SetJournalfolderNull()
            Me("Journalfolder") = DBNull.Value
        End Sub

        Public Property TAPI As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "TAPI")
            End Get
            Set(value As Boolean)
                Me("TAPI") = value
            End Set
        End Property
        Public Property TAPILine As String
            Get
                Return GetColumn(Of String)(Me, "TAPILine")
            End Get
            Set(value As String)
                Me("TAPILine") = value
            End Set
        End Property
        Public Property TAPIReconnectTimeHours As Double
            Get
                Return GetColumn(Of Double)(Me, "TAPIReconnectTimeHours")
            End Get
            Set(value As Double)
                Me("TAPIReconnectTimeHours") = value
            End Set
        End Property
        Public Property Monitor As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "Monitor")
            End Get
            Set(value As Boolean)
                Me("Monitor") = value
            End Set
        End Property
        Public Property IPPABX As String
            Get
                Return GetColumn(Of String)(Me, "IPPABX")
            End Get
            Set(value As String)
                Me("IPPABX") = value
            End Set
        End Property
        Public Property Extension As String
            Get
                Return GetColumn(Of String)(Me, "Extension")
            End Get
            Set(value As String)
                Me("Extension") = value
            End Set
        End Property
        Public Property Vorwahl As String
            Get
                Return GetColumn(Of String)(Me, "Vorwahl")
            End Get
            Set(value As String)
                Me("Vorwahl") = value
            End Set
        End Property
        Public Property VorwahlLand As String
            Get
                Return GetColumn(Of String)(Me, "VorwahlLand")
            End Get
            Set(value As String)
                Me("VorwahlLand") = value
            End Set
        End Property
        Public Property InternalNumberLength As Integer
            Get
                Return GetColumn(Of Integer)(Me, "InternalNumberLength")
            End Get
            Set(value As Integer)
                Me("InternalNumberLength") = value
            End Set
        End Property
        Public Property InterneRufnummer As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "InterneRufnummer")
            End Get
            Set(value As Boolean)
                Me("InterneRufnummer") = value
            End Set
        End Property
        Public Property TimeBetweenSameNumberCallsInS As Integer
            Get
                Return GetColumn(Of Integer)(Me, "TimeBetweenSameNumberCallsInS")
            End Get
            Set(value As Integer)
                Me("TimeBetweenSameNumberCallsInS") = value
            End Set
        End Property
        Public Property NullAdd As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "NullAdd")
            End Get
            Set(value As Boolean)
                Me("NullAdd") = value
            End Set
        End Property
        Public Property NumberToAdd As String
            Get
                Return GetColumn(Of String)(Me, "NumberToAdd")
            End Get
            Set(value As String)
                Me("NumberToAdd") = value
            End Set
        End Property
        Public Property NullRemove As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "NullRemove")
            End Get
            Set(value As Boolean)
                Me("NullRemove") = value
            End Set
        End Property
        Public Property NumberToRemove As String
            Get
                Return GetColumn(Of String)(Me, "NumberToRemove")
            End Get
            Set(value As String)
                Me("NumberToRemove") = value
            End Set
        End Property
        Public Property NullAddDialing As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "NullAddDialing")
            End Get
            Set(value As Boolean)
                Me("NullAddDialing") = value
            End Set
        End Property
        Public Property NumberToAddDailing As String
            Get
                Return GetColumn(Of String)(Me, "NumberToAddDailing")
            End Get
            Set(value As String)
                Me("NumberToAddDailing") = value
            End Set
        End Property
        Public Property CompanySearch As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CompanySearch")
            End Get
            Set(value As Boolean)
                Me("CompanySearch") = value
            End Set
        End Property
        Public Property MultipleMonitors As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "MultipleMonitors")
            End Get
            Set(value As Boolean)
                Me("MultipleMonitors") = value
            End Set
        End Property
        Public Property ShortCutIsEnable As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "ShortCutIsEnable")
            End Get
            Set(value As Boolean)
                Me("ShortCutIsEnable") = value
            End Set
        End Property
        Public Property HotKey As String
            Get
                Return GetColumn(Of String)(Me, "HotKey")
            End Get
            Set(value As String)
                Me("HotKey") = value
            End Set
        End Property
        Public Property HotKeyShift As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "HotKeyShift")
            End Get
            Set(value As Boolean)
                Me("HotKeyShift") = value
            End Set
        End Property
        Public Property HotKeyStrg As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "HotKeyStrg")
            End Get
            Set(value As Boolean)
                Me("HotKeyStrg") = value
            End Set
        End Property
        Public Property HotKeyAlt As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "HotKeyAlt")
            End Get
            Set(value As Boolean)
                Me("HotKeyAlt") = value
            End Set
        End Property
        Public Property HotKeyWin As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "HotKeyWin")
            End Get
            Set(value As Boolean)
                Me("HotKeyWin") = value
            End Set
        End Property
        Public Property UseAlternateDialinghelp As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "UseAlternateDialinghelp")
            End Get
            Set(value As Boolean)
                Me("UseAlternateDialinghelp") = value
            End Set
        End Property
        Public Property DialinghelpCloseWhenCallFinished As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "DialinghelpCloseWhenCallFinished")
            End Get
            Set(value As Boolean)
                Me("DialinghelpCloseWhenCallFinished") = value
            End Set
        End Property
        Public Property SearchClose As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "SearchClose")
            End Get
            Set(value As Boolean)
                Me("SearchClose") = value
            End Set
        End Property
        Public Property CreateContact As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CreateContact")
            End Get
            Set(value As Boolean)
                Me("CreateContact") = value
            End Set
        End Property
        Public Property OpenContactInOL As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "OpenContactInOL")
            End Get
            Set(value As Boolean)
                Me("OpenContactInOL") = value
            End Set
        End Property
        Public Property OpenContactOnOutgoingCalls As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "OpenContactOnOutgoingCalls")
            End Get
            Set(value As Boolean)
                Me("OpenContactOnOutgoingCalls") = value
            End Set
        End Property
        Public Property AddNullDurationContacts As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "AddNullDurationContacts")
            End Get
            Set(value As Boolean)
                Me("AddNullDurationContacts") = value
            End Set
        End Property
        Public Property Journal As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "Journal")
            End Get
            Set(value As Boolean)
                Me("Journal") = value
            End Set
        End Property
        Public Property JournalOpen As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "JournalOpen")
            End Get
            Set(value As Boolean)
                Me("JournalOpen") = value
            End Set
        End Property
        Public Property OpenJournalOnOutgoingCalls As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "OpenJournalOnOutgoingCalls")
            End Get
            Set(value As Boolean)
                Me("OpenJournalOnOutgoingCalls") = value
            End Set
        End Property
        Public Property AddNullJournalEntries As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "AddNullJournalEntries")
            End Get
            Set(value As Boolean)
                Me("AddNullJournalEntries") = value
            End Set
        End Property
        Public Property AddCategoriesFromContactToJournal As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "AddCategoriesFromContactToJournal")
            End Get
            Set(value As Boolean)
                Me("AddCategoriesFromContactToJournal") = value
            End Set
        End Property
        Public Property CallCategorieIN As String
            Get
                Return GetColumn(Of String)(Me, "CallCategorieIN")
            End Get
            Set(value As String)
                Me("CallCategorieIN") = value
            End Set
        End Property
        Public Property CallCategorieOut As String
            Get
                Return GetColumn(Of String)(Me, "CallCategorieOut")
            End Get
            Set(value As String)
                Me("CallCategorieOut") = value
            End Set
        End Property
        Public Property Journalfolder As FolderConfigDataTable
            Get
                Return GetColumn(Of FolderConfigDataTable)(Me, "Journalfolder")
            End Get
            Set(value As FolderConfigDataTable)
                Me("Journalfolder") = value
            End Set
        End Property
        Public Property CreateTask As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CreateTask")
            End Get
            Set(value As Boolean)
                Me("CreateTask") = value
            End Set
        End Property
        Public Property CreateEMailOnCall As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CreateEMailOnCall")
            End Get
            Set(value As Boolean)
                Me("CreateEMailOnCall") = value
            End Set
        End Property
        Public Property Indexer As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "Indexer")
            End Get
            Set(value As Boolean)
                Me("Indexer") = value
            End Set
        End Property
        Public Property IndexGAL As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "IndexGAL")
            End Get
            Set(value As Boolean)
                Me("IndexGAL") = value
            End Set
        End Property
        Public Property DynamicContactFolders As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "DynamicContactFolders")
            End Get
            Set(value As Boolean)
                Me("DynamicContactFolders") = value
            End Set
        End Property
        Public Property AutoSyncEveryHour As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "AutoSyncEveryHour")
            End Get
            Set(value As Boolean)
                Me("AutoSyncEveryHour") = value
            End Set
        End Property
        Public Property ShowIndexingCompleted As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "ShowIndexingCompleted")
            End Get
            Set(value As Boolean)
                Me("ShowIndexingCompleted") = value
            End Set
        End Property
        Public Property CRM As Integer
            Get
                Return GetColumn(Of Integer)(Me, "CRM")
            End Get
            Set(value As Integer)
                Me("CRM") = value
            End Set
        End Property
        Public Property CRMPath As String
            Get
                Return GetColumn(Of String)(Me, "CRMPath")
            End Get
            Set(value As String)
                Me("CRMPath") = value
            End Set
        End Property
        Public Property CRMDomain As String
            Get
                Return GetColumn(Of String)(Me, "CRMDomain")
            End Get
            Set(value As String)
                Me("CRMDomain") = value
            End Set
        End Property
        Public Property CRMOrganisation As String
            Get
                Return GetColumn(Of String)(Me, "CRMOrganisation")
            End Get
            Set(value As String)
                Me("CRMOrganisation") = value
            End Set
        End Property
        Public Property CRMSPLA As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CRMSPLA")
            End Get
            Set(value As Boolean)
                Me("CRMSPLA") = value
            End Set
        End Property
        Public Property CRMAlternateMethod As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CRMAlternateMethod")
            End Get
            Set(value As Boolean)
                Me("CRMAlternateMethod") = value
            End Set
        End Property
        Public Property CRMOpenDataWithIE As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CRMOpenDataWithIE")
            End Get
            Set(value As Boolean)
                Me("CRMOpenDataWithIE") = value
            End Set
        End Property
        Public Property CRMOpenContact As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CRMOpenContact")
            End Get
            Set(value As Boolean)
                Me("CRMOpenContact") = value
            End Set
        End Property
        Public Property CRMCreateContact As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CRMCreateContact")
            End Get
            Set(value As Boolean)
                Me("CRMCreateContact") = value
            End Set
        End Property
        Public Property CRMOpenCallItem As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CRMOpenCallItem")
            End Get
            Set(value As Boolean)
                Me("CRMOpenCallItem") = value
            End Set
        End Property
        Public Property CRMCreateCallItem As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "CRMCreateCallItem")
            End Get
            Set(value As Boolean)
                Me("CRMCreateCallItem") = value
            End Set
        End Property
        Public Property ShowIndexingCompletedCRM As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "ShowIndexingCompletedCRM")
            End Get
            Set(value As Boolean)
                Me("ShowIndexingCompletedCRM") = value
            End Set
        End Property
        Public Property AutoUpdate As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "AutoUpdate")
            End Get
            Set(value As Boolean)
                Me("AutoUpdate") = value
            End Set
        End Property
        Public Property ShowAdditionalSettings As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "ShowAdditionalSettings")
            End Get
            Set(value As Boolean)
                Me("ShowAdditionalSettings") = value
            End Set
        End Property
        Public Property LizenzName As String
            Get
                Return GetColumn(Of String)(Me, "LizenzName")
            End Get
            Set(value As String)
                Me("LizenzName") = value
            End Set
        End Property
        Public Property LizenzCode As String
            Get
                Return GetColumn(Of String)(Me, "LizenzCode")
            End Get
            Set(value As String)
                Me("LizenzCode") = value
            End Set
        End Property
        Public Property LizenzCodeV6 As String
            Get
                Return GetColumn(Of String)(Me, "LizenzCodeV6")
            End Get
            Set(value As String)
                Me("LizenzCodeV6") = value
            End Set
        End Property
        Public Property FirstStartDate As Date
            Get
                Return GetColumn(Of Date)(Me, "FirstStartDate")
            End Get
            Set(value As Date)
                Me("FirstStartDate") = value
            End Set
        End Property
    End Class

#End Region

#Region "FolderConfig"

    Public Class FolderConfigDataTable
        Inherits TypedTable(Of FolderConfigRow)

        Public Sub New()
            MyBase.New("FolderConfig")
            Columns.Add("FolderPath", GetType(String))
            Columns.Add("EntryID", GetType(String))
            Columns.Add("StoreID", GetType(String))
            Columns.Add("ProfileName", GetType(String))
            Columns.Add("LastIndexDate", GetType(Date))
        End Sub

        Public Function NewFolderConfigRow() As FolderConfigRow
            Return CType(NewRow(), FolderConfigRow)
        End Function

        Public Sub AddFolderConfigRow(row As FolderConfigRow)
            Rows.Add(row)
        End Sub

        Public Function AddFolderConfigRow(FolderPath As String, EntryID As String, StoreID As String, ProfileName As String, LastIndexDate As Date) As FolderConfigRow
            Dim row = NewFolderConfigRow()
            row.FolderPath = FolderPath
            row.EntryID = EntryID
            row.StoreID = StoreID
            row.ProfileName = ProfileName
            row.LastIndexDate = LastIndexDate
            Rows.Add(row)
            Return row
        End Function

        Public Sub RemoveFolderConfigRow(row As FolderConfigRow)
            Rows.Remove(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New FolderConfigRow(builder)
        End Function
    End Class

    Public Class FolderConfigRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property FolderPath As String
            Get
                Return GetColumn(Of String)(Me, "FolderPath")
            End Get
            Set(value As String)
                Me("FolderPath") = value
            End Set
        End Property
        Public Property EntryID As String
            Get
                Return GetColumn(Of String)(Me, "EntryID")
            End Get
            Set(value As String)
                Me("EntryID") = value
            End Set
        End Property
        Public Property StoreID As String
            Get
                Return GetColumn(Of String)(Me, "StoreID")
            End Get
            Set(value As String)
                Me("StoreID") = value
            End Set
        End Property
        Public Property ProfileName As String
            Get
                Return GetColumn(Of String)(Me, "ProfileName")
            End Get
            Set(value As String)
                Me("ProfileName") = value
            End Set
        End Property
        Public Property LastIndexDate As Date
            Get
                Return GetColumn(Of Date)(Me, "LastIndexDate")
            End Get
            Set(value As Date)
                Me("LastIndexDate") = value
            End Set
        End Property
    End Class

#End Region

#Region "MSNConfig"

    Public Class MSNConfigDataTable
        Inherits TypedTable(Of MSNConfigRow)

        Public Sub New()
            MyBase.New("MSNConfig")
            Columns.Add("MSN", GetType(String))
            Columns.Add("MSNName", GetType(String))
        End Sub

        Public Function NewMSNConfigRow() As MSNConfigRow
            Return CType(NewRow(), MSNConfigRow)
        End Function

        Public Sub AddMSNConfigRow(row As MSNConfigRow)
            Rows.Add(row)
        End Sub

        Public Function AddMSNConfigRow(MSN As String, MSNName As String) As MSNConfigRow
            Dim row = NewMSNConfigRow()
            row.MSN = MSN
            row.MSNName = MSNName
            Rows.Add(row)
            Return row
        End Function

        Public Sub RemoveMSNConfigRow(row As MSNConfigRow)
            Rows.Remove(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New MSNConfigRow(builder)
        End Function
    End Class

    Public Class MSNConfigRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property MSN As String
            Get
                Return GetColumn(Of String)(Me, "MSN")
            End Get
            Set(value As String)
                Me("MSN") = value
            End Set
        End Property
        Public Property MSNName As String
            Get
                Return GetColumn(Of String)(Me, "MSNName")
            End Get
            Set(value As String)
                Me("MSNName") = value
            End Set
        End Property
    End Class

#End Region

#Region "Log"

    Public Class LogDataTable
        Inherits TypedTable(Of LogRow)

        Public Sub New()
            MyBase.New("Log")
            Columns.Add("EntryID", GetType(Integer))
            Columns.Add("EntryDate", GetType(Date))
            Columns.Add("DebugText", GetType(String))
            Columns.Add("IsError", GetType(Boolean))
            ' Log entries are numbered as they are added.
            Columns("EntryID").AutoIncrement = True
            Columns("EntryID").AutoIncrementSeed = 1
        End Sub

        Public Function NewLogRow() As LogRow
            Return CType(NewRow(), LogRow)
        End Function

        Public Sub AddLogRow(row As LogRow)
            Rows.Add(row)
        End Sub

        Public Function AddLogRow(EntryDate As Date, DebugText As String, IsError As Boolean) As LogRow
            Dim row = NewLogRow()
            row.EntryDate = EntryDate
            row.DebugText = DebugText
            row.IsError = IsError
            Rows.Add(row)
            Return row
        End Function

        Public Sub RemoveLogRow(row As LogRow)
            Rows.Remove(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New LogRow(builder)
        End Function
    End Class

    Public Class LogRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property EntryID As Integer
            Get
                Return GetColumn(Of Integer)(Me, "EntryID")
            End Get
            Set(value As Integer)
                Me("EntryID") = value
            End Set
        End Property
        Public Property EntryDate As Date
            Get
                Return GetColumn(Of Date)(Me, "EntryDate")
            End Get
            Set(value As Date)
                Me("EntryDate") = value
            End Set
        End Property
        Public Property DebugText As String
            Get
                Return GetColumn(Of String)(Me, "DebugText")
            End Get
            Set(value As String)
                Me("DebugText") = value
            End Set
        End Property
        Public Property IsError As Boolean
            Get
                Return GetColumn(Of Boolean)(Me, "IsError")
            End Get
            Set(value As Boolean)
                Me("IsError") = value
            End Set
        End Property
    End Class

#End Region
End Class
