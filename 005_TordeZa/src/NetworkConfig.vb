' Manages a shared, per-user network configuration kept as XML in a folder whose path comes from
' Helper.GetRegValue, and merges the current user's entry into the application's own settings.
' CheckNetworkConfig is the entry point: it resolves the path, writes a default file on first use,
' honours a list of deactivated users, and then copies the matched user's TAPI line, indexer and
' folder settings into the loaded settings before saving them. GetUserConfig picks the current
' user's entry by IP, PC name and login, and caches it in _UserConfig for the permission checks
' used elsewhere. The remaining methods read a legacy semicolon-separated format, count and list
' users, and copy the contact index between the local folder and the network folder.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports PGK.Extensions

Public Class NetworkConfig

    ''' <summary>
    ''' Local settings folder: the ConfigPath resource is a format string, and the
    ''' LocalApplicationData folder is inserted as its {0} placeholder. The index methods read and
    ''' write Contacts.xml here.
    ''' </summary>
    Public Shared Property LocalConfigFolderPath As String = My.Resources.ConfigPath.FormatWith(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))

    Public Const NetworkConfigFileName As String = "TordeZa-NetworkConfig.xml"

    ''' <summary>
    ''' Legacy semicolon-separated file, read only when the XML file is absent;
    ''' GetNetworkConfigurationOLD parses its layout.
    ''' </summary>
    Public Const NetworkConfigOLDFileName As String = "TordeZaNetwork.txt"
    ''' <summary>
    ''' Holds one 'PCName;UserName' line per deactivated user; DeactivateCurrentUser appends to it
    ''' and CheckIfUserIsDeactivated matches whole lines.
    ''' </summary>
    Public Const NetworkDeactivatedUserFileName As String = "DeactivatedUser.txt"
    ''' <summary>
    ''' Shared contact index in the network folder, copied to and from the local Contacts.xml.
    ''' </summary>
    Public Const NetworkIndexFileName As String = "TordeZaIndex.xml"

    ''' <summary>
    ''' Full path of the network settings file as set by SetNetworkConfigFilePath; the other file
    ''' names here are resolved in its directory.
    ''' </summary>
    Public Shared Property NetworkConfigFilePath As String
    Public Shared ReadOnly Property NetworkDeactivatedUsersFilePath As String
        Get
            ' Derived on each read, so changing NetworkConfigFilePath moves this file too. A null
            ' or empty path makes FileInfo throw, and both callers catch that.
            Return String.Format("{0}\{1}", New FileInfo(NetworkConfigFilePath).DirectoryName, NetworkDeactivatedUserFileName)
        End Get
    End Property


    ''' <summary>
    ''' Cache for GetUserConfig(). It is filled on a call that finds it IsEmpty, and it is never
    ''' cleared by this class.
    ''' </summary>
    Private Shared _UserConfig As UserConfig

