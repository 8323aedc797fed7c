Imports TordeZa.My.Resources

''' <summary>
''' The handlers of frmMain's settings window, its tray menu, the folder menu, the timers and the
''' global shortcut.
''' </summary>
Partial Class frmMain

#Region "Settings toolbar"
    Private Sub ToolStripSave_Click(sender As Object, e As EventArgs) Handles ToolStripSave.Click
        ' A row typed into the MSN grid is kept, an empty one that Mono's grid adds by itself is not.
        DataGridView2.EndEdit()
        ' TryCast gives Nothing when the current item is not a DataRowView, so the check below is
        ' skipped.
        Dim pending = TryCast(MSNConfigBindingSource.Current, DataRowView)
        ' Only a new row whose MSN column holds a value is committed; a new row with a DBNull MSN
        ' stays uncommitted and is not kept.
        If pending IsNot Nothing AndAlso pending.IsNew AndAlso Not IsDBNull(pending("MSN")) Then MSNConfigBindingSource.EndEdit()
        ' The commit comes first, so the typed MSN row is already in the bound table when
        ' ReloadConfig runs.
        ReloadConfig()
        Hide()
    End Sub

    ''' <summary>Hides the window; edits not saved are dropped by reading the configuration again.</summary>
    Private Sub ToolStripClose_Click(sender As Object, e As EventArgs) Handles ToolStripClose.Click
        ' The grid's open cell edit is cancelled before the reload, so it cannot be committed into
        ' the freshly loaded data.
        DataGridView2.CancelEdit()
        Config.LoadConfig()
        Hide()
    End Sub

    ''' <summary>
    ''' The settings button and the tray menu item share this one handler.
    ''' </summary>
    Private Sub SupportMail_Click(sender As Object, e As EventArgs) Handles btnSupportMail.Click, ToolStripMenuItemSupportmail.Click
        Logging.SendMail()
    End Sub
#End Region

#Region "Check boxes"
    ''' <summary>The options that follow the contact and journal choices are enabled with them.</summary>
    Private Sub Options_CheckedChanged(sender As Object, e As EventArgs) Handles CreateContactCheckEdit.CheckedChanged, OpenContactInOLCheckEdit.CheckedChanged, CheckEditOpenContactOnOutGoingCalls.CheckedChanged,
        CheckEditAddNullContacts.CheckedChanged, JournalCheckEdit.CheckedChanged, JournalOpenCheckEdit.CheckedChanged, CheckEditOpenJournalOnOutgoingCall.CheckedChanged,
        CheckEditAddNullJournalEntries.CheckedChanged, CheckEditAddCategoriesJournalentry.CheckedChanged, CheckEditCreateTask.CheckedChanged, CheckEditCreateMailOnCall.CheckedChanged
        ' Either creating or opening a contact enables the two dependent options; with both off
        ' they are disabled but keep their checked state.
        Dim contact = CreateContactCheckEdit.Checked OrElse OpenContactInOLCheckEdit.Checked
        CheckEditOpenContactOnOutGoingCalls.Enabled = contact
        CheckEditAddNullContacts.Enabled = contact
        ' The handler is also wired to the dependent boxes, so changing one of them only repeats
        ' this recomputation. InitForm calls it once to match the saved values.
        Dim journal = JournalCheckEdit.Checked OrElse JournalOpenCheckEdit.Checked
        For Each c As Control In {CheckEditOpenJournalOnOutgoingCall, CheckEditAddNullJournalEntries, CheckEditAddCategoriesJournalentry, cmdJournal, txtJournalFolder}
            c.Enabled = journal
        Next
    End Sub

    ''' <summary>The company search works in the licensed version only.</summary>
    Private Sub CompanySearchCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles CompanySearchCheckEdit.CheckedChanged
        ' flagOpen is set only at the end of InitForm, so loading the saved settings shows no
        ' message; the box stays checked either way.
        If CompanySearchCheckEdit.Checked AndAlso Not flagLic AndAlso flagOpen Then Extensions.ShowMsgBox(Me, LanguageStrings.FrmInfo_LinkLabel1_OnlyInFullVersionAvaliable)
    End Sub

    Private Sub CheckEditSyncEyeryHour_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditSyncEyeryHour.CheckedChanged
        ' TimerStartup_Tick also sets this timer, from AutoSyncEveryHour, once the start delay is
        ' over.
        TimerSync.Enabled = CheckEditSyncEyeryHour.Checked
    End Sub

    ''' <summary>Shows the call's duration in a popup when the call ends.</summary>
    Private Sub CheckEditShowDuration_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditShowDuration.CheckedChanged
        ' The field starts as False and only follows the box once the box changes.
        showDurationAfterCall = CheckEditShowDuration.Checked
    End Sub
    Private showDurationAfterCall As Boolean

    Private Sub chkShortCutEnable_CheckedChanged(sender As Object, e As EventArgs) Handles chkShortCutEnable.CheckedChanged
        gpShortCut.Enabled = chkShortCutEnable.Checked
        ' Ticking registers the shortcut that is in the settings, and unticking removes it; the
        ' result of RegisterShortCut is not used here.
        If chkShortCutEnable.Checked Then RegisterShortCut() Else RemoveHotKey()
    End Sub

    ''' <summary>An emptied journal folder field clears the journal folder.</summary>
    Private Sub txtJournalFolder_TextChanged(sender As Object, e As EventArgs) Handles txtJournalFolder.TextChanged
        ' Only clearing takes effect: typed text never sets a folder, which only cmdJournal does.
        ' Once the folder is null, InitForm and cmdJournal skip reading its Rows(0).
        If txtJournalFolder.Text.IsEmptyOrWhiteSpace AndAlso Not Config.AppConfigValues.IsJournalfolderNull Then Config.AppConfigValues.SetJournalfolderNull()
    End Sub
