Imports Microsoft.Win32
Imports Update = TordeZa.Update.Update

''' <summary>006: the version in the update text and the version comparison, through Update itself.</summary>
Public Class UpdateTests

    <Fact>
    Public Sub GetNewVersionString_ReadsTheLineOfTheMainVersion_WithItsDateOnRequest()
        ' The header line holds no version. The line for 7 lacks the dash and the colon after
        ' Stand, yet it still yields its version. Passing True appends the date part in
        ' parentheses.
        Update.UpdateTXT = "TordeZa - Versionen" & vbCrLf & "Version 6.2.1.0 - Stand: 01.12.2026" & vbCrLf & "Version 7.0.0.0 Stand 02.03.2027"

        Assert.Equal("6.2.1.0", Update.GetNewVersionString("6"))
        Assert.Equal("6.2.1.0 (Stand: 01.12.2026)", Update.GetNewVersionString("6", True))
        Assert.Equal("7.0.0.0", Update.GetNewVersionString("7"))
        ' No line for that main version: no version, which CheckIfIsNewerVersion takes as none newer.
        Assert.Equal("", Update.GetNewVersionString("8"))
    End Sub

    <Fact>
    Public Sub GetNewVersionString_InternalChannel_ReadsTheInternalText()
        ' These three URLs are kept so the Finally can put them back after CheckURLSinReg.
        Dim pub = Path.GetTempFileName(), int = Path.GetTempFileName(), urls = {Update.URLUpdateTXTNew, Update.URLUpdateTXT, Update.URLUpdateSetup}
        File.WriteAllText(pub, "Version 6.3.0.0 - Stand: 01.12.2026")
        File.WriteAllText(int, "Version 6.2.5.0 - Stand: 02.12.2026")
        Update.URLUpdateTXTNew = New Uri(pub).AbsoluteUri
        Update.URLUpdateTXTInt = New Uri(int).AbsoluteUri
        Update.UpdateTXT = Nothing
        Using key = Registry.CurrentUser.CreateSubKey("Software\Pelnenix Software\TordeZa")
            key.SetValue("AutoUpdateIntern", 1)
            Try
                Update.CheckURLSinReg()
                Assert.Equal("6.2.5.0", Update.GetNewVersionString("6"))
            Finally
                key.DeleteValue("AutoUpdateIntern")
                Update.URLUpdateTXTNew = urls(0) : Update.URLUpdateTXT = urls(1) : Update.URLUpdateSetup = urls(2)
                ' Resetting this flag lets later tests read the public channel again.
                Update.InterneVersion = False
                File.Delete(pub) : File.Delete(int)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CheckIfIsNewerVersion_OnlyAHigherVersion_OrNoVersionsCheck()
        Assert.True(Update.CheckIfIsNewerVersion("6.2.1.0", "6.2.0.0"))
        Assert.True(Update.CheckIfIsNewerVersion("6.3", "6.2.0.0"))
        Assert.False(Update.CheckIfIsNewerVersion("6.2.0.0", "6.2.0.0"))
        Assert.False(Update.CheckIfIsNewerVersion("6.1.9.0", "6.2.0.0"))
        Assert.False(Update.CheckIfIsNewerVersion("", "6.2.0.0"))
        Assert.False(Update.CheckIfIsNewerVersion("6.2.0.0.", "6.2.0.0"))

        Using key = Registry.CurrentUser.CreateSubKey("Software\Pelnenix Software\TordeZa")
            ' With NoVersionsCheck set, even an equal version is reported as newer.
            key.SetValue("NoVersionsCheck", 1)
            Try
                Assert.True(Update.CheckIfIsNewerVersion("6.2.0.0", "6.2.0.0"))
            Finally
                key.DeleteValue("NoVersionsCheck")
            End Try
        End Using
    End Sub

End Class
