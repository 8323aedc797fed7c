Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class LanguageStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TordeZa.LanguageStrings", GetType(LanguageStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property ActivateAVMLine() As String
            Get
                Return ResourceManager.GetString("ActivateAVMLine", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property AddCategoriesJournalFromContact() As String
            Get
                Return ResourceManager.GetString("AddCategoriesJournalFromContact", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property AutostartDisable() As String
            Get
                Return ResourceManager.GetString("AutostartDisable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property AutostartEnable() As String
            Get
                Return ResourceManager.GetString("AutostartEnable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property AutostartKannNichtDeaktiviertWerdenAdminFragen() As String
            Get
                Return ResourceManager.GetString("AutostartKannNichtDeaktiviertWerdenAdminFragen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Business2TelephoneNumber() As String
            Get
                Return ResourceManager.GetString("Business2TelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BusinessTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("BusinessTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CallbackTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("CallbackTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CallMake() As String
            Get
                Return ResourceManager.GetString("CallMake", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CarTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("CarTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CategorieWhichShouldAddedToNewJournalEntries() As String
            Get
                Return ResourceManager.GetString("CategorieWhichShouldAddedToNewJournalEntries", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CheckForUpdates() As String
            Get
                Return ResourceManager.GetString("CheckForUpdates", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Checking() As String
            Get
                Return ResourceManager.GetString("Checking", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ChooseOtherFolder() As String
            Get
                Return ResourceManager.GetString("ChooseOtherFolder", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ClosePhone() As String
            Get
                Return ResourceManager.GetString("ClosePhone", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ClosingTordeZa() As String
            Get
                Return ResourceManager.GetString("ClosingTordeZa", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CompanyMainTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("CompanyMainTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CreateMail() As String
            Get
                Return ResourceManager.GetString("CreateMail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CrmWorker_SeverUnavalible() As String
            Get
                Return ResourceManager.GetString("CrmWorker_SeverUnavalible", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CurrentInstalledVersion() As String
            Get
                Return ResourceManager.GetString("CurrentInstalledVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DialinghelpSettings() As String
            Get
                Return ResourceManager.GetString("DialinghelpSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DownloadingSetup() As String
            Get
                Return ResourceManager.GetString("DownloadingSetup", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Duration() As String
            Get
                Return ResourceManager.GetString("Duration", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EMail_Company() As String
            Get
                Return ResourceManager.GetString("EMail_Company", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EMail_Department() As String
            Get
                Return ResourceManager.GetString("EMail_Department", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EMail_JobTitle() As String
            Get
                Return ResourceManager.GetString("EMail_JobTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EMail_MobilTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("EMail_MobilTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EMail_Name() As String
            Get
                Return ResourceManager.GetString("EMail_Name", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EMail_NumberCallBack() As String
            Get
                Return ResourceManager.GetString("EMail_NumberCallBack", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EMail_Subject() As String
            Get
                Return ResourceManager.GetString("EMail_Subject", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Errorcouldnotbesaved() As String
            Get
                Return ResourceManager.GetString("Errorcouldnotbesaved", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ErrorCreateMail() As String
            Get
                Return ResourceManager.GetString("ErrorCreateMail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ErrorCreateSupportmail() As String
            Get
                Return ResourceManager.GetString("ErrorCreateSupportmail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ErrorLoadingConfigOrOutlookConect() As String
            Get
                Return ResourceManager.GetString("ErrorLoadingConfigOrOutlookConect", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Extension() As String
            Get
                Return ResourceManager.GetString("Extension", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ExtensionTooltip() As String
            Get
                Return ResourceManager.GetString("ExtensionTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FmrMain_CouldnotStartOl() As String
            Get
                Return ResourceManager.GetString("FmrMain_CouldnotStartOl", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FMRMain_ShowCallsOnOutgoing() As String
            Get
                Return ResourceManager.GetString("FMRMain_ShowCallsOnOutgoing", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FreewareTXT() As String
            Get
                Return ResourceManager.GetString("FreewareTXT", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FritzBoxActivate() As String
            Get
                Return ResourceManager.GetString("FritzBoxActivate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FritzBoxLoginHelp() As String
            Get
                Return ResourceManager.GetString("FritzBoxLoginHelp", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_BarStaticItemAnrufStatus_Callstatus() As String
            Get
                Return ResourceManager.GetString("FrmCall_BarStaticItemAnrufStatus_Callstatus", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_BarStaticItemAnrufStatusText_Connected() As String
            Get
                Return ResourceManager.GetString("FrmCall_BarStaticItemAnrufStatusText_Connected", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_BarStaticItemAnrufStatusText_Dialing() As String
            Get
                Return ResourceManager.GetString("FrmCall_BarStaticItemAnrufStatusText_Dialing", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_BarStaticItemAnrufStatusText_NoConnection() As String
            Get
                Return ResourceManager.GetString("FrmCall_BarStaticItemAnrufStatusText_NoConnection", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_BarStaticItemAnrufStatusText_Ringing() As String
            Get
                Return ResourceManager.GetString("FrmCall_BarStaticItemAnrufStatusText_Ringing", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_CmdDropCall_endCall() As String
            Get
                Return ResourceManager.GetString("FrmCall_CmdDropCall_endCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_CmdMakeCall_StartDialing() As String
            Get
                Return ResourceManager.GetString("FrmCall_CmdMakeCall_StartDialing", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmCall_Dialinghelp() As String
            Get
                Return ResourceManager.GetString("FrmCall_Dialinghelp", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmInfo_licInfoTXT() As String
            Get
                Return ResourceManager.GetString("FrmInfo_licInfoTXT", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmInfo_LinkLabel1_OnlyInFullVersionAvaliable() As String
            Get
                Return ResourceManager.GetString("FrmInfo_LinkLabel1_OnlyInFullVersionAvaliable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmInfo_MoreInfoHompage() As String
            Get
                Return ResourceManager.GetString("FrmInfo_MoreInfoHompage", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_AbbrechenToolStripMenuItem_Abort() As String
            Get
                Return ResourceManager.GetString("FrmMain_AbbrechenToolStripMenuItem_Abort", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_AddFolder() As String
            Get
                Return ResourceManager.GetString("FrmMain_AddFolder", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_AlertControl_DelCall() As String
            Get
                Return ResourceManager.GetString("FrmMain_AlertControl_DelCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_AlertControl_GetCall() As String
            Get
                Return ResourceManager.GetString("FrmMain_AlertControl_GetCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_AllData() As String
            Get
                Return ResourceManager.GetString("FrmMain_AllData", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FRMMain_AutoSync() As String
            Get
                Return ResourceManager.GetString("FRMMain_AutoSync", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CapiCheckEdit_CapiEnable() As String
            Get
                Return ResourceManager.GetString("FrmMain_CapiCheckEdit_CapiEnable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CheckEdit_NoJournal() As String
            Get
                Return ResourceManager.GetString("FrmMain_CheckEdit_NoJournal", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_checkeditCreateEMailOnCall() As String
            Get
                Return ResourceManager.GetString("FrmMain_checkeditCreateEMailOnCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CheckEditOpenCRMWithIE() As String
            Get
                Return ResourceManager.GetString("FrmMain_CheckEditOpenCRMWithIE", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_chkHotKeyAlt_Alt() As String
            Get
                Return ResourceManager.GetString("FrmMain_chkHotKeyAlt_Alt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_chkHotKeyShift_Shift() As String
            Get
                Return ResourceManager.GetString("FrmMain_chkHotKeyShift_Shift", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_chkHotKeyStrg_Strg() As String
            Get
                Return ResourceManager.GetString("FrmMain_chkHotKeyStrg_Strg", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_chkHotKeyWin_Windows() As String
            Get
                Return ResourceManager.GetString("FrmMain_chkHotKeyWin_Windows", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_chkKeineTelefonaktivität_NoAktivity() As String
            Get
                Return ResourceManager.GetString("FrmMain_chkKeineTelefonaktivität_NoAktivity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_chkShortCutEnable_ShortcutEnable() As String
            Get
                Return ResourceManager.GetString("FrmMain_chkShortCutEnable_ShortcutEnable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CloseDailinghelpWhenCallFinished() As String
            Get
                Return ResourceManager.GetString("FrmMain_CloseDailinghelpWhenCallFinished", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CloseSearch() As String
            Get
                Return ResourceManager.GetString("FrmMain_CloseSearch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_cmdBuy_BuyPhone() As String
            Get
                Return ResourceManager.GetString("FrmMain_cmdBuy_BuyPhone", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CmdJournal_JournalFolder() As String
            Get
                Return ResourceManager.GetString("FrmMain_CmdJournal_JournalFolder", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_cmdLizenzCheck_CheckLicense() As String
            Get
                Return ResourceManager.GetString("FrmMain_cmdLizenzCheck_CheckLicense", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CmdOpenLic_OpenLicense() As String
            Get
                Return ResourceManager.GetString("FrmMain_CmdOpenLic_OpenLicense", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CmdSaveLic_SaveLicense() As String
            Get
                Return ResourceManager.GetString("FrmMain_CmdSaveLic_SaveLicense", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_cmdShortCut_ShortcutAdd() As String
            Get
                Return ResourceManager.GetString("FrmMain_cmdShortCut_ShortcutAdd", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CmdSimulateCall_Text() As String
            Get
                Return ResourceManager.GetString("FrmMain_CmdSimulateCall_Text", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CompanySearchCheckEdit_CompanySearchEnable() As String
            Get
                Return ResourceManager.GetString("FrmMain_CompanySearchCheckEdit_CompanySearchEnable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ContactFolderAlreadyAdded() As String
            Get
                Return ResourceManager.GetString("FrmMain_ContactFolderAlreadyAdded", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FRMMain_ContactOnNull() As String
            Get
                Return ResourceManager.GetString("FRMMain_ContactOnNull", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ContactsIndexing() As String
            Get
                Return ResourceManager.GetString("FrmMain_ContactsIndexing", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ContactsIndexingNow() As String
            Get
                Return ResourceManager.GetString("FrmMain_ContactsIndexingNow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CouldTakeLonger() As String
            Get
                Return ResourceManager.GetString("FrmMain_CouldTakeLonger", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CreateContactCheckEdit_Txt() As String
            Get
                Return ResourceManager.GetString("FrmMain_CreateContactCheckEdit_Txt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmCaption() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmCaption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmCreateCallItemCheckEdit_CreateCall() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmCreateCallItemCheckEdit_CreateCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmCreateContactCheckEdit_CreateContact() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmCreateContactCheckEdit_CreateContact", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmDomainLabel_Text() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmDomainLabel_Text", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmDomainTextEdit_EnterDomain() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmDomainTextEdit_EnterDomain", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmOpenCallItemCheckEdit_OpenCall() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmOpenCallItemCheckEdit_OpenCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmOpenContact_CheckEdit_OpenContact() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmOpenContact_CheckEdit_OpenContact", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmOrganisationLabel_CrmOrganisation() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmOrganisationLabel_CrmOrganisation", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmOrganisationTextEdit_OrganisationWhenV4() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmOrganisationTextEdit_OrganisationWhenV4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_CrmPathLabel_CrmServerPath() As String
            Get
                Return ResourceManager.GetString("FrmMain_CrmPathLabel_CrmServerPath", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_crmPathTextEdit_enterCrmPath() As String
            Get
                Return ResourceManager.GetString("FrmMain_crmPathTextEdit_enterCrmPath", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_DailinghelpSearchCloseOptions() As String
            Get
                Return ResourceManager.GetString("FrmMain_DailinghelpSearchCloseOptions", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_DatagridView2_OnlyInFullVersion() As String
            Get
                Return ResourceManager.GetString("FrmMain_DatagridView2_OnlyInFullVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_Day() As String
            Get
                Return ResourceManager.GetString("FrmMain_Day", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_Days() As String
            Get
                Return ResourceManager.GetString("FrmMain_Days", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_DeleteFolder() As String
            Get
                Return ResourceManager.GetString("FrmMain_DeleteFolder", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_EnterLicense() As String
            Get
                Return ResourceManager.GetString("FrmMain_EnterLicense", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_FolderPathDatagridViewTextBoxColumn_Folder() As String
            Get
                Return ResourceManager.GetString("FrmMain_FolderPathDatagridViewTextBoxColumn_Folder", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_FolderPathDatagridViewTextBoxColumn_ProfileName() As String
            Get
                Return ResourceManager.GetString("FrmMain_FolderPathDatagridViewTextBoxColumn_ProfileName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_FreewareFunctions() As String
            Get
                Return ResourceManager.GetString("FrmMain_FreewareFunctions", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl1_ContactOption() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl1_ContactOption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl10_DailingHelp() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl10_DailingHelp", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl15() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl15", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl2_AktivityOption() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl2_AktivityOption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl3_SelectDriver() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl3_SelectDriver", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMAin_GroupControl4_AdditionalSettings() As String
            Get
                Return ResourceManager.GetString("FrmMAin_GroupControl4_AdditionalSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl5_AddMsns() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl5_AddMsns", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl7_CallSettings() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl7_CallSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl8_CrmSettings() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl8_CrmSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_GroupControl9_CheckSettings() As String
            Get
                Return ResourceManager.GetString("FrmMain_GroupControl9_CheckSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_IndexingCompleted() As String
            Get
                Return ResourceManager.GetString("FrmMain_IndexingCompleted", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_InfoCRMAuth() As String
            Get
                Return ResourceManager.GetString("FrmMain_InfoCRMAuth", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_InterneRufnummerCheckEdit_AllowInternNumbers() As String
            Get
                Return ResourceManager.GetString("FrmMain_InterneRufnummerCheckEdit_AllowInternNumbers", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_Journal() As String
            Get
                Return ResourceManager.GetString("FrmMain_Journal", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_JournalChckEdit_JournalCreate() As String
            Get
                Return ResourceManager.GetString("FrmMain_JournalChckEdit_JournalCreate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FRMMain_JournalOnNull() As String
            Get
                Return ResourceManager.GetString("FRMMain_JournalOnNull", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_JournalOpenCheckEdit_JournalCreateAndOpen() As String
            Get
                Return ResourceManager.GetString("FrmMain_JournalOpenCheckEdit_JournalCreateAndOpen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_Label1_Status() As String
            Get
                Return ResourceManager.GetString("FrmMain_Label1_Status", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_labelControl1_ShowDuration() As String
            Get
                Return ResourceManager.GetString("FrmMain_labelControl1_ShowDuration", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LabelControl2_LeaveRow() As String
            Get
                Return ResourceManager.GetString("FrmMain_LabelControl2_LeaveRow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_labelControl3_ShowSpeed() As String
            Get
                Return ResourceManager.GetString("FrmMain_labelControl3_ShowSpeed", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_labelControl4_WindowsPosition() As String
            Get
                Return ResourceManager.GetString("FrmMain_labelControl4_WindowsPosition", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LabelControl5_IncommingNumber() As String
            Get
                Return ResourceManager.GetString("FrmMain_LabelControl5_IncommingNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LabelControl6_ShortcutHelp() As String
            Get
                Return ResourceManager.GetString("FrmMain_LabelControl6_ShortcutHelp", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LblHotkey_Text() As String
            Get
                Return ResourceManager.GetString("FrmMain_LblHotkey_Text", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LblLic_LicenseError() As String
            Get
                Return ResourceManager.GetString("FrmMain_LblLic_LicenseError", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LblLic_LicenseUserCount() As String
            Get
                Return ResourceManager.GetString("FrmMain_LblLic_LicenseUserCount", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LblLic_testLicenseDays() As String
            Get
                Return ResourceManager.GetString("FrmMain_LblLic_testLicenseDays", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LblLic_testLicenseEnd() As String
            Get
                Return ResourceManager.GetString("FrmMain_LblLic_testLicenseEnd", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_lblStatus_NoConnection() As String
            Get
                Return ResourceManager.GetString("FrmMain_lblStatus_NoConnection", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_License() As String
            Get
                Return ResourceManager.GetString("FrmMain_License", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LicenseEnd() As String
            Get
                Return ResourceManager.GetString("FrmMain_LicenseEnd", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LizenzCodeLabel_LicenseCode() As String
            Get
                Return ResourceManager.GetString("FrmMain_LizenzCodeLabel_LicenseCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_LizenzLabel_LicenseName() As String
            Get
                Return ResourceManager.GetString("FrmMain_LizenzLabel_LicenseName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_MenuItemExit_Close() As String
            Get
                Return ResourceManager.GetString("FrmMain_MenuItemExit_Close", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_Monitor() As String
            Get
                Return ResourceManager.GetString("FrmMain_Monitor", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_MonitorLabelControl_Modus() As String
            Get
                Return ResourceManager.GetString("FrmMain_MonitorLabelControl_Modus", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_MSNNameDataGridViewTextBoxColumn_MsnName() As String
            Get
                Return ResourceManager.GetString("FrmMain_MSNNameDataGridViewTextBoxColumn_MsnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_NullAddCheckEdit_AddNull() As String
            Get
                Return ResourceManager.GetString("FrmMain_NullAddCheckEdit_AddNull", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_NullRemoveCheckEdit_DelNull() As String
            Get
                Return ResourceManager.GetString("FrmMain_NullRemoveCheckEdit_DelNull", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_NumberCountMin5() As String
            Get
                Return ResourceManager.GetString("FrmMain_NumberCountMin5", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_OpenContactinOLCheckEdit_OpenContact() As String
            Get
                Return ResourceManager.GetString("FrmMain_OpenContactinOLCheckEdit_OpenContact", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_OpenFalseContactCheckEdit_NoBreaks() As String
            Get
                Return ResourceManager.GetString("FrmMain_OpenFalseContactCheckEdit_NoBreaks", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_OpenFalseContactCheckEdit_OnlyMonitor() As String
            Get
                Return ResourceManager.GetString("FrmMain_OpenFalseContactCheckEdit_OnlyMonitor", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_OpenTelephoneAktivity() As String
            Get
                Return ResourceManager.GetString("FrmMain_OpenTelephoneAktivity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_OwnerCheckEdit_Owner() As String
            Get
                Return ResourceManager.GetString("FrmMain_OwnerCheckEdit_Owner", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ResetContactSettings() As String
            Get
                Return ResourceManager.GetString("FrmMain_ResetContactSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_SaveXML() As String
            Get
                Return ResourceManager.GetString("FrmMain_SaveXML", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_SelectTAPILine() As String
            Get
                Return ResourceManager.GetString("FrmMain_SelectTAPILine", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_SelectXML() As String
            Get
                Return ResourceManager.GetString("FrmMain_SelectXML", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_SelectXMLError() As String
            Get
                Return ResourceManager.GetString("FrmMain_SelectXMLError", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_Settings() As String
            Get
                Return ResourceManager.GetString("FrmMain_Settings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ShortcutRegistered() As String
            Get
                Return ResourceManager.GetString("FrmMain_ShortcutRegistered", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ShortcutSelectKey() As String
            Get
                Return ResourceManager.GetString("FrmMain_ShortcutSelectKey", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FRMMain_ShowDuration() As String
            Get
                Return ResourceManager.GetString("FRMMain_ShowDuration", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ShowLastCall() As String
            Get
                Return ResourceManager.GetString("FrmMain_ShowLastCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ShowMessageWhenFinished() As String
            Get
                Return ResourceManager.GetString("FrmMain_ShowMessageWhenFinished", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_SignalizingNumberMaxAllxS() As String
            Get
                Return ResourceManager.GetString("FrmMain_SignalizingNumberMaxAllxS", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FRMMain_SowAditionalSettings() As String
            Get
                Return ResourceManager.GetString("FRMMain_SowAditionalSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_TabPageAdditionSettings() As String
            Get
                Return ResourceManager.GetString("FrmMain_TabPageAdditionSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_TAPICheckEdit_TapiEnable() As String
            Get
                Return ResourceManager.GetString("FrmMain_TAPICheckEdit_TapiEnable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FRMMain_TimeSameSignal() As String
            Get
                Return ResourceManager.GetString("FRMMain_TimeSameSignal", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ToolStripClose_Close() As String
            Get
                Return ResourceManager.GetString("FrmMain_ToolStripClose_Close", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ToolStripMenuItemAnruf_NewCall() As String
            Get
                Return ResourceManager.GetString("FrmMain_ToolStripMenuItemAnruf_NewCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ToolStripMenuItemNummerSuchen_SearchNumber() As String
            Get
                Return ResourceManager.GetString("FrmMain_ToolStripMenuItemNummerSuchen_SearchNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_ToolStripSave_SaveAndClose() As String
            Get
                Return ResourceManager.GetString("FrmMain_ToolStripSave_SaveAndClose", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_TxtLicense() As String
            Get
                Return ResourceManager.GetString("FrmMain_TxtLicense", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_Version() As String
            Get
                Return ResourceManager.GetString("FrmMain_Version", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_XtraTabPage2_TelephoneOption() As String
            Get
                Return ResourceManager.GetString("FrmMain_XtraTabPage2_TelephoneOption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_XtraTabPage3_GraphicOption() As String
            Get
                Return ResourceManager.GetString("FrmMain_XtraTabPage3_GraphicOption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_XtraTabPageCrm_CrmOption() As String
            Get
                Return ResourceManager.GetString("FrmMain_XtraTabPageCrm_CrmOption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMain_XtraTabPageOutlook_OlOptions() As String
            Get
                Return ResourceManager.GetString("FrmMain_XtraTabPageOutlook_OlOptions", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMainTapi_CouldNotOpenTapi() As String
            Get
                Return ResourceManager.GetString("FrmMainTapi_CouldNotOpenTapi", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMainTapi_PleaseAlterSystemSettings() As String
            Get
                Return ResourceManager.GetString("FrmMainTapi_PleaseAlterSystemSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmMainTapi_PleaseAlterSystemSettingsFirstTime() As String
            Get
                Return ResourceManager.GetString("FrmMainTapi_PleaseAlterSystemSettingsFirstTime", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FrmSearch_CmdSuche() As String
            Get
                Return ResourceManager.GetString("FrmSearch_CmdSuche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FRMShowMultipleMonitors() As String
            Get
                Return ResourceManager.GetString("FRMShowMultipleMonitors", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_AlwaysForeground() As String
            Get
                Return ResourceManager.GetString("Global_AlwaysForeground", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_City() As String
            Get
                Return ResourceManager.GetString("Global_City", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_EMail() As String
            Get
                Return ResourceManager.GetString("Global_EMail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_InternCall() As String
            Get
                Return ResourceManager.GetString("Global_InternCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_NoContacts() As String
            Get
                Return ResourceManager.GetString("Global_NoContacts", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_Phonecall() As String
            Get
                Return ResourceManager.GetString("Global_Phonecall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_ReinstallPhone() As String
            Get
                Return ResourceManager.GetString("Global_ReinstallPhone", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_ReinstallPhoneHeader() As String
            Get
                Return ResourceManager.GetString("Global_ReinstallPhoneHeader", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_Search() As String
            Get
                Return ResourceManager.GetString("Global_Search", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_Street() As String
            Get
                Return ResourceManager.GetString("Global_Street", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Global_UnknownNumber() As String
            Get
                Return ResourceManager.GetString("Global_UnknownNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Globals_Contact() As String
            Get
                Return ResourceManager.GetString("Globals_Contact", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Globals_Contacts() As String
            Get
                Return ResourceManager.GetString("Globals_Contacts", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Home2TelephoneNumber() As String
            Get
                Return ResourceManager.GetString("Home2TelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property HomeTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("HomeTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property HtmlGoYello() As String
            Get
                Return ResourceManager.GetString("HtmlGoYello", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property HTMLMSN() As String
            Get
                Return ResourceManager.GetString("HTMLMSN", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property IncomingCall() As String
            Get
                Return ResourceManager.GetString("IncomingCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property IncomingCalls() As String
            Get
                Return ResourceManager.GetString("IncomingCalls", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property IndexContactsNow() As String
            Get
                Return ResourceManager.GetString("IndexContactsNow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property IndexGAL() As String
            Get
                Return ResourceManager.GetString("IndexGAL", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property InternErrorXMLSelectionContactAdmin() As String
            Get
                Return ResourceManager.GetString("InternErrorXMLSelectionContactAdmin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ISDNNumber() As String
            Get
                Return ResourceManager.GetString("ISDNNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LanguageCode() As String
            Get
                Return ResourceManager.GetString("LanguageCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LastCalls() As String
            Get
                Return ResourceManager.GetString("LastCalls", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property lblCatNameIn() As String
            Get
                Return ResourceManager.GetString("lblCatNameIn", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property lblCatNameOut() As String
            Get
                Return ResourceManager.GetString("lblCatNameOut", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LicenseExpiredNetworkUser() As String
            Get
                Return ResourceManager.GetString("LicenseExpiredNetworkUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LicenseExpiredToManyUser() As String
            Get
                Return ResourceManager.GetString("LicenseExpiredToManyUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LicSupportInfo() As String
            Get
                Return ResourceManager.GetString("LicSupportInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoadNetworkLicense() As String
            Get
                Return ResourceManager.GetString("LoadNetworkLicense", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoginData() As String
            Get
                Return ResourceManager.GetString("LoginData", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoginEnterUserAndPassword() As String
            Get
                Return ResourceManager.GetString("LoginEnterUserAndPassword", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoginEntrYourExtension() As String
            Get
                Return ResourceManager.GetString("LoginEntrYourExtension", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoginInfos() As String
            Get
                Return ResourceManager.GetString("LoginInfos", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoginNotOKReEnterLogin() As String
            Get
                Return ResourceManager.GetString("LoginNotOKReEnterLogin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoginPassword() As String
            Get
                Return ResourceManager.GetString("LoginPassword", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LoginUser() As String
            Get
                Return ResourceManager.GetString("LoginUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MissingCalls() As String
            Get
                Return ResourceManager.GetString("MissingCalls", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MobilTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("MobilTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MultipleContacts() As String
            Get
                Return ResourceManager.GetString("MultipleContacts", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MultipleContacts2() As String
            Get
                Return ResourceManager.GetString("MultipleContacts2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MW33HelperNumberHelper_HowToAddNumber() As String
            Get
                Return ResourceManager.GetString("MW33HelperNumberHelper_HowToAddNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NetworkConfigDeactivateUser() As String
            Get
                Return ResourceManager.GetString("NetworkConfigDeactivateUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NetworkConfigLoadSuccess() As String
            Get
                Return ResourceManager.GetString("NetworkConfigLoadSuccess", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NewVersionAvailable() As String
            Get
                Return ResourceManager.GetString("NewVersionAvailable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoContactToDail() As String
            Get
                Return ResourceManager.GetString("NoContactToDail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoInternetConnection() As String
            Get
                Return ResourceManager.GetString("NoInternetConnection", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoProfile() As String
            Get
                Return ResourceManager.GetString("NoProfile", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NotreachedCalls() As String
            Get
                Return ResourceManager.GetString("NotreachedCalls", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Number() As String
            Get
                Return ResourceManager.GetString("Number", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OLWorkerItem_CheckProfile() As String
            Get
                Return ResourceManager.GetString("OLWorkerItem_CheckProfile", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OlWorkerItem_From() As String
            Get
                Return ResourceManager.GetString("OlWorkerItem_From", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OlWorkerItem_GoYellow() As String
            Get
                Return ResourceManager.GetString("OlWorkerItem_GoYellow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OlWorkerItem_To() As String
            Get
                Return ResourceManager.GetString("OlWorkerItem_To", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OnlyEnterIfThereAreProblemsDuringStartup() As String
            Get
                Return ResourceManager.GetString("OnlyEnterIfThereAreProblemsDuringStartup", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Open_Create() As String
            Get
                Return ResourceManager.GetString("Open_Create", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OpenCreateContact() As String
            Get
                Return ResourceManager.GetString("OpenCreateContact", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OpenCreateContactOutgoingCalls() As String
            Get
                Return ResourceManager.GetString("OpenCreateContactOutgoingCalls", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OpenCreateJournal() As String
            Get
                Return ResourceManager.GetString("OpenCreateJournal", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OpenCreateJournalOutgoingCalls() As String
            Get
                Return ResourceManager.GetString("OpenCreateJournalOutgoingCalls", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OpenCreateOITask() As String
            Get
                Return ResourceManager.GetString("OpenCreateOITask", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OpenCreateTask() As String
            Get
                Return ResourceManager.GetString("OpenCreateTask", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OpenCreateTaskOnCall() As String
            Get
                Return ResourceManager.GetString("OpenCreateTaskOnCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OtherTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("OtherTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OutgoingCall() As String
            Get
                Return ResourceManager.GetString("OutgoingCall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property OutgoingCalls() As String
            Get
                Return ResourceManager.GetString("OutgoingCalls", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PagerNumber() As String
            Get
                Return ResourceManager.GetString("PagerNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PhoneException_CurrentSoftware() As String
            Get
                Return ResourceManager.GetString("PhoneException_CurrentSoftware", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PhoneException_MailDescribe() As String
            Get
                Return ResourceManager.GetString("PhoneException_MailDescribe", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PhoneException_MailDescribe_End() As String
            Get
                Return ResourceManager.GetString("PhoneException_MailDescribe_End", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PhoneException_MailDescribe_Start() As String
            Get
                Return ResourceManager.GetString("PhoneException_MailDescribe_Start", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PhoneException_PABX() As String
            Get
                Return ResourceManager.GetString("PhoneException_PABX", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PhoneException_SupportRequest() As String
            Get
                Return ResourceManager.GetString("PhoneException_SupportRequest", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PleaseWait() As String
            Get
                Return ResourceManager.GetString("PleaseWait", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PrimaryTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("PrimaryTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property RadioTelephoneNumber() As String
            Get
                Return ResourceManager.GetString("RadioTelephoneNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Redirect() As String
            Get
                Return ResourceManager.GetString("Redirect", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Refresh() As String
            Get
                Return ResourceManager.GetString("Refresh", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ResetLayout() As String
            Get
                Return ResourceManager.GetString("ResetLayout", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property RestartTAPIeveryXhours() As String
            Get
                Return ResourceManager.GetString("RestartTAPIeveryXhours", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SearchSettings() As String
            Get
                Return ResourceManager.GetString("SearchSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SendMail_SecretData() As String
            Get
                Return ResourceManager.GetString("SendMail_SecretData", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SkipSignalizingNumber() As String
            Get
                Return ResourceManager.GetString("SkipSignalizingNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property StartingTordeZa() As String
            Get
                Return ResourceManager.GetString("StartingTordeZa", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Task() As String
            Get
                Return ResourceManager.GetString("Task", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TaskAlreadyCreated() As String
            Get
                Return ResourceManager.GetString("TaskAlreadyCreated", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TaskOI() As String
            Get
                Return ResourceManager.GetString("TaskOI", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Time() As String
            Get
                Return ResourceManager.GetString("Time", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripMenuItemRemoveAllFolders() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemRemoveAllFolders", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdatingFinished() As String
            Get
                Return ResourceManager.GetString("UpdatingFinished", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdatingTordeZa() As String
            Get
                Return ResourceManager.GetString("UpdatingTordeZa", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UseAlternatDialinghelp() As String
            Get
                Return ResourceManager.GetString("UseAlternatDialinghelp", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UseAlternateFritzBoxLogin() As String
            Get
                Return ResourceManager.GetString("UseAlternateFritzBoxLogin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UseAlternateFritzBoxLoginTooltip() As String
            Get
                Return ResourceManager.GetString("UseAlternateFritzBoxLoginTooltip", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