#End Region

#Region "Folders and index"
    ''' <summary>Adds a contact folder picked in Outlook; the free version keeps one.</summary>
    Private Sub AddFolder_Click(sender As Object, e As EventArgs) Handles cmdAddFolder.Click, ToolStripMenuItemAdd.Click
        ' In the free version, one existing folder already blocks a second one. For example, Count
        ' 0 goes on to the picker, while Count 1 shows the message.
        If Not flagLic AndAlso Config.FolderConfig.Count > 0 Then
            Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_DatagridView2_OnlyInFullVersion)
            Return
        End If
        OlConnector.PickFolder(Config, PickfolderTyp.Kontakt)
    End Sub

    Private Sub OrdnerEnfernenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdnerEnfernenToolStripMenuItem.Click
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            ' A row without a bound DataRowView, such as the grid's new row, yields Nothing
            ' through ?. and TryCast and is skipped.
            Dim folder = TryCast(TryCast(row.DataBoundItem, DataRowView)?.Row, dsConfig.FolderConfigRow)
            If folder IsNot Nothing Then Config.FolderConfig.RemoveFolderConfigRow(folder)
        Next
        ' The old index files are deleted and the contacts are indexed again with a reset, so the
        ' index holds only the folders that remain.
        DeleteIndexFiles()
        Config.SaveConfig()
        IndexContacts(True)
    End Sub

    Private Sub ToolStripMenuItemRemoveAllFolders_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemRemoveAllFolders.Click
        ' No reindex follows here, since no folder is left to index.
        Config.FolderConfig.Clear()
        DeleteIndexFiles()
        Config.SaveConfig()
    End Sub

    Private Sub AbbrechenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AbbrechenToolStripMenuItem.Click
        ContextMenuFolder.Close()
    End Sub

    Private Sub cmdJournal_Click(sender As Object, e As EventArgs) Handles cmdJournal.Click
        OlConnector.PickFolder(Config, PickfolderTyp.Journal)
        ' The Rows.Count check avoids the exception that Rows(0) throws on an empty table; if no
        ' folder was picked, the text stays as it was.
        If Not Config.AppConfigValues.IsJournalfolderNull AndAlso Config.AppConfigValues.Journalfolder.Rows.Count > 0 Then txtJournalFolder.Text = Config.AppConfigValues.Journalfolder.Rows(0).Item("FolderPath")
    End Sub

    ''' <summary>Indexes the contact folders anew; the progress bar runs until IndexingCompleted.</summary>
    Private Sub cmdIndexingContacts_Click(sender As Object, e As EventArgs) Handles cmdIndexingContacts.Click
        Config.SaveConfig()
        IndexContacts(True)
    End Sub

    Private Sub IndexContacts(resetIndex As Boolean)
        ' The bar is shown before indexing starts and is hidden again only in
        ' OlConnector_IndexingCompleted.
        MarqueeProgressBarControlIndexingContacts.Visible = True
        ' resetIndex is True from the buttons and from folder removal, and False from the timed
        ' sync.
        OlConnector.IndexOLContacts(resetIndex)
    End Sub

    ''' <summary>Raised on the indexer's thread: the index is taken and the message shown once.</summary>
    Private Sub OlConnector_IndexingCompleted(tbl As DataTable) Handles OlConnector.IndexingCompleted
        RunInUIThread(Sub()
                          MarqueeProgressBarControlIndexingContacts.Visible = False
                          Common.Contacts = tbl
                          ' msgFirstTimeIndexingCompletedShown is shared with the CRM indexer's
                          ' handler, so the message appears at most once per run across both
                          ' indexers.
                          If Config.AppConfigValues.ShowIndexingCompleted AndAlso Not msgFirstTimeIndexingCompletedShown Then
                              msgFirstTimeIndexingCompletedShown = True
                              Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_IndexingCompleted)
                          End If
                      End Sub)
    End Sub

    ''' <summary>Ten minutes after the start the contacts are indexed once.</summary>
    Private Sub TimerStartup_Tick(sender As Object, e As EventArgs) Handles TimerStartup.Tick
        ' The timer is stopped first, so the startup tick fires only once before the hourly sync
        ' takes over.
        TimerStartup.Stop()
        TimerSync_Tick(sender, e)
        TimerSync.Enabled = Config.AppConfigValues.AutoSyncEveryHour
    End Sub

    Private Sub TimerSync_Tick(sender As Object, e As EventArgs) Handles TimerSync.Tick
        ' In CRM mode, syncing means connecting again, which indexes on connect; otherwise Outlook
        ' is indexed without a reset.
        If flagCRM Then
            cmdCrmIndexing_Click(cmdCrmIndexing, EventArgs.Empty)
        Else
            IndexContacts(False)
        End If
    End Sub
