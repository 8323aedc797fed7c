Imports DevExpress.XtraBars.Alerter
Imports Microsoft.Win32
Imports TordeZa.My.Resources

''' <summary>
''' Members of frmMain that Start calls: licence and version texts, the trial and freeware
''' notices, the global shortcut, the Outlook folders of the configuration, the contact index and
''' the power-mode events.
''' </summary>
Partial Class frmMain

    Private Const ShortCutID As String = "TordeZaShortCut"

#Region "Licence"
    ''' <summary>The licence line of the settings window: licensed users, trial days left, trial ended, or free version.</summary>
    Private Function GetLicTxt(cfg As dsConfig) As String
        If cfg.User > 0 Then Return String.Format(LanguageStrings.FrmMain_LblLic_LicenseUserCount, cfg.User)
        If cfg.TestDate > 0 Then Return String.Format(LanguageStrings.FrmMain_LblLic_testLicenseDays, cfg.TestDate)
        If cfg.TestDate = 0 Then Return LanguageStrings.FrmMain_LblLic_testLicenseEnd
        Return LanguageStrings.FrmMain_FreewareFunctions
    End Function

    Private Function GetVersionTxt() As String
        Return String.Format("{0} {1}", LanguageStrings.FrmMain_Version, Helper.GetVersion())
    End Function

    ''' <summary>The trial ended today: the program goes on as the free version.</summary>
    Private Sub ShowTestversionAbgelaufen()
        Dim dlg As New frmMSGBox(LanguageStrings.FrmMain_LblLic_testLicenseEnd & vbNewLine & vbNewLine & LanguageStrings.FreewareTXT, MsgBoxStyle.Information, False, "TordeZa")
        dlg.ShowDialog()
    End Sub

    Private Sub ShowFreewareVersion()
        Dim info As New AlertInfo(LanguageStrings.FrmMain_FreewareFunctions, LanguageStrings.FreewareTXT)
        info.Image = ImageList2.Images(0)
        AlertControlFreeware.Show(Me, info)
    End Sub
#End Region

#Region "Shortcut"
    ''' <summary>Fills the key list of the shortcut with F1 to F12 and A to Z.</summary>
    Private Sub InitCboShortCut()
        With cboShortCut.Properties.Items
            .Clear()
            For key = Keys.F1 To Keys.F12
                .Add(key.ToString())
            Next
            For key = Keys.A To Keys.Z
                .Add(key.ToString())
            Next
        End With
    End Sub

    ''' <summary>Registers the key and modifiers of the settings as the global shortcut; False where it fails.</summary>
    Private Function RegisterShortCut() As Boolean
        Try
            Dim key As Keys
            If Not [Enum].TryParse(Config.AppConfigValues.HotKey, key) Then Return False
            Dim modifiers As HotKey.ModKey
            With Config.AppConfigValues
                If .HotKeyAlt Then modifiers = modifiers Or HotKey.ModKey.ALT
                If .HotKeyStrg Then modifiers = modifiers Or HotKey.ModKey.STRG
                If .HotKeyShift Then modifiers = modifiers Or HotKey.ModKey.SHIFT
                If .HotKeyWin Then modifiers = modifiers Or HotKey.ModKey.WIN
            End With
            RemoveHotKey()
            If _GlobalHotKey Is Nothing Then _GlobalHotKey = New HotKey(Me)
            Return _GlobalHotKey.AddHotKey(key, modifiers, ShortCutID)
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Function

    Private Sub RemoveHotKey()
        _GlobalHotKey?.RemoveHotKey(ShortCutID)
    End Sub
#End Region

#Region "Outlook folders and index"
    ''' <summary>Logs each configured contact folder that Outlook doesn't find any more.</summary>
    Private Sub CheckOutlookFoldersInConfig()
        If flagCRM OrElse Config.FolderConfig.Count = 0 Then Return
        Dim app As Object = Nothing
        Try
            app = OL.GetOrCreateOutlookInstance()
            Dim session = app.GetNamespace("MAPI").Session
            For Each row As dsConfig.FolderConfigRow In Config.FolderConfig
                Try
                    session.GetFolderFromID(row.EntryID, row.StoreID)
                Catch ex As Exception
                    Logging.AddError(Me, ex, CType(-1, MsgBoxStyle), String.Format(LanguageStrings.ChooseOtherFolder, row.FolderPath))
                End Try
            Next
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        Finally
            OLNew.ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>Deletes the contact index, so that the next indexing reads every folder anew.</summary>
    Private Sub DeleteIndexFiles()
        Try
            If IO.File.Exists(FilePathContactsXMLLocal) Then IO.File.Delete(FilePathContactsXMLLocal)
            Common.Contacts = Nothing
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    Private Sub NewContactListAdded(contacts As DataTable)
        RaiseEvent NewContactList(contacts)
    End Sub
#End Region

#Region "Power mode"
    Private Sub SystemEvents_PowerModeChanged(sender As Object, e As PowerModeChangedEventArgs)
        CurrentPowerMode = e.Mode.ToString()
        Logging.AddLog("PowerMode: " & CurrentPowerMode, True)
    End Sub

    ''' <summary>The line is closed on standby and opened again on resume.</summary>
    Private Sub sysEvents_PowerModeChanged(sender As Object, e As PowerModeChangedEventArgs)
        Select Case e.Mode
            Case PowerModes.Suspend
                RunInUIThread(Sub() ShutDownTAPI())
            Case PowerModes.Resume
                RunInUIThread(Sub() ReloadConfig())
        End Select
    End Sub
#End Region

End Class
