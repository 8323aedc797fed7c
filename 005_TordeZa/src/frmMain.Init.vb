' Prepares the main settings form by filling in its control texts, picker lists, visible tabs and
' telephony start-up. TranslateBtns copies localized resource strings into captions, tooltips and
' alert button hints. InitAllertProperties fills the two alert pickers from enum values. InitForm
' keeps either the CRM or the Outlook settings tab, loads the saved journal folder path, reapplies
' the option handler and only then sets flagOpen. InitalizeTK starts CAPI or TAPI depending on the
' saved TAPI setting. The first three routines catch and log their own exceptions through
' Logging.Save, while InitalizeTK lets them reach its caller.
Imports DevExpress.XtraEditors
Imports System.ServiceProcess
Imports DevExpress.XtraBars.Alerter
Imports System.Runtime.InteropServices
Imports DotNet4.Utilities
Imports Elledex.Crm
Imports System.Security
Imports TordeZa.Lizenzierung
Imports TordeZa.My.Resources
Imports System.Windows.Forms


''' <summary>
''' Setting frmMain up: the translated texts of its controls, the popup's choices, the tab of
''' the settings window (CRM or Outlook) and the start of the line.
''' </summary>
Partial Public Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Declared WithEvents so its events can be bound with Handles clauses; TranslateBtns sets its
    ''' caption.
    ''' </summary>
    Private WithEvents lblHotKey As DevExpress.XtraEditors.LabelControl