#End Region

#Region "Licence"
    ''' <summary>Checks name and code: an empty one is refused; the configuration decides the licensed users.</summary>
    Private Sub cmdLizenzCheck_Click(sender As Object, e As EventArgs) Handles cmdLizenzCheck.Click
        If txtLizenzName.Text.IsEmptyOrWhiteSpace OrElse txtLizenzCode.Text.IsEmptyOrWhiteSpace Then
            Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_EnterLicense)
            Return
        End If
        ' Loading with the typed name and code decides the licence, and a User count of zero or
        ' less counts as unlicensed. For example, User 0 shows the licence error, while User 3
        ' stores and saves the name and code.
        Config.LoadConfig(txtLizenzName.Text, txtLizenzCode.Text)
        flagLic = Config.User > 0
        lblLicText.Text = GetLicTxt(Config)
        If flagLic Then
            Config.AppConfigValues.LizenzName = txtLizenzName.Text
            Config.AppConfigValues.LizenzCodeV6 = txtLizenzCode.Text
            SaveConfig()
        Else
            Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_LblLic_LicenseError)
        End If
    End Sub

    ''' <summary>The buy button and Fernwartung open the web page; where no program opens it, that is logged.</summary>
    Private Sub cmdBuy_Click(sender As Object, e As EventArgs) Handles cmdBuy.Click, ToolStripMenuItemFernwartung.Click
        Try
            ' The page opens with whatever program the system has registered for it; a failure is
            ' only logged.
            Process.Start("http://phone.elledex.de")
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>A licence file holds the licence name and the code, a line each.</summary>
    Private Sub cmdOpenLic_Click(sender As Object, e As EventArgs) Handles cmdOpenLic.Click
        ofd = New Microsoft.Win32.OpenFileDialog With {.Filter = "Lizenz (*.lic)|*.lic|Alle Dateien (*.*)|*.*"}
        ' Cancelling the dialog returns False, and the method stops without changing anything.
        If ofd.ShowDialog() <> True Then Return
        Dim lines = IO.File.ReadAllLines(ofd.FileName)
        ' A file with fewer than two lines changes nothing, and any lines after the second are
        ' ignored.
        If lines.Length < 2 Then Return
        txtLizenzName.Text = lines(0)
        txtLizenzCode.Text = lines(1)
        ' PerformClick runs the same check as the button, including storing and saving the licence
        ' on success.
        cmdLizenzCheck.PerformClick()
    End Sub

    Private Sub cmdSaveLic_Click(sender As Object, e As EventArgs) Handles cmdSaveLic.Click
        sfd = New Microsoft.Win32.SaveFileDialog With {.Filter = "Lizenz (*.lic)|*.lic", .FileName = "TordeZa.lic"}
        ' The two lines are written in the order cmdOpenLic_Click reads them back.
        If sfd.ShowDialog() = True Then IO.File.WriteAllLines(sfd.FileName, {txtLizenzName.Text, txtLizenzCode.Text})
    End Sub

    ''' <summary>Takes the licence of a network configuration (its config.xml).</summary>
    Private Sub cmdLoadNetworkLicense_Click(sender As Object, e As EventArgs) Handles cmdLoadNetworkLicense.Click
        ofd = New Microsoft.Win32.OpenFileDialog With {.Filter = "Konfiguration (*.xml)|*.xml"}
        If ofd.ShowDialog() <> True Then Return
        ' The file is read into a separate dsConfig, so the current Config is untouched and only
        ' the name and code are copied over.
        Dim network As New dsConfig
        network.LoadConfig(ofd.FileName)
        txtLizenzName.Text = network.AppConfigValues.LizenzName
        txtLizenzCode.Text = network.AppConfigValues.LizenzCodeV6
        cmdLizenzCheck.PerformClick()
    End Sub
#End Region

#Region "Tray menu"
    Private Sub ContextMenuSystray_Leave(sender As Object, e As EventArgs) Handles ContextMenuSystray.Leave
        ContextMenuSystray.Close()
    End Sub

    Private Sub ToolStripMenuItemGetLastCall_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemGetLastCall.Click
        ' A new window is made only when none exists yet or the old one was disposed; otherwise
        ' the same window is reused.
        If frmLastCallList Is Nothing OrElse frmLastCallList.IsDisposed Then frmLastCallList = New frmLastCalls()
        frmLastCallList.Show()
        frmLastCallList.Activate()
    End Sub

    Private Sub ToolStripMenuItemNummerSuchen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemNummerSuchen.Click
        ' frmSuche is created once as a field, so every click shows the same window and brings it
        ' to the front.
        frmSuche.Show()
        frmSuche.Activate()
    End Sub

    Private Sub ToolStripMenuItemAnruf_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAnruf.Click
        frmAnruf.Show()
        frmAnruf.Activate()
    End Sub

    Private Sub ToolStripMenuItemInfo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemInfo.Click
        ' The message holds the version and, on a second line, the licence text.
        Extensions.ShowMsgBox(Me, String.Format("TordeZa - {0}{1}{2}", GetVersionTxt(), vbNewLine, GetLicTxt(Config)))
    End Sub

    Private Sub ToolStripMenuItemAutostart_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAutostart.Click
        If IsAutostartUserActive() Then
            DeactivateUserAutostart()
        Else
            ActivateUserAutostart()
        End If
        ' The state is read again instead of assumed, so the check mark and text match the real
        ' autostart state even if the toggle failed.
        If IsAutostartUserActive() Then
            ToolStripMenuItemAutostart.Image = My.Resources.Resources.Check
            ToolStripMenuItemAutostart.Text = LanguageStrings.AutostartDisable
        Else
            ToolStripMenuItemAutostart.Image = Nothing
            ToolStripMenuItemAutostart.Text = LanguageStrings.AutostartEnable
        End If
    End Sub

    ''' <summary>Deletes the saved login of the phone system and logs in again.</summary>
    Private Sub LoginResetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoginResetToolStripMenuItem.Click
        ' The file is deleted only if it exists, and the cached credentials are cleared so that
        ' ReloadConfig cannot reuse them.
        If IO.File.Exists(FilePathLoginLocal) Then IO.File.Delete(FilePathLoginLocal)
        TK.FritzBox.Creds = Nothing
        ReloadConfig()
    End Sub

    Private Sub Me_NewContactList(contacts As DataTable) Handles Me.NewContactList
        ' This replaces the shared contact list the same way OlConnector_IndexingCompleted does.
        Common.Contacts = contacts
    End Sub