#Region "Structures"

    ''' <summary>
    ''' Settings taken from the network entry matched for the current user. The default value, with
    ''' an empty TAPILine and all flags False, is what GetUserConfig returns when no entry matches.
    ''' </summary>
    Public Structure UserConfig
        Public Property TAPILine As String
        Public Property Indexer As Boolean
        Public Property Admin As Boolean
        Public Property DynamicContactFolders As Boolean
        Public Property Extension As String
    End Structure

    ''' <summary>
    ''' One entry of the network file, serialized as an array by XmlSerializer. A blank IP, PCName
    ''' or UserName acts as a wildcard when GetUserConfig matches the current user; IDAD is not read
    ''' by this class.
    ''' </summary>
    Public Structure NetworkConfiguration
        Public Property IP As String
        Public Property PCName As String
        Public Property UserName As String
        Public Property TapiLine As String
        Public Property Indexer As Boolean
        Public Property Admin As Boolean
        Public Property IDAD As String
        Public Property DynamicContactFolders As Boolean
        Public Property Extension As String
    End Structure

#End Region

#Region "Config-Handling"

    ''' <summary>
    ''' The path is taken from the GetRegValue setting only when the UseLocalConfig marker file is
    ''' absent. With the marker present, NetworkConfigFilePath keeps whatever value it already had,
    ''' which is Nothing unless something else set it.
    ''' </summary>
    Public Shared Sub SetNetworkConfigFilePath()
        If Not File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Pelnenix Software\TordeZa\UseLocalConfig")) Then
            NetworkConfigFilePath = Helper.GetRegValue("PathToNetworkConfig")
        End If
    End Sub

    Public Shared Function CheckNetworkConfig() As Boolean
        Try
            ' The path is re-resolved on every call so a changed setting is picked up. An empty
            ' result skips straight to the 'no network config' log and returns False.
            SetNetworkConfigFilePath()
            If NetworkConfigFilePath.IsNotEmpty Then
                Logging.AddLog("Lese Netzwerkkonfiguration ein ... - {0}".FormatWith(NetworkConfigFilePath), True)
                Return CheckNetworkConfig(NetworkConfigFilePath)
            End If
        Catch ex As Threading.ThreadAbortException
            'nix
        Catch ex As Exception
            Logging.Save(ex, "NetworkConfig-CheckNetworkConfig")
        End Try
        Logging.AddLog("Keine Netzwerkkonfiguration!")

        Return False
    End Function

    ''' <summary>
    ''' Returns True whenever the config was processed, including first-run creation and a
    ''' deactivated user. Returns False only when an exception escapes the steps below.
    ''' </summary>
    Public Shared Function CheckNetworkConfig(networkConfigFilePath As String) As Boolean
        Try
            Dim networkConfigNewFilePath = String.Format("{0}\{1}", New FileInfo(networkConfigFilePath).DirectoryName, NetworkConfigFileName)
            Dim NetworkConfigOLDFilePath = String.Format("{0}\{1}", New FileInfo(networkConfigFilePath).DirectoryName, NetworkConfigOLDFileName)
            ' Both file names are checked in the folder of the given path, so an existing legacy
            ' file alone is enough to stop a new default from being written.
            If Not File.Exists(networkConfigNewFilePath) AndAlso Not File.Exists(NetworkConfigOLDFilePath) Then
                'Config neu anlegen (nur wenn KEINE ConfigDatei persistiert wurde!)
                Logging.AddLog("Netzwerk-ConfigFiles (Alt+Neu) noch nicht vorhanden.")
                Dim config As New List(Of NetworkConfiguration)
                ' First-run default: the current PC and login, a placeholder TAPI line, and
                ' Indexer and Admin both True, so whoever starts first gets admin rights. Nothing
                ' is merged on this run; the method logs success and returns True.
                config.Add(New NetworkConfiguration With {.PCName = My.Computer.Name, .UserName = Environment.UserName, .TapiLine = "TAPI-Line", .Indexer = True, .Admin = True})
                ' Written through SetNetworkConfiguration, which serializes the array as XML, into
                ' the folder of the shared NetworkConfigFilePath property.
                SetNetworkConfiguration(New FileInfo(NetworkConfig.NetworkConfigFilePath).DirectoryName, config.ToArray)
            Else
                Logging.AddLog("Netzwerk-ConfigFile vorhanden.")
                Dim config As New dsConfig
                ' For a deactivated user the method reports success without applying any network
                ' values.
                If CheckIfUserIsDeactivated() Then
                    Return True
                End If
                ' If the network settings file itself does not exist yet, an admin seeds it from
                ' the local settings so the load below has something to read; a non-admin skips
                ' the seeding.
                If Not File.Exists(networkConfigFilePath) Then
                    If UserCanEditConfig() Then
                        Logging.AddLog("Speichere ConfigFile als Netzwerk-ConfigFile")
                        Dim configLocal = New dsConfig
                        configLocal.LoadConfig()
                        configLocal.SaveConfig(networkConfigFilePath)
                    End If
                End If
                Logging.AddLog("Lade Netzwerk-ConfigFile.")
                config.LoadConfig(networkConfigFilePath)
                Logging.AddLog("Netzwerk-ConfigFile erfolgreich geladen.")
                ' Matches the current user against the entries. No match gives a default
                ' UserConfig with an empty TAPILine, which sends control to the deactivation
                ' branch below.
                Dim currentUserConfig = GetUserConfig(networkConfigFilePath)
                With config
                    ' A non-blank TAPI line is taken as proof that the user was found; only then
                    ' are the per-user values copied into the loaded network settings.
                    If currentUserConfig.TAPILine.IsNotEmptyOrWhiteSpace Then
                        Logging.AddLog("Setze TAPI-Line '{0}'.".FormatWith(currentUserConfig.TAPILine))
                        .AppConfigValues.TAPILine = currentUserConfig.TAPILine
                        .AppConfigValues.Indexer = currentUserConfig.Indexer
                        ' A blank Extension keeps the value already in the network settings
                        ' instead of clearing it.
                        If currentUserConfig.Extension.IsNotEmptyOrWhiteSpace Then
                            .AppConfigValues.Extension = currentUserConfig.Extension
                        End If
                        .AppConfigValues.DynamicContactFolders = currentUserConfig.DynamicContactFolders
                        ' With dynamic folders the user keeps their own folder list: the local
                        ' folder rows replace the network ones, and Indexer is forced to True.
                        If currentUserConfig.DynamicContactFolders Then
                            Try
                                Logging.AddLog("Nutze lokale Ordner.")
                                Dim configLocal = New dsConfig
                                configLocal.LoadConfig()
                                ' The network rows are cleared only when local rows exist, so a
                                ' user with no local folders keeps the network list instead of
                                ' ending up with none.
                                If configLocal.FolderConfig.Count > 0 Then
                                    .FolderConfig.Clear()
                                End If
                                configLocal.FolderConfig.ForEach(Sub(entry)
                                                                     Try
                                                                         ' If reading the entry's LastIndexDate throws, the
                                                                         ' row is copied with Date.MinValue instead, so one
                                                                         ' unreadable date does not drop the folder.
                                                                         .FolderConfig.AddFolderConfigRow(entry.FolderPath, entry.EntryID, entry.StoreID, entry.ProfileName, entry.LastIndexDate)
                                                                     Catch ex As Exception
                                                                         .FolderConfig.AddFolderConfigRow(entry.FolderPath, entry.EntryID, entry.StoreID, entry.ProfileName, Date.MinValue)
                                                                     End Try
                                                                 End Sub)
                            Catch ex As Exception
                                'nix
                            End Try
                            Try
                                .AppConfigValues.Indexer = True
                            Catch ex As Exception
                                'nix
                            End Try
                        Else
                            Logging.AddLog("Setze Profilnamen zurück.")

                            Try
                                ' Without dynamic folders the shared folder rows are kept, but
                                ' each row's ProfileName is blanked; errors here are ignored.
                                .FolderConfig.ForEach(Sub(entry)
                                                          entry.ProfileName = ""
                                                      End Sub)
                            Catch ex As Exception
                                'nix
                            End Try
                        End If
                        Try
                            ' The ProfileName of every journal folder row is cleared in both
                            ' branches, and any error is ignored so the save below still runs.
                            For Each dr As DataRow In .AppConfigValues.Journalfolder.Rows
                                dr("ProfileName") = ""
                            Next
                        Catch ex As Exception
                            'ignore
                        End Try
                        ' The merged result is saved only when the user was found; the
                        ' deactivation branch saves nothing.
                        .SaveConfig()
                    Else
                        ' No matching entry: the current PC and login are appended to the
                        ' deactivated list, so later runs stop at CheckIfUserIsDeactivated before
                        ' any merging.
                        DeactivateCurrentUser()
                        'Settings deaktivieren
                        Dim frmMB = New frmMSGBox(My.Resources.LanguageStrings.NetworkConfigDeactivateUser.FormatWith(vbCrLf), MsgBoxStyle.Critical, True, "")
                    End If
                End With
            End If
            Logging.AddLog("Netzwerkonfiguration erfolgreich eingelesen.")
            Return True
        Catch ex As Exception
            Logging.Save(ex, "Netzwerkkonfiguration")
        End Try
        Logging.AddLog("Fehler beim Laden der Netzwerkkonfiguration!")
        Return False
    End Function

    ''' <summary>
    ''' Writes the given settings to the network file, but only while network config is active. For
    ''' a user with dynamic folders, the folder rows of the passed-in config are first replaced by
    ''' those already in the network file, so that user's local folders are not published; this also
    ''' changes the caller's object.
    ''' </summary>
    Public Shared Sub UploadNewConfig(config As dsConfig)
        If Common.NetworkConfigIsActive Then
            If GetUserConfig.DynamicContactFolders Then
                If File.Exists(NetworkConfigFilePath) Then
                    Dim networkConfigData As New dsConfig
                    networkConfigData.LoadConfig(NetworkConfigFilePath)
                    config.FolderConfig.Clear()
                    networkConfigData.FolderConfig.ForEach(Sub(entry)
                                                               Try
                                                                   config.FolderConfig.AddFolderConfigRow(entry.FolderPath, entry.EntryID, entry.StoreID, entry.ProfileName, entry.LastIndexDate)
                                                               Catch ex As Exception
                                                                   config.FolderConfig.AddFolderConfigRow(entry.FolderPath, entry.EntryID, entry.StoreID, entry.ProfileName, Date.MinValue)
                                                               End Try
                                                           End Sub)
                End If
            End If
            ' WriteXml replaces the whole file with the given settings.
            config.WriteXml(NetworkConfigFilePath)
        End If
    End Sub

    Public Shared Function GetUserConfig() As UserConfig
        ' Only a call that finds the cache empty reads the file. The value comes from
        ' GetUserConfig(NetworkConfigFilePath), so that path must be set first.
        If _UserConfig.IsEmpty Then
            _UserConfig = GetUserConfig(NetworkConfigFilePath)
        End If
        Return _UserConfig
    End Function

    ''' <summary>
    ''' Resolves the current user's entry. The addresses, login and PC name are gathered first; then
    ''' the entries are tested in file order, and the first one that passes all three checks wins.
    ''' An exception or no match returns Nothing, which for this structure is its default value.
    ''' </summary>
    Public Shared Function GetUserConfig(networkConfigFilePath As String) As UserConfig
        Try
            Dim foundUserConfig As UserConfig
            ' Reads the entries from the folder of the given path, falling back to the legacy file
            ' when the XML file is missing.
            Dim networkConfigs = GetNetworkConfiguration(New FileInfo(networkConfigFilePath).DirectoryName)
            'User ermitteln & Konfig einlesen
            Dim ipIsOK As Boolean
            Dim pcNameIsOK As Boolean
            Dim loginIsOK As Boolean
            Dim userPcName = ""
            Dim userLogin = ""
            Dim userLocalIPs As New List(Of String)
            Logging.AddLog("Lese IP-Adressen ein ...")
            ' Each lookup waits at most 5 seconds and then carries on with whatever was read by
            ' then. If no IP was read, only entries with a blank IP can match. A late lookup adds
            ' under the list's lock, so the matching below reads it whole.
            Task.Factory.StartNew(Sub()
                                      For Each ip As IPAddress In Dns.GetHostAddresses(Dns.GetHostName)
                                          SyncLock userLocalIPs
                                              userLocalIPs.Add(ip.ToString)
                                          End SyncLock
                                      Next
                                  End Sub).Wait(5000)
            Logging.AddLog("IP-Adressen ({0}) eingelesen.".FormatWith(userLocalIPs.Count.ToString))
            Logging.AddLog("Lese aktuellen Benutzer ein ...")
            Task.Factory.StartNew(Sub()
                                      If File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Pelnenix Software\TordeZa\GetUserFromPath")) Then
                                          Try
                                              Dim userInstance = Regex.Match(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "C:\\Users\\(?'user'[^\\]+)\\")
                                              userLogin = userInstance.Groups("user").Value
                                          Catch ex As Exception

                                          End Try
                                      End If
                                      If userLogin.IsEmptyOrWhiteSpace Then
                                          userLogin = Environment.UserName
                                      End If
                                  End Sub).Wait(5000)
            Logging.AddLog("Aktuellen Benutzer '{0}' eingelesen.".FormatWith(userLogin))
            Logging.AddLog("Lese aktuellen PC-Namen ein ...")
            ' If this times out, userPcName stays empty and only entries with a blank PCName can
            ' match.
            Task.Factory.StartNew(Sub()
                                      userPcName = My.Computer.Name
                                  End Sub).Wait(5000)
            Logging.AddLog("Aktuellen PC-Namen '{0}' eingelesen.".FormatWith(userPcName))
            Logging.AddLog("Lade UserConfig ...")
            ' The flags are reset for each entry, and each check passes either on a match or when
            ' its field is blank. Example: an entry with a blank IP, PCName PC1 and a blank
            ' UserName matches any login on PC1, so an earlier broad entry shadows a later
            ' specific one.
            For Each c As NetworkConfiguration In networkConfigs
                ipIsOK = False
                pcNameIsOK = False
                loginIsOK = False

                If c.IP.IsNotEmptyOrWhiteSpace Then
                    SyncLock userLocalIPs
                        For Each ip As String In userLocalIPs
                            ' IP matching is an exact string comparison against each address's
                            ' text form.
                            If c.IP = ip Then
                                ipIsOK = True
                                Exit For
                            End If
                        Next
                    End SyncLock
                Else
                    ipIsOK = True
                End If
                ' PC name and login are compared lower-cased, so differences in case do not
                ' matter.
                If c.PCName.IsNotEmptyOrWhiteSpace AndAlso c.PCName.ToLower = userPcName.ToLower Then
                    pcNameIsOK = True
                ElseIf c.PCName Is Nothing OrElse String.IsNullOrWhiteSpace(c.PCName) Then
                    pcNameIsOK = True
                End If
                If c.UserName.IsNotEmptyOrWhiteSpace AndAlso c.UserName.ToLower = userLogin.ToLower Then
                    loginIsOK = True
                ElseIf c.UserName Is Nothing OrElse String.IsNullOrWhiteSpace(c.UserName) Then
                    loginIsOK = True
                End If

                If ipIsOK AndAlso pcNameIsOK AndAlso loginIsOK Then
                    Logging.AddLog("User erfolgreich erkannt.")
                    'User gefunden, dann Config einlesen
                    foundUserConfig = New UserConfig
                    foundUserConfig.Indexer = c.Indexer
                    foundUserConfig.TAPILine = c.TapiLine
                    foundUserConfig.Admin = c.Admin
                    foundUserConfig.Extension = c.Extension
                    foundUserConfig.DynamicContactFolders = c.DynamicContactFolders
                    Logging.AddLog("UserConfig erfolgreich geladen.")

                    ' Returns at the first full match; later entries for the same user are never
                    ' examined.
                    Return foundUserConfig
                End If
            Next
        Catch ex As Exception
            Logging.Save(ex, "NetworkConfig-GetUserConfig")
        End Try
        Logging.AddLog("Userkonfiguration nicht erfolgreich geladen (User nicht erkannt oder nicht vorhanden).")

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns every entry from the XML file in the given folder. When that file is missing, a
    ''' successful legacy conversion is returned instead; if that fails too, opening the missing XML
    ''' file throws to the caller.
    ''' </summary>
    Public Shared Function GetNetworkConfiguration(pathToNetworkConfigFolder As String) As NetworkConfiguration()
        Dim pathToNetworkConfigFile As String = String.Format("{0}\{1}", pathToNetworkConfigFolder, NetworkConfigFileName)
        Logging.AddLog("Lade Netzwerkkonfiguration - {0}".FormatWith(pathToNetworkConfigFile), True)

        If Not File.Exists(pathToNetworkConfigFile) Then
            Logging.AddLog("Versuche 'alte' Netzwerkonfiguration zu laden.", True)
            Dim oldConfig = LoadOldConfig(pathToNetworkConfigFolder)
            If oldConfig.IsNotNull Then
                Return oldConfig
            End If
        End If

        Dim configs As New List(Of NetworkConfiguration)
        Dim configData As NetworkConfiguration() = configs.ToArray

        Using reader As New StreamReader(pathToNetworkConfigFile)
            ' The serializer type is NetworkConfiguration(), the same array type that
            ' SetNetworkConfiguration writes, so files written by one can be read by the other.
            Dim xs As New XmlSerializer(configData.GetType)
            configData = DirectCast(xs.Deserialize(reader), NetworkConfiguration())
        End Using

        Logging.AddLog("Netzwerkonfiguration erfolgreich geladen.", True)
        Return configData
    End Function

    ''' <summary>
    ''' Converts legacy rows into entries. Each converted entry is marked Admin, while
    ''' DynamicContactFolders and Extension stay at their defaults. Returns Nothing when the file is
    ''' missing or any row fails, and the caller then tries the XML file.
    ''' </summary>
    Private Shared Function LoadOldConfig(pathToNetworkConfigFolder As String) As NetworkConfiguration()
        Try
            Dim pathToNetworkConfigFile As String = String.Format("{0}\{1}", pathToNetworkConfigFolder, NetworkConfigOLDFileName)
            Logging.AddLog("Lade 'alte' Netzwerkkonfiguration - {0}".FormatWith(pathToNetworkConfigFile), True)

            If File.Exists(pathToNetworkConfigFile) Then
                Dim oldConfig = GetNetworkConfigurationOLD(pathToNetworkConfigFolder)

                Dim networkConfigList As New List(Of NetworkConfiguration)

                For Each configRow As DataRow In oldConfig.Rows()
                    networkConfigList.Add(New NetworkConfiguration With {.IP = configRow("IP"),
                                      .PCName = configRow("PCName"),
                                      .TapiLine = configRow("TapiLine"),
                                      .UserName = configRow("UserName"),
                                      .Indexer = configRow("Indexer"),
                                      .Admin = True
                                      })
                Next

                Logging.AddLog("'Alte' Netzwerkonfiguration erfolgreich geladen und konvertiert.", True)
                Return networkConfigList.ToArray
            End If
        Catch ex As Exception
            Logging.Save(ex, "Netzwerkonfiguration")
        End Try
        Logging.AddLog("Fehler beim Laden und Konvertieren der 'alten' Netzwerkonfiguration!", True)
        Return Nothing
    End Function

    ''' <summary>
    ''' Parses the legacy file. Each line is split at ';' into IP, PCName, UserName, TapiLine and
    ''' Indexer, in that order. Example: 'a;b;c;d;1' gives IP a, PCName b, UserName c, TapiLine d
    ''' and Indexer True.
    ''' </summary>
    Private Shared Function GetNetworkConfigurationOLD(pathToNetworkConfigFolder As String) As DataTable

        Dim pathToNetworkConfigFile As String = String.Format("{0}\{1}", pathToNetworkConfigFolder, NetworkConfigOLDFileName)
        Dim networkConfigTable As New DataTable
        networkConfigTable.Columns.Add("IP")
        networkConfigTable.Columns.Add("PCName")
        networkConfigTable.Columns.Add("UserName")
        networkConfigTable.Columns.Add("TapiLine")
        networkConfigTable.Columns.Add("Indexer", Type.GetType("System.Boolean"))

        For Each config As String In File.ReadAllLines(pathToNetworkConfigFile)
            Dim configRow = networkConfigTable.NewRow
            Dim count As Integer = 0
            Dim skipLine As Boolean = False
            For Each configData In config.Split(";")
                ' In the fifth field, '1' maps to True and '0' to False, and the word 'Indexer'
                ' marks a header line to skip. Any other text is stored as is, and if the Boolean
                ' column rejects it, False is stored instead.
                If count = 4 Then
                    If configData = "1" Then
                        configRow(count) = True
                    ElseIf configData = "0" Then
                        configRow(count) = False
                    ElseIf configData = "Indexer" Then
                        skipLine = True
                    Else
                        Try
                            configRow(count) = configData
                        Catch ex As Exception
                            configRow(count) = False
                        End Try
                    End If
                Else
                    ' A line with more than five fields pushes this index past the table's columns
                    ' and throws; LoadOldConfig catches that and returns Nothing.
                    configRow(count) = configData
                End If
                count = count + 1
            Next
            ' Header lines are dropped; every other line becomes a row, even when it has fewer
            ' than five fields.
            If skipLine Then
                skipLine = False
            Else
                networkConfigTable.Rows.Add(configRow)
            End If
        Next

        Return networkConfigTable
    End Function

    ''' <summary>
    ''' Overwrites the XML file in the given folder with the whole array. A failure is logged with a
    ''' critical message instead of being thrown, so the caller cannot tell whether the write
    ''' worked.
    ''' </summary>
    Public Shared Sub SetNetworkConfiguration(networkConfigFolderPath As String, config() As NetworkConfiguration)
        Try
            Dim networkConfigFile As String = String.Format("{0}\{1}", networkConfigFolderPath, NetworkConfigFileName)
            Logging.AddLog("Schreibe Netzwerkkonfiguration - {0}".FormatWith(networkConfigFile), False)

            Using writer As New StreamWriter(networkConfigFile)
                Dim xs As New XmlSerializer(config.GetType())
                xs.Serialize(writer, config)
            End Using
            Logging.AddLog("Netzwerkkonfiguration gespeichert - {0}".FormatWith(networkConfigFile), True)
        Catch ex As Exception
            Logging.Save(ex, "Networkkonfiguration", MsgBoxStyle.Critical, "Netzwerkkonfiguration konnte nicht gespeichert werden !")
        End Try
    End Sub


#End Region

#Region "User-Methoden"

    ''' <summary>
    ''' Resolves the path only when it is still blank, then counts the entries for that path.
    ''' </summary>
    Public Shared Function GetUserCount() As Integer
        If NetworkConfigFilePath.IsEmptyOrWhiteSpace Then
            SetNetworkConfigFilePath()
        End If
        Return GetUserCount(NetworkConfigFilePath)
    End Function

    Public Shared Function GetUserCount(networkConfigFilePath As String) As Integer

        Dim count As Integer = 0
        Try
            ' Returns the number of entries read for that folder; a blank or missing path, or any
            ' read error, gives 0.
            If networkConfigFilePath.IsNotEmptyOrWhiteSpace AndAlso File.Exists(networkConfigFilePath) Then
                If File.Exists(networkConfigFilePath) Then
                    Return GetNetworkConfiguration(New FileInfo(networkConfigFilePath).DirectoryName).Count
                Else
                    Dim NetworkConfigOLDFilePath = String.Format("{0}\{1}", New FileInfo(networkConfigFilePath).DirectoryName, NetworkConfigOLDFileName)
                    If File.Exists(NetworkConfigOLDFileName) Then
                        For Each config As String In File.ReadAllLines(NetworkConfigOLDFilePath)
                            count = count + 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            Logging.Save(ex, "NetworkConfig")
        End Try
        Return count
    End Function

    ''' <summary>
    ''' Fills Common.Users with the name and extension of each entry that has an extension. The
    ''' table is built only while Common.Users is Nothing, so later calls leave an existing table
    ''' unchanged even if the network file has changed.
    ''' </summary>
    Public Shared Sub FillUsers()
        Try
            If Common.NetworkConfigIsActive Then
                Dim netConfigs = GetNetworkConfiguration(New FileInfo(NetworkConfigFilePath).Directory.FullName)
                If Common.Users Is Nothing Then
                    Common.Users = New DataTable With {.TableName = "Users"}
                    Common.Users.Columns.Add("Name")
                    Common.Users.Columns.Add("Extension")
                    For Each netConfig In netConfigs
                        If netConfig.Extension.IsNotEmptyOrWhiteSpace Then
                            Common.Users.Rows.Add(netConfig.UserName, netConfig.Extension)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Logging.Save(ex, "Network-FillUsers")
        End Try
    End Sub

    Public Shared Sub DeactivateCurrentUser()
        Try
            Logging.AddLog("Deaktiviere aktuellen Benutzer.")
            ' Line format is PC name, ';', login, then CRLF, matching what
            ' CheckIfUserIsDeactivated compares. Example: PC1 and user1 append 'PC1;user1'.
            Dim userToDeactivate = String.Format("{0};{1}{2}", My.Computer.Name, Environment.UserName, vbCrLf)

            ' AppendAllText creates the file if it is missing; a second call adds a duplicate
            ' line, which the check tolerates.
            File.AppendAllText(NetworkDeactivatedUsersFilePath, userToDeactivate)
        Catch ex As Exception
            Logging.Save(ex, "NetworkConfig-DeactivateCurrentUser")
        End Try
    End Sub

    Public Shared Function CheckIfUserIsDeactivated() As Boolean
        Try
            If File.Exists(NetworkDeactivatedUsersFilePath) Then
                ' The whole line must equal 'PCName;UserName' exactly, case included. It uses
                ' Environment.UserName even where GetUserConfig read the login from the folder
                ' path.
                Dim userToSearch = String.Format("{0};{1}", My.Computer.Name, Environment.UserName)
                For Each user In File.ReadAllLines(NetworkDeactivatedUsersFilePath)
                    If user = userToSearch Then
                        'deaktiviert, sag bescheid
                        Logging.AddLog("Aktueller Benutzer ist deaktiviert", True)
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception
            Logging.Save(ex, "NetworkConfig-CheckIfUserIsDeactivated")
        End Try
        ' Reached when the file is missing, holds no match, or could not be read; in each case the
        ' user is treated as active.
        Logging.AddLog("Aktueller Benutzer aktiv.", True)
        Return False
    End Function
#End Region

#Region "Index"

    ''' <summary>
    ''' Pulls the shared index: the network index file overwrites the local Contacts.xml, and then
    ''' the whole network config is checked again. Users with dynamic folders keep their local index
    ''' untouched.
    ''' </summary>
    Public Shared Sub GetNetworkIndex()
        Try
            If NetworkConfigFilePath.IsNotEmpty AndAlso Not GetUserConfig.DynamicContactFolders Then
                Dim networkConfigFolder As String
                Dim networkIndexFilePath As String

                networkConfigFolder = New FileInfo(NetworkConfigFilePath).DirectoryName
                networkIndexFilePath = String.Format("{0}\{1}", networkConfigFolder, NetworkIndexFileName)

                Dim localIndexPath As String = String.Format("{0}\Contacts.xml", LocalConfigFolderPath)

                If File.Exists(networkIndexFilePath) Then
                    File.Copy(networkIndexFilePath, localIndexPath, True)
                End If
                ' Runs even when no network index exists, so the user's network settings are still
                ' re-applied.
                CheckNetworkConfig()
            End If
        Catch ex As Exception
            Logging.Save(ex, "NetworkConfig")
        End Try
    End Sub

    ''' <summary>
    ''' Pushes the local Contacts.xml to the network index, overwriting it; an indexer user also
    ''' uploads the current settings through UploadNewConfig. Uses the same guard as
    ''' GetNetworkIndex.
    ''' </summary>
    Public Shared Sub SetNetworkIndex()
        Try
            If NetworkConfigFilePath.IsNotEmpty AndAlso Not GetUserConfig.DynamicContactFolders Then
                Dim networkConfigFolder As String
                Dim networkIndexFilePath As String

                networkConfigFolder = New FileInfo(NetworkConfigFilePath).DirectoryName
                networkIndexFilePath = String.Format("{0}\{1}", networkConfigFolder, NetworkIndexFileName)

                Dim localIndexPath As String = String.Format("{0}\Contacts.xml", LocalConfigFolderPath)

                If File.Exists(localIndexPath) Then
                    File.Copy(localIndexPath, networkIndexFilePath, True)
                End If
                If GetUserConfig.Indexer Then
                    UploadNewConfig(Common.Config)
                End If
            End If
        Catch ex As Exception
            Logging.Save(ex, "NetworkConfig")
        End Try
    End Sub

    ''' <summary>
    ''' Admin rights come from the cached user config, so an unmatched user gets False.
    ''' </summary>
    Public Shared Function UserCanEditConfig() As Boolean
        Return GetUserConfig.Admin
    End Function

    ''' <summary>
    ''' Deletes the shared index only for admins without dynamic folders, and only while network
    ''' config is active. File.Delete does nothing if the file is already gone; other errors are
    ''' logged.
    ''' </summary>
    Public Shared Sub DeleteIndexFilesOnNetworkStore()
        If Common.NetworkConfigIsActive AndAlso UserCanEditConfig() AndAlso Not GetUserConfig.DynamicContactFolders Then
            Dim indexFilePath As String = String.Format("{0}\{1}", New FileInfo(NetworkConfigFilePath).DirectoryName, NetworkIndexFileName)
            Try
                File.Delete(indexFilePath)
            Catch ex As Exception
                Logging.Save(ex, "Common", , "Beim Löschen des aktuellen Indexes.")
            End Try
        End If
    End Sub

#End Region

End Class