#Region "Globals"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Translates buttons and other contrils
    ''' </summary>
    Private Sub TranslateBtns()
        ' One Try covers every assignment, so an exception from any line skips all later texts,
        ' tooltips and alert hints; the controls that were not reached keep their designer text.
        Try
            LicenseCodeLabel.Text = LanguageStrings.FrmMain_LizenzCodeLabel_LicenseCode
            LicenseNameLabel.Text = LanguageStrings.FrmMain_LizenzLabel_LicenseName
            cmdBuy.Text = LanguageStrings.FrmMain_cmdBuy_BuyPhone
            cmdLizenzCheck.Text = LanguageStrings.FrmMain_cmdLizenzCheck_CheckLicense
            cmdSimulateCall.Text = LanguageStrings.FrmMain_CmdSimulateCall_Text
            cmdAddFolder.Text = LanguageStrings.FrmMain_AddFolder
            cmdJournal.Text = LanguageStrings.FrmMain_CmdJournal_JournalFolder
            GroupControl1.Text = LanguageStrings.Globals_Contacts
            LabelControl5.Text = LanguageStrings.FrmMain_LabelControl5_IncommingNumber
            GroupControl9.Text = LanguageStrings.FrmMain_GroupControl9_CheckSettings
            XtraTabPageTelephoneOptions.Text = LanguageStrings.FrmMain_XtraTabPage2_TelephoneOption
            XtraTabPageDisplayOptions.Text = LanguageStrings.FrmMain_XtraTabPage3_GraphicOption
            XtraTabPageCRM.Text = LanguageStrings.FrmMain_XtraTabPageCrm_CrmOption
            XtraTabPageOutlook.Text = LanguageStrings.FrmMain_XtraTabPageOutlook_OlOptions
            XtraTabPageLicense.Text = LanguageStrings.FrmMain_License
            GroupControl11.Text = LanguageStrings.FrmMain_GroupControl1_ContactOption
            GroupControl8.Text = LanguageStrings.FrmMain_GroupControl8_CrmSettings
            GroupControl12.Text = LanguageStrings.FrmMain_GroupControl2_AktivityOption
            labelControl1.Text = LanguageStrings.FrmMain_labelControl1_ShowDuration
            LabelControl2.Text = LanguageStrings.FrmMain_LabelControl2_LeaveRow
            labelControl4.Text = LanguageStrings.FrmMain_labelControl4_WindowsPosition
            gbShortcut.Text = LanguageStrings.FrmMain_GroupControl10_DailingHelp
            GroupControl7.Text = LanguageStrings.FrmMain_GroupControl7_CallSettings
            cmdShortCut.Text = LanguageStrings.FrmMain_cmdShortCut_ShortcutAdd
            lblHotKey.Text = LanguageStrings.FrmMain_LblHotkey_Text
            ' FormatWith receives vbNewLine, so any placeholder in the resource text becomes a
            ' line break and the help text spans several lines; chkShortCutEnable below uses the
            ' same pattern.
            LabelControl6.Text = LanguageStrings.FrmMain_LabelControl6_ShortcutHelp.FormatWith(vbNewLine)
            labelControl3.Text = LanguageStrings.FrmMain_labelControl3_ShowSpeed
            GroupControl6.Text = LanguageStrings.FrmMain_License
            GroupControl3.Text = LanguageStrings.FrmMain_GroupControl3_SelectDriver
            GroupControlTK.Text = LanguageStrings.SearchSettings
            GroupControlDialinghelp.Text = LanguageStrings.DialinghelpSettings
            GroupControl5.Text = LanguageStrings.FrmMain_GroupControl5_AddMsns
            OpenMsgIndexingCompletedCheckEdit.Text = LanguageStrings.FrmMain_ShowMessageWhenFinished
            OpenMsgIndexingCompletedCheckEditCRM.Text = LanguageStrings.FrmMain_ShowMessageWhenFinished
            lblInfoCRMAuth.Text = LanguageStrings.FrmMain_InfoCRMAuth
            GroupControl13.Text = LanguageStrings.FrmMain_DailinghelpSearchCloseOptions
            chkfrmCallCloseWhenCallFinished.Text = LanguageStrings.FrmMain_CloseDailinghelpWhenCallFinished
            chkCloseSearch.Text = LanguageStrings.FrmMain_CloseSearch
            cmdCrmIndexing.Text = LanguageStrings.IndexContactsNow
            cmdIndexingContacts.Text = LanguageStrings.IndexContactsNow
            CheckEditCreateMailOnCall.Text = LanguageStrings.FrmMain_checkeditCreateEMailOnCall
            CRMOpenContactCheckEdit.Text = LanguageStrings.FrmMain_CrmOpenContact_CheckEdit_OpenContact
            CRMCreateContactCheckEdit.Text = LanguageStrings.FrmMain_CrmCreateContactCheckEdit_CreateContact
            lblInfoCRMAuth.Text = LanguageStrings.FrmMain_InfoCRMAuth
            CheckEditOpenCRMWithIE.Text = LanguageStrings.FrmMain_CheckEditOpenCRMWithIE
            XtraTabPageAdditionalSettings.Text = LanguageStrings.FrmMain_TabPageAdditionSettings

            SimpleButtonResetContactSettings.Text = LanguageStrings.FrmMain_ResetContactSettings
            NullRemoveCheckEdit.Text = LanguageStrings.FrmMain_NullRemoveCheckEdit_DelNull
            NullAddCheckEdit.Text = LanguageStrings.FrmMain_NullAddCheckEdit_AddNull
            ' This label shows the same caption as NullAddCheckEdit.
            LabelControl10.Text = LanguageStrings.FrmMain_NullAddCheckEdit_AddNull
            ' The tooltip wraps the dialing help text in parentheses after the product name, for
            ' example "(TordeZa " followed by that text and ")".
            LabelControl10.ToolTip = String.Format("(TordeZa {0})", LanguageStrings.FrmCall_Dialinghelp)
            chkShortCutEnable.Text = LanguageStrings.FrmMain_chkShortCutEnable_ShortcutEnable.FormatWith(vbNewLine)
            XtraTabPageAdditionalSettings.Text = LanguageStrings.FrmMain_TabPageAdditionSettings
            CheckEditSHowAdditionalSettings.Text = LanguageStrings.FRMMain_SowAditionalSettings
            CheckEditOpenJournalOnOutgoingCall.Text = LanguageStrings.FMRMain_ShowCallsOnOutgoing
            CheckEditOpenJournalOnOutgoingCall.ToolTip = LanguageStrings.OpenCreateJournalOutgoingCalls
            CheckEditOpenContactOnOutGoingCalls.Text = LanguageStrings.OpenCreateContactOutgoingCalls
            CheckEditOpenContactOnOutGoingCalls.ToolTip = LanguageStrings.OpenCreateContactOutgoingCalls
            CheckEditAddNullContacts.Text = LanguageStrings.FRMMain_ContactOnNull
            CheckEditAddNullJournalEntries.Text = LanguageStrings.FRMMain_JournalOnNull
            CheckEditAddNullDurationContacts.Text = LanguageStrings.FRMMain_ContactOnNull
            LabelControlSamContactSignal.Text = LanguageStrings.FRMMain_TimeSameSignal
            CheckEditShowDuration.Text = LanguageStrings.FRMMain_ShowDuration
            lblCatNameOut.Text = LanguageStrings.lblCatNameOut
            lblCatNameIn.Text = LanguageStrings.lblCatNameIn
            CheckEditAddCategoriesJournalentry.Text = LanguageStrings.AddCategoriesJournalFromContact
            CheckEditUseAlternateDialinghelp.Text = LanguageStrings.UseAlternatDialinghelp
            CheckEditSyncEyeryHour.Text = LanguageStrings.FRMMain_AutoSync
            CheckEditUseMultipleContacts.Text = LanguageStrings.FRMShowMultipleMonitors
            GroupControlAdditionalSettingsContacts.Text = LanguageStrings.Globals_Contacts
            ' Buttons are matched by their Name, so a button whose name is not listed keeps its
            ' designer hint, and a renamed button silently loses its translation.
            For Each button In AlertControl1.Buttons
                Select Case button.name
                    Case "alertButtonContact"
                        button.hint = LanguageStrings.OpenCreateContact
                    Case "alertButtonJournal"
                        button.hint = LanguageStrings.OpenCreateJournal
                    Case "alertButtonCall"
                        button.hint = LanguageStrings.FrmMain_AlertControl_GetCall
                    Case "alertButtonCallDrop"
                        button.hint = LanguageStrings.FrmMain_AlertControl_DelCall
                    Case "alertButtonEmail"
                        button.hint = LanguageStrings.CreateMail
                    Case "alertButtonTask"
                        button.hint = LanguageStrings.OpenCreateTask
                    Case "alertButtonOITask"
                        button.hint = LanguageStrings.OpenCreateOITask
                        ' The OI task button is only ever made visible here, when
                        ' Helper.IsElledexInstalled returns True; otherwise its visibility is left
                        ' as the designer set it and is never forced to False.
                        If Helper.IsElledexInstalled() Then button.Visible = True
                    Case "alertButtonRedirect"
                        button.hint = LanguageStrings.Redirect
                End Select
            Next

            ' These tooltips only add hints to the input fields; the two journal category boxes,
            ' incoming and outgoing, share one explanatory string.
            TextEditIPPABX.ToolTip = LanguageStrings.OnlyEnterIfThereAreProblemsDuringStartup
            TextEditJournalCatigorieToAddIn.ToolTip = LanguageStrings.CategorieWhichShouldAddedToNewJournalEntries
            TextEditJournalCatigorieToAddOut.ToolTip = LanguageStrings.CategorieWhichShouldAddedToNewJournalEntries
            CheckEditAutoSync.Text = LanguageStrings.FRMMain_AutoSync
            CheckEditMultipleMonitors.Text = LanguageStrings.FRMShowMultipleMonitors
            CheckEditCreateTask.Text = LanguageStrings.OpenCreateTaskOnCall

            GroupControl15.Text = LanguageStrings.FrmMain_GroupControl15
            ToolStripMenuItemCheckForUpdates.Text = LanguageStrings.CheckForUpdates
            LabelControl8.Text = LanguageStrings.RestartTAPIeveryXhours
            InterneRufnummerCheckEdit.Text = LanguageStrings.FrmMain_InterneRufnummerCheckEdit_AllowInternNumbers
            cmdLoadNetworkLicense.Text = LanguageStrings.LoadNetworkLicense
            RedirectToolStripMenuItem.Text = LanguageStrings.Redirect
            CheckEditIndexGAL.Text = LanguageStrings.IndexGAL
            ToolStripMenuItemRemoveAllFolders.Text = LanguageStrings.ToolStripMenuItemRemoveAllFolders
        Catch ex As Exception
            ' The exception is logged with this form as context; the error does not go past this
            ' method, so the caller continues as if translation had finished.
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Initializes all allert properties
    ''' </summary>
    Private Sub InitAllertProperties()
        ' One Array variable is reused for both enums; it only carries the value list of the
        ' current loop.
        Dim enumValues As Array
        Try
            'Translate FormPositions and FormSpeeds
            enumValues = [Enum].GetValues(GetType(AlertFormDisplaySpeed))
            For Each displaySpeed As AlertFormDisplaySpeed In enumValues
                ' Each enum member becomes an item whose caption is its ToString name and whose
                ' value is the member itself, so the selected item maps straight back to an
                ' AlertFormDisplaySpeed. Items are appended rather than replaced, so running this
                ' method twice would list every value twice.
                icbFormDisplaySpeed.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(displaySpeed.ToString(), displaySpeed))
            Next

            enumValues = [Enum].GetValues(GetType(AlertFormLocation))
            For Each location As AlertFormLocation In enumValues
                ' Same pattern for AlertFormLocation, in the order Enum.GetValues returns the
                ' members.
                icbFormLocation.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(location.ToString, location))
            Next
        Catch ex As System.Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Initializes the form and shows either the CRM or the Outlook tab
    ''' </summary>
    Private Sub InitForm()
        Try
            With XtraTabControl1
                ' Any nonzero Config.CRM keeps the CRM page and drops the Outlook page. Zero does
                ' the reverse. In both branches the kept page is also selected, so the form opens
                ' on it.
                If Config.CRM <> 0 Then
                    .TabPages.Add(XtraTabPageCRM)
                    .TabPages.Remove(XtraTabPageOutlook)
                    .SelectedTabPage = XtraTabPageCRM
                Else
                    .TabPages.Remove(XtraTabPageCRM)
                    .TabPages.Add(XtraTabPageOutlook)
                    .SelectedTabPage = XtraTabPageOutlook
                End If
            End With

            ' This inner Try isolates the journal folder read: if it fails, the tab choice above
            ' is already done, and the option handler and flagOpen below still run.
            Try
                With Config.AppConfigValues
                    ' The path comes from the FolderPath column of the first row of the
                    ' Journalfolder table. The null check only guards a missing table; a table
                    ' with no rows makes Rows(0) throw, which the inner handler logs while
                    ' txtJournalFolder keeps its text.
                    If Not .IsJournalfolderNull Then txtJournalFolder.Text = .Journalfolder.Rows(0).Item("FolderPath")
                End With
            Catch ex As Exception
                Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
            End Try

            ' The options that follow the contact and journal choices are set as the saved values say.
            Options_CheckedChanged(Me, EventArgs.Empty)
            ' Set only after the handler call above; if anything earlier in the outer Try throws,
            ' this line is skipped and flagOpen keeps its previous value.
            flagOpen = True
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the telephony interface from the saved TAPI flag. There is no Try here, so an
    ''' exception from either initializer reaches the caller, and the closing log line for that
    ''' branch is not written.
    ''' </summary>
    Private Sub InitalizeTK()
        If Config.AppConfigValues.TAPI = False Then
            Logging.AddLog("Initalisiere CAPI ...", True)
            ' In the CAPI branch the CAPI check box is ticked after a successful start, so the
            ' settings page reflects the interface actually in use.
            CAPI_Initialize()
            CapiCheckEdit.Checked = True
            Logging.AddLog("CAPI initalisiert.", True)
        Else
            Logging.AddLog("Initalisiere TAPI (1) ...", True)
            ' In the TAPI branch CapiCheckEdit is not touched and keeps whatever state it already
            ' had.
            TAPI_Initialize(False)
            Logging.AddLog("TAPI (1) initalisiert.", True)
        End If
    End Sub
#End Region

End Class
