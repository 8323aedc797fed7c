' Manages named configuration profiles for the TordeZa phone program by swapping the active
' config.xml with per-profile copies named config-<name>.xml in the Profiles folder, where
' Profiles\config.xml serves as the Standard profile. GetProfiles, AddNewProfil and
' SelectProfileAndStart each first run CheckEnvironment, which stops the phone through the kill
' tool, creates missing folders and the Standard copy, and saves the active config back into the
' current profile's file before anything overwrites it. The active profile name lives in HKCU
' Software\TordeZa under "Profil". The nested AutoSelection reads profiles.ini and, when its
' registry flag is set, starts the profile whose network interface and gateway match. Most errors
' show a German message box and end the program through ExitApp.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Class ProfilManager

    ''' <summary>
    ''' Path to current config.xml
    ''' </summary>
    Public Shared pathConfig As String = String.Format("{0}\config.xml", String.Format(My.Resources.ConfigPath, Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)))

    ''' <summary>
    ''' Path to profile-folder
    ''' </summary>
    Public Shared folderPathProfiles As String = String.Format("{0}\Profiles", String.Format(My.Resources.ConfigPath, Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)))

    ''' <summary>
    ''' Path to kill executable
    ''' </summary>
    Public Shared pathPhoneKill As String = Application.StartupPath & "\TordeZa.Kill.exe"

    ''' <summary>
    ''' Path to phone executable
    ''' </summary>
    Public Shared pathPhone As String = Path.Combine(Application.StartupPath, "TordeZa.exe")

    ''' <summary>
    ''' Path to Standard-profile
    ''' </summary>
    Public Shared pathConfigBasic As String = Path.Combine(folderPathProfiles, "config.xml")


    ''' <summary>
    ''' Get all profiles
    ''' </summary>
    Public Shared Function GetProfiles() As ICollection(Of String)

        ' Standard is added by hand because its file, Profiles\config.xml, is skipped in the loop
        ' below.
        Dim list As New List(Of String)
        Try
            CheckEnvironment()
            list.Add("Standard")
            For Each fi As FileInfo In New DirectoryInfo(folderPathProfiles).GetFiles
                If fi.FullName.ToLower.EndsWith("xml") Then
                    If fi.Name <> "config.xml" Then
                        If fi.Name.Length >= 7 Then
                            ' Strips the 7-character "config-" prefix and 4-character ".xml"
                            ' suffix, so "config-Work.xml" (length 15) gives Substring(7, 4) =
                            ' "Work".
                            Dim name As String = fi.Name.Substring(7, fi.Name.Length - 11)
                            list.Add(name)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Es ist ein Fehler aufgetreten. Das Programm wird nun beendet" & vbNewLine & vbNewLine & ex.Message)
            ProfilManager.ExitApp()
        End Try
        ' After ExitApp aborts the thread this return is not reached normally; on success the list
        ' always starts with "Standard".
        Return list
    End Function

    ''' <summary>
    ''' Add new Profile
    ''' </summary>
    Public Shared Sub AddNewProfil()
        ' CheckEnvironment runs first so the current profile's edits are saved before config.xml
        ' is replaced below.
        Try
            CheckEnvironment()
            Dim retName As String = InputBox("Bitte vergeben Sie einen neuen Profilnamen" & vbNewLine & vbNewLine & "Nach Bestätigung des Profilnamens wird TordeZa mit dem neuem Profil gestartet.", "TordeZa - Neues Profil")
            If Not String.IsNullOrWhiteSpace(retName) Then
                ' A new profile always starts from the Standard settings, and the active
                ' config.xml is replaced by them too, so the new profile becomes the active one.
                File.Copy(pathConfigBasic, pathConfig, True) 'Replace
                ' An existing profile of the same name is overwritten, so reusing a name resets
                ' that profile to Standard settings.
                File.Copy(pathConfig, String.Format("{0}\config-{1}.xml", folderPathProfiles, retName), True) 'Replace
                ' Only the registry name is set here; the phone is not started by this method.
                SetCurrentProfile(retName)
            End If

        Catch ex As Exception
            MsgBox("Es ist ein Fehler aufgetreten. Das Programm wird nun beendet" & vbNewLine & vbNewLine & ex.Message)
            ProfilManager.ExitApp()
        End Try
    End Sub

    ''' <summary>
    ''' Kill Phone (must be killed)
    ''' Copy Profile to Config.xml
    ''' Start Phone
    ''' </summary>
    ''' <param name="profilName">Name of profile to start</param>
    ''' <returns>If start is fine -> True</returns>
    Public Shared Function SelectProfileAndStart(ByVal profilName As String) As Boolean

        ' CheckEnvironment stops the phone and saves the outgoing profile before its config is
        ' overwritten.
        Try
            CheckEnvironment()
            ' The comparison is case-insensitive, so the upper-case "STANDARD" key from
            ' profiles.ini also selects the Standard file.
            If profilName.ToLower = "standard" Then
                File.Copy(pathConfigBasic, pathConfig, True) 'Replace
            Else
                File.Copy(String.Format("{0}\config-{1}.xml", folderPathProfiles, profilName), pathConfig, True) 'Replace
            End If

            SetCurrentProfile(profilName)
            ' Pauses one second between switching the config and starting the phone.
            Threading.Thread.Sleep(1000)

            Process.Start(ProfilManager.pathPhone)

        Catch ex As Exception
            ' Any failure, such as a missing config-<name>.xml, is reported only through the False
            ' result.
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Set current profile (save in registry)
    ''' </summary>
    Public Shared Sub SetCurrentProfile(ByVal profileName As String)
        Try
            ' CreateSubKey opens the key or creates it when absent, so the first write needs no
            ' separate setup.
            Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\TordeZa", RegistryKeyPermissionCheck.ReadWriteSubTree)
            regKey.SetValue("Profil", profileName)
            regKey.Close()
        Catch ex As Exception
            MsgBox("Es ist ein Fehler aufgetreten. Das Programm wird nun beendet" & vbNewLine & vbNewLine & ex.Message)
            ProfilManager.ExitApp()
        End Try
    End Sub

    ''' <summary>
    ''' Get current profile (read from registry)
    ''' </summary>
    Public Shared Function GetCurrentProfile() As String
        ' A missing key, missing value or blank value all yield "Standard", so callers always get
        ' a name.
        Dim value As Object = Nothing
        Try
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\TordeZa")
            If Not regKey Is Nothing Then
                value = regKey.GetValue("Profil")
                regKey.Close()
            End If
            If value Is Nothing OrElse String.IsNullOrWhiteSpace(value) Then
                value = "Standard"
            End If
        Catch ex As Exception
            MsgBox("Es ist ein Fehler aufgetreten. Das Programm wird nun beendet" & vbNewLine & vbNewLine & ex.Message)
            ProfilManager.ExitApp()
        End Try
        Return value
    End Function

    ''' <summary>
    ''' First check environment
    ''' </summary>
    Private Shared Sub CheckEnvironment()
        Try
            ' Both executables must exist next to this program; the kill tool is awaited so the
            ' phone has ended and writes no more to config.xml during the steps below.
            If IO.File.Exists(pathPhoneKill) AndAlso IO.File.Exists(ProfilManager.pathPhone) Then
                ' Waits for the kill tool, so the phone has ended and writes no more to config.xml
                ' when the next steps execute.
                Process.Start(pathPhoneKill).WaitForExit()
            Else
                MsgBox("TordeZa wurde nicht korrekt installiert, Bitte installieren Sie TordeZa erneut." & vbNewLine & vbNewLine & "Das Programm wird nun beendet")
                ExitApp()
            End If

            ' With no config.xml yet, the phone is started once to create it and this program
            ' ends, since there is nothing to save into profiles.
            If Not IO.File.Exists(pathConfig) Then
                MsgBox("TordeZa wird nun für den ersten Start konfiguriert und gestartet. Bitte beenden Sie abschließend TordeZa und starten den Profil-Manager erneut." & vbNewLine & vbNewLine & "Das Programm wird nun beendet")
                Process.Start(pathPhone)
                ExitApp()
            End If

            If Not IO.Directory.Exists(folderPathProfiles) Then IO.Directory.CreateDirectory(folderPathProfiles)

            ' The Standard profile is seeded once from the active config and is not updated later,
            ' because only non-Standard profiles are written back below.
            If Not IO.File.Exists(pathConfigBasic) Then File.Copy(pathConfig, pathConfigBasic)

            'Save current config into the current profile
            If Not GetCurrentProfile.ToLower = "standard" Then
                ' Writes the active config into the file of the profile named in the registry,
                ' keeping its edits before another profile replaces config.xml.
                File.Copy(pathConfig, String.Format("{0}\config-{1}.xml", folderPathProfiles, GetCurrentProfile), True) 'Replace
            End If

        Catch ex As Exception
            MsgBox("Es ist ein Fehler aufgetreten. Das Programm wird nun beendet" & vbNewLine & vbNewLine & ex.Message)
            ProfilManager.ExitApp()
        End Try
    End Sub

    ''' <summary>
    ''' Exit application
    ''' </summary>
    Public shared Sub ExitApp()
        ' Ends the program by aborting the calling thread with a ThreadAbortException rather than
        ' returning to the caller.
        Threading.Thread.CurrentThread.Abort()
    End Sub

    ''' <summary>
    ''' Free COM-Object
    ''' </summary>
    Public Shared Sub ReleaseComObject(ByRef obj As Object)
        ' Marshal.ReleaseComObject returns the remaining reference count, so the loop repeats
        ' until it reaches zero; a non-COM object raises an exception that is swallowed here.
        Try
            If obj Is Nothing Then Return
            Dim i As Integer = 0
            Do
                i = Marshal.ReleaseComObject(obj)
            Loop While i > 0
        Catch ex As SystemException
        Finally
            ' obj is ByRef, so the caller's variable is cleared whether or not the release
            ' succeeded.
            obj = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Helper-Class for Profile Autochange
    ''' </summary>
    Public Class AutoSelection

        ''' <summary>
        ''' Check if Profile autochange is active
        ''' </summary>
        ''' <returns>True if active else False</returns>
        Public Shared Function CheckActive()
            Try
                ' CreateSubKey is used even for reading so that a missing AutoSelection value can
                ' be written as False, making the flag visible in the registry.
                Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\TordeZa", RegistryKeyPermissionCheck.ReadWriteSubTree)
                Dim retValue As Object = regKey.GetValue("AutoSelection")
                If retValue Is Nothing Then
                    regKey.SetValue("AutoSelection", False)
                ElseIf CBool(retValue) Then
                    Return True
                End If
                regKey.Close()
            Catch ex As Exception
                MsgBox("Es ist ein Fehler aufgetreten. Das Programm wird nun beendet" & vbNewLine & vbNewLine & ex.Message)
                ProfilManager.ExitApp()
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Run AutoProfile (sync all profiles with network-interface and start correct)
        ''' </summary>
        ''' <returns>Success</returns>
        Public Overloads Shared Function RunAutoProfil() As Boolean
            ' Returns False only when auto-selection is off; when on, it returns True even if no
            ' profile matched and nothing was started.
            If CheckActive() Then
                Dim profileData As Dictionary(Of String, Object) = GetConfig()
                ' Auto-selection needs at least two entries in profiles.ini; with one or none,
                ' nothing is started.
                If profileData IsNot Nothing AndAlso profileData.Values.Count > 1 Then
                    Dim selectedProfile As Object = Nothing
                    For Each kvp As KeyValuePair(Of String, Object) In profileData
                        If kvp.Value.ToString.StartsWith("NET") Then
                            Dim networkInterfaceName As String = kvp.Value.ToString.Substring(4).Split(",")(0)
                            If networkInterfaceName <> "ALL" Then
                                Dim gatewayIP As String = kvp.Value.ToString.Substring(4).Split(",").ElementAtOrDefault(1)
                                For Each nic As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                                    If nic.Name.ToLower = networkInterfaceName.ToLower Then
                                        ' Only the interface's first gateway address is compared,
                                        ' as exact text.
                                        If nic.GetIPProperties.GatewayAddresses.Count > 0 AndAlso nic.GetIPProperties.GatewayAddresses(0).Address.ToString = gatewayIP Then
                                            selectedProfile = kvp.Key
                                            Exit For
                                        End If
                                    End If
                                Next
                                ' Stops at the first matching line, so file order decides between
                                ' several matching profiles.
                                If selectedProfile IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(selectedProfile) Then Exit For
                            End If
                        End If
                    Next
                    ' Falls back to the first entry whose value is exactly "NET-ALL"; with none,
                    ' the default pair's Key is Nothing and no profile starts.
                    If (selectedProfile Is Nothing OrElse String.IsNullOrWhiteSpace(selectedProfile)) Then selectedProfile = profileData.FirstOrDefault(Function(p) p.Value.ToString = "NET-ALL").Key
                    If selectedProfile IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(selectedProfile) Then
                        If Not ProfilManager.SelectProfileAndStart(selectedProfile) Then
                            MsgBox("Es ist ein Fehler aufgetreten.")
                            Return False
                        End If
                    End If
                End If
                Return True
            End If
            Return False
        End Function


        ''' <summary>
        ''' Get profile configuration from File
        ''' </summary>
        Public Overloads Shared Function GetConfig() As Dictionary(Of String, Object)
            Dim retList As New Dictionary(Of String, Object)
            Try
                If Not System.IO.File.Exists(ProfilManager.folderPathProfiles & "\profiles.ini") Then
                    ' A missing file is created with one Standard line bound to the first network
                    ' interface the system reports.
                    System.IO.File.WriteAllText(ProfilManager.folderPathProfiles & "\profiles.ini", String.Format("Standard;NET-{0},All", System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()(0).Name))
                End If
                Dim lines As String() = System.IO.File.ReadAllLines(ProfilManager.folderPathProfiles & "\profiles.ini")
                For Each line As String In lines
                    Dim key As String = ""
                    Dim value As String = ""
                    Try
                        Dim part As Integer = 0
                        ' Splitting on ";" gives the key first; any later parts overwrite value,
                        ' so only the last part after the name is kept.
                        For Each part_value As String In line.Split(";")
                            If part = 0 Then
                                key = part_value
                            Else
                                value = part_value
                            End If
                            part += 1
                        Next
                    Catch ex As Exception
                    End Try
                    ' Keys and values are stored in upper case, and a line with a blank part is
                    ' skipped; a repeated key makes Add throw, ending the read with the lines
                    ' gathered so far.
                    If Not String.IsNullOrWhiteSpace(key) AndAlso Not String.IsNullOrWhiteSpace(value) Then retList.Add(key.ToUpper, value.ToUpper)
                Next
            Catch ex As Exception

            End Try
            ' Any failure leaves a partial or empty dictionary instead of Nothing.
            Return retList
        End Function

    End Class


End Class
