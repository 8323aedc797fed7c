Imports ProfilManager = TordeZa.ProfilManager.ProfilManager

''' <summary>003: the profile list and the profiles.ini rules, through ProfilManager itself. In TordeZa's
''' collection, so the name box of a new profile doesn't run beside TordeZa's forms.</summary>
<Collection("TordeZa")>
Public Class ProfilManagerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temp folder. xUnit builds a new instance for every test, so this
    ''' constructor and Dispose run around each one and no profile file reaches another test.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "pm-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The paths and the current profile are set through the type, not an instance, so they carry
    ''' over between tests. Each one is reset here, including the current profile, which several
    ''' tests change.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(dir)
        ProfilManager.folderPathProfiles = Path.Combine(dir, "Profiles")
        ProfilManager.pathConfig = Path.Combine(dir, "config.xml")
        ' This is built from folderPathProfiles as it stands now, so it must come after that field
        ' is set.
        ProfilManager.pathConfigBasic = Path.Combine(ProfilManager.folderPathProfiles, "config.xml")
        ' The kill tool and the phone must exist; /bin/true stands for the kill tool that ends the phone.
        ProfilManager.pathPhoneKill = "/bin/true"
        ProfilManager.pathPhone = "/bin/true"
        ProfilManager.SetCurrentProfile("Standard")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes the Profiles folder and every profile file a test
        ' wrote.
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub GetProfiles_ListsStandardFirstThenEachProfileFile_AndKeepsConfigAsStandard()
        ' Only the active config exists and the Profiles folder holds no config.xml, so the last
        ' assert checks that GetProfiles copies the active config there as the Standard profile.
        File.WriteAllText(ProfilManager.pathConfig, "<config/>")
        Directory.CreateDirectory(ProfilManager.folderPathProfiles)
        File.WriteAllText(Path.Combine(ProfilManager.folderPathProfiles, "config-Home.xml"), "<home/>")
        File.WriteAllText(Path.Combine(ProfilManager.folderPathProfiles, "profiles.ini"), "Home;NET-eth0,10.0.0.1")

        Dim profiles = ProfilManager.GetProfiles().ToList()

        Assert.Equal({"Standard", "Home"}, profiles)
        ' The first run keeps the active config as the Standard profile.
        Assert.Equal("<config/>", File.ReadAllText(ProfilManager.pathConfigBasic))
    End Sub

    <Fact>
    Public Sub SelectProfileAndStart_SavesActiveProfileBack_ThenCopiesChosenOne()
        Directory.CreateDirectory(ProfilManager.folderPathProfiles)
        File.WriteAllText(ProfilManager.pathConfigBasic, "<standard/>")
        File.WriteAllText(Path.Combine(ProfilManager.folderPathProfiles, "config-Home.xml"), "<home/>")
        File.WriteAllText(ProfilManager.pathConfig, "<home changed/>")
        ' Home is active and the active config holds an edit. Switching must first write it back
        ' to config-Home.xml and only then copy Standard's file over it; the other order would
        ' lose the edit.
        ProfilManager.SetCurrentProfile("Home")

        Assert.True(ProfilManager.SelectProfileAndStart("Standard"))

        Assert.Equal("<home changed/>", File.ReadAllText(Path.Combine(ProfilManager.folderPathProfiles, "config-Home.xml")))
        Assert.Equal("<standard/>", File.ReadAllText(ProfilManager.pathConfig))
        Assert.Equal("Standard", ProfilManager.GetCurrentProfile())
    End Sub

    <Fact>
    Public Sub SelectProfileAndStart_WaitsForTheKillTool_BeforeSavingAndReplacingConfig()
        Directory.CreateDirectory(ProfilManager.folderPathProfiles)
        File.WriteAllText(ProfilManager.pathConfigBasic, "<standard/>")
        File.WriteAllText(ProfilManager.pathConfig, "<home/>")
        ProfilManager.SetCurrentProfile("Home")
        ' The phone writes its settings until the kill tool, which takes its time, has ended it.
        ProfilManager.pathPhoneKill = Path.Combine(dir, "kill.sh")
        ' The script sleeps half a second and then writes the active config. If
        ' SelectProfileAndStart did not wait for it to exit, Home would be saved as "<home/>", and
        ' the late write would then overwrite the freshly copied Standard config, so both asserts
        ' would fail.
        File.WriteAllText(ProfilManager.pathPhoneKill, "#!/bin/sh" & vbLf & "sleep 0.5; printf '<home changed/>' > '" & ProfilManager.pathConfig & "'" & vbLf)
        ' The script needs execute permission before it can be started. WaitForExit makes sure
        ' chmod has finished first.
        Process.Start("chmod", "+x " & ProfilManager.pathPhoneKill).WaitForExit()

        Assert.True(ProfilManager.SelectProfileAndStart("Standard"))

        Assert.Equal("<home changed/>", File.ReadAllText(Path.Combine(ProfilManager.folderPathProfiles, "config-Home.xml")))
        Assert.Equal("<standard/>", File.ReadAllText(ProfilManager.pathConfig))
    End Sub

    <Fact>
    Public Sub AddNewProfil_MakesTheNewProfileActive_SoTheNextUseKeepsTheProfileBefore()
        Directory.CreateDirectory(ProfilManager.folderPathProfiles)
        File.WriteAllText(ProfilManager.pathConfigBasic, "<standard/>")
        File.WriteAllText(ProfilManager.pathConfig, "<home changed/>")
        ProfilManager.SetCurrentProfile("Home")
        ' Answers the name box with "Office".
        Task.Run(Sub()
                     For i = 1 To 300
                         Dim box = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Controls.OfType(Of Windows.Forms.TextBox)().Any())
                         If box IsNot Nothing Then
                             box.Invoke(Sub()
                                            box.Controls.OfType(Of Windows.Forms.TextBox)().First().Text = "Office"
                                            box.AcceptButton.PerformClick()
                                        End Sub)
                             Return
                         End If
                         Threading.Thread.Sleep(100)
                     Next
                 End Sub)

        ' Expected: Home's edited active config is saved to config-Home.xml, and the new profile
        ' Office starts from Standard's file and becomes current.
        ProfilManager.AddNewProfil()
        ProfilManager.GetProfiles()

        Assert.Equal("Office", ProfilManager.GetCurrentProfile())
        Assert.Equal("<home changed/>", File.ReadAllText(Path.Combine(ProfilManager.folderPathProfiles, "config-Home.xml")))
        Assert.Equal("<standard/>", File.ReadAllText(Path.Combine(ProfilManager.folderPathProfiles, "config-Office.xml")))
    End Sub

    <Fact>
    Public Sub GetConfig_ReadsKeyValuePairsUpperCased_LastPartWins_BlankLinesSkipped()
        Directory.CreateDirectory(ProfilManager.folderPathProfiles)
        ' Keys and values are upper-cased. The blank line is skipped. "Office;x;NET-ALL" keeps
        ' only its last part, and "Lonely" has no value and gives no entry, which leaves 2
        ' entries.
        File.WriteAllLines(Path.Combine(ProfilManager.folderPathProfiles, "profiles.ini"),
                           {"Home;NET-eth0,10.0.0.1", "", "Office;x;NET-ALL", "Lonely"})

        Dim config = ProfilManager.AutoSelection.GetConfig()

        Assert.Equal(2, config.Count)
        Assert.Equal("NET-ETH0,10.0.0.1", config("HOME"))
        Assert.Equal("NET-ALL", config("OFFICE"))
    End Sub

    <Fact>
    Public Sub GetConfig_StopsAtDuplicateKey_KeepingWhatWasReadBefore()
        Directory.CreateDirectory(ProfilManager.folderPathProfiles)
        ' "Home" and "home" collide once upper-cased. Reading stops at the second one, so Office
        ' on the third line is never read.
        File.WriteAllLines(Path.Combine(ProfilManager.folderPathProfiles, "profiles.ini"),
                           {"Home;NET-ALL", "home;NET-eth1,1.2.3.4", "Office;NET-ALL"})

        Dim config = ProfilManager.AutoSelection.GetConfig()

        Assert.Equal({"HOME"}, config.Keys.ToArray())
    End Sub

    <Fact>
    Public Sub RunAutoProfil_NoGatewayMatches_StartsTheNetAllProfile()
        Directory.CreateDirectory(ProfilManager.folderPathProfiles)
        File.WriteAllText(ProfilManager.pathConfigBasic, "<standard/>")
        File.WriteAllText(ProfilManager.pathConfig, "<standard/>")
        File.WriteAllText(Path.Combine(ProfilManager.folderPathProfiles, "config-Office.xml"), "<office/>")
        ' Home's rule names interface eth9, which the test expects the machine not to have, so no
        ' gateway matches. The NET-ALL profile Office is then started, and its file is copied over
        ' the active config.
        File.WriteAllLines(Path.Combine(ProfilManager.folderPathProfiles, "profiles.ini"), {"Home;NET-eth9,10.0.0.1", "Office;NET-ALL"})
        ' Automatic selection is switched on only for this call. The Finally turns it off again
        ' even if the assert fails, so later tests see it off.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TordeZa").SetValue("AutoSelection", True)
        Try
            Assert.True(ProfilManager.AutoSelection.RunAutoProfil())
        Finally
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TordeZa").SetValue("AutoSelection", False)
        End Try

        Assert.Equal("<office/>", File.ReadAllText(ProfilManager.pathConfig))
    End Sub

End Class