#End Region

#Region "Simulated call and shortcut"
    Private Sub cmdSimulateCall_Click(sender As Object, e As EventArgs) Handles cmdSimulateCall.Click
        SimulateCall(sender, e)
    End Sub

    Private Sub cmdShortCut_Click(sender As Object, e As EventArgs) Handles cmdShortCut.Click
        ' An empty choice is refused before anything is stored or registered.
        If cboShortCut.Text.IsEmptyOrWhiteSpace Then
            Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_ShortcutSelectKey)
            Return
        End If
        ' The key is written into the settings before registering, and the confirmation appears
        ' only when RegisterShortCut returns True.
        Config.AppConfigValues.HotKey = cboShortCut.Text
        If RegisterShortCut() Then Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_ShortcutRegistered)
    End Sub

    ''' <summary>The shortcut takes the marked text as number: the dialling help shows it, or dials it at once.</summary>
    Private Sub _GlobalHotKey_HotKeyPressed(hotKeyID As String, text As String) Handles _GlobalHotKey.HotKeyPressed
        Dim number = NumberHelper.GetPureNumber(text)
        ' Dialling at once needs both the setting and a non-empty number. For example, with the
        ' setting on but no digits in the marked text, the dialling help opens with an empty
        ' field.
        If Config.AppConfigValues.UseAlternateDialinghelp AndAlso number.IsNotEmptyOrWhiteSpace Then
            Helper.MakeCall(Config.AppConfigValues.NumberToAddDailing & number)
        Else
            frmAnruf.txtNumber.Text = number
            frmAnruf.Show()
            frmAnruf.Activate()
        End If
    End Sub
#End Region

End Class
