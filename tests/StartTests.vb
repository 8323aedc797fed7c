Imports System.Data
Imports TordeZa

''' <summary>
''' 005's start rules: the configuration round trip, the licence that no code passes, the trial
''' days, and the start of an unlicensed TordeZa, which keeps at most one contact folder.
''' Paths lie under XDG_DATA_HOME, which the test command points at a fresh folder.
''' </summary>
<Collection("TordeZa")>
Public Class StartTests

    <Fact>
    Public Sub Config_RoundTrip_KeepsSettingsAndFolders()
        Dim dir = Path.Combine(Path.GetTempPath(), "cfg-" & Guid.NewGuid().ToString("N"))
        Dim cfg As New dsConfig
        cfg.LoadConfig(dir)
        cfg.AppConfigValues.TAPILine = "TAPI-Line"
        cfg.AppConfigValues.InternalNumberLength = 3
        cfg.AppConfigValues.CompanySearch = False
        cfg.FolderConfig.AddFolderConfigRow("\\Mailbox\Kontakte", "E1", "S1", "Outlook", Date.Today)
        cfg.SaveConfig(dir)

        Dim back As New dsConfig
        back.LoadConfig(dir)
        Assert.Equal("TAPI-Line", back.AppConfigValues.TAPILine)
        Assert.Equal(3, back.AppConfigValues.InternalNumberLength)
        Assert.False(back.AppConfigValues.CompanySearch)
        Assert.Equal("E1", back.FolderConfig.Single().EntryID)
    End Sub

    <Fact>
    Public Sub Licence_NoCodeIsAccepted_TrialCountsDownFromFirstStart()
        Dim cfg As New dsConfig
        cfg.LoadConfig(Path.Combine(Path.GetTempPath(), "cfg-" & Guid.NewGuid().ToString("N")))
        cfg.LoadConfig("Muster GmbH", "ABCD-EFGH-IJKL-MNOP")
        Assert.Equal(0, cfg.User)

        cfg.AppConfigValues.FirstStartDate = Date.Today
        Assert.Equal(dsConfig.TrialDays, cfg.TestDate)
        cfg.AppConfigValues.FirstStartDate = Date.Today.AddDays(-dsConfig.TrialDays)
        Assert.Equal(0, cfg.TestDate)
        cfg.AppConfigValues.FirstStartDate = Date.Today.AddDays(-dsConfig.TrialDays - 1)
        Assert.True(cfg.TestDate < 0)
        ' A first start in the future does not lengthen the trial.
        cfg.AppConfigValues.FirstStartDate = Date.Today.AddDays(10)
        Assert.Equal(dsConfig.TrialDays, cfg.TestDate)
    End Sub

    <Fact>
    Public Sub Start_Unlicensed_DropsSeveralContactFoldersAndKeepsLicenceFlagOff()
        Dim seed As New dsConfig
        seed.LoadConfig()
        seed.AppConfigValues.LizenzName = "Muster GmbH"
        seed.AppConfigValues.LizenzCodeV6 = "ABCD-EFGH-IJKL-MNOP"
        seed.FolderConfig.AddFolderConfigRow("\\Mailbox\Kontakte", "E1", "S1", "Outlook", Date.Today)
        seed.FolderConfig.AddFolderConfigRow("\\Mailbox\Kunden", "E2", "S1", "Outlook", Date.Today)
        seed.SaveConfig()

        Using frm As New frmMain()
            Assert.False(Common.flagLic)
            Assert.Equal(0, frm.Config.FolderConfig.Count)
        End Using
        Dim saved As New dsConfig
        saved.LoadConfig()
        Assert.Equal(0, saved.FolderConfig.Count)
    End Sub

End Class

''' <summary>005's settings window: the handlers that hold a rule.</summary>
<Collection("TordeZa")>
Public Class SettingsTests

    ''' <summary>Seeds the Outlook stand-in's contacts folder, which the start finds, so that no box opens on another thread.</summary>
    Private Shared Sub AddContactsFolder(cfg As dsConfig)
        Dim f = New Microsoft.Office.Interop.Outlook.Application().Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
        cfg.FolderConfig.AddFolderConfigRow(f.FolderPath, f.EntryID, f.StoreID, "Outlook", Date.Today)
    End Sub

    <Fact>
    Public Sub RemoveAllFolders_ClearsFoldersAndTheContactIndex()
        Dim seed As New dsConfig
        seed.LoadConfig()
        seed.FolderConfig.Clear()
        AddContactsFolder(seed)
        seed.SaveConfig()
        File.WriteAllText(Common.FilePathContactsXMLLocal, "<NewDataSet/>")

        Using frm As New frmMain()
            frm.ToolStripMenuItemRemoveAllFolders.PerformClick()
        End Using

        Dim saved As New dsConfig
        saved.LoadConfig()
        Assert.Equal(0, saved.FolderConfig.Count)
        Assert.False(File.Exists(Common.FilePathContactsXMLLocal))
    End Sub

    <Fact>
    Public Sub Reload_WithAnEditInProgress_CloseDropsItAndSaveKeepsIt()
        Dim seed As New dsConfig
        seed.LoadConfig()
        seed.AppConfigValues.IPPABX = "pbx.example"
        seed.AppConfigValues.LizenzName = "Muster GmbH"
        ' No folders: a folder that an earlier test left would raise a second box on another thread.
        seed.FolderConfig.Clear()
        seed.SaveConfig()
        File.Delete(dsConfig.ConfigFilePath(Nothing) & ".bak")

        Using frm As New frmMain()
            frm.ToolStripMenuItemSetup.PerformClick()
            frm.XtraTabControl1.SelectedTabPage = frm.XtraTabPageLicense
            System.Windows.Forms.Application.DoEvents()
            frm.txtLizenzName.Text = "Beispiel AG"
            frm.ToolStripClose.PerformClick()
            Assert.Equal("Muster GmbH", frm.Config.AppConfigValues.LizenzName)
            Assert.Equal("pbx.example", frm.Config.AppConfigValues.IPPABX)

            frm.ToolStripMenuItemSetup.PerformClick()
            frm.XtraTabControl1.SelectedTabPage = frm.XtraTabPageTelephoneOptions
            System.Windows.Forms.Application.DoEvents()
            frm.ComboBoxEditTAPIReconnect.SelectedItem = "2"
            frm.ToolStripSave.PerformClick()
            Assert.Equal(2.0, frm.Config.AppConfigValues.TAPIReconnectTimeHours)
        End Using
        Assert.False(File.Exists(dsConfig.ConfigFilePath(Nothing) & ".bak"))
        Dim saved As New dsConfig
        saved.LoadConfig()
        Assert.Equal(2.0, saved.AppConfigValues.TAPIReconnectTimeHours)
        Assert.Equal("pbx.example", saved.AppConfigValues.IPPABX)
    End Sub

    <Fact>
    Public Sub RemoveFolder_DropsItsContactsFromTheIndex()
        Dim seed As New dsConfig
        seed.LoadConfig()
        seed.AppConfigValues.ShowIndexingCompleted = False
        seed.FolderConfig.Clear()
        AddContactsFolder(seed)
        seed.SaveConfig()
        Using ds As New DataSet, tbl = ds.Tables.Add("Index")
            For Each col In {"ENTRYID", "Fullname", "BusinessTelephoneNumber"}
                tbl.Columns.Add(col)
            Next
            tbl.Rows.Add("C1", "Max Muster", "0049301234567")
            ds.WriteXml(Common.FilePathContactsXMLLocal, XmlWriteMode.WriteSchema)
        End Using

        Using frm As New frmMain()
            frm.Show()
            frm.DataGridView1.Rows(0).Selected = True
            frm.OrdnerEnfernenToolStripMenuItem.PerformClick()
            ' The folders that remain, none here, are indexed anew.
            Dim deadline = Date.Now.AddSeconds(30)
            Do Until File.Exists(Common.FilePathContactsXMLLocal) OrElse Date.Now > deadline
                Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            frm.Config.AppConfigValues.TimeBetweenSameNumberCallsInS = 0
            frm.FindNumber(New CallInfo With {.Number = "0301234567", .calltime = Date.Now})
            Assert.True(String.IsNullOrEmpty(frmMain.LastCalls(0).FullName))
        End Using
    End Sub

    ''' <summary>
    ''' The window as the tray menu opens it, with this machine's fonts: the licence buttons and the
    ''' MSN grid's note lie whole inside their groups, and the page of the journal options, scrolled
    ''' and shown again, still scrolls down to them.
    ''' </summary>
    <Fact>
    Public Sub Settings_ControlsLieWholeInTheirGroupsAndPages()
        Using frm As New frmMain()
            frm.Show()
            frm.ToolStripMenuItemSetup.PerformClick()
            For Each ctl As Windows.Forms.Control In {frm.cmdLoadNetworkLicense, frm.cmdLizenzCheck, frm.LabelControl2}
                Assert.True(New Drawing.Rectangle(Drawing.Point.Empty, ctl.Parent.ClientSize).Contains(ctl.Bounds), ctl.Name & " cut off")
            Next
            Dim page = frm.XtraTabPageAdditionalSettings
            frm.XtraTabControl1.SelectedTab = page
            page.AutoScrollPosition = New Drawing.Point(0, 10000)
            frm.XtraTabControl1.SelectedTab = frm.XtraTabPageLicense
            frm.XtraTabControl1.SelectedTab = page
            Windows.Forms.Application.DoEvents()
            Assert.True(frm.GroupControlAdditionalSettingsJournal.Bottom <= page.DisplayRectangle.Bottom)
        End Using
    End Sub

End Class
