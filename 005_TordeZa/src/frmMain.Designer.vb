Imports DevExpress.XtraEditors

Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough(), System.STAThread()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CRMPathLabel As System.Windows.Forms.Label
        Dim CRMDomainLabel As System.Windows.Forms.Label
        Dim CRMOrganisationLabel As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim AlertButton48 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim AlertButton56 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim AlertButton57 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim AlertButton58 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim AlertButton59 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim AlertButton60 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim AlertButton61 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim AlertButton62 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim AlertButton63 As DevExpress.XtraBars.Alerter.AlertButton = New DevExpress.XtraBars.Alerter.AlertButton()
        Me.chkShortCutEnable = New DevExpress.XtraEditors.CheckEdit()
        Me.Config = New TordeZa.dsConfig()
        Me.LicenseCodeLabel = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuSystray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFernwartung = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSupportmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoginResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemNummerSuchen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemGetLastCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.RedirectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAnruf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemAutostart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.MSNDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MSNNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MSNConfigBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmdSaveLic = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdOpenLic = New DevExpress.XtraEditors.SimpleButton()
        Me.CRMDomainTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.AppConfigBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.CRMOrganisationTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.CRMPathTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripClose = New System.Windows.Forms.ToolStripButton()
        Me.lblVersion = New System.Windows.Forms.ToolStripLabel()
        Me.btnSupportMail = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderConfigBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ContextMenuFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OrdnerEnfernenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRemoveAllFolders = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AbbrechenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlertControl1 = New DevExpress.XtraBars.Alerter.AlertControl(Me.components)
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageTelephoneOptions = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControlDialinghelp = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.ComboBoxEditTAPIReconnect = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MonitorLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.CapiCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.TAPICheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.cboTAPILine = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.OwnerCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.MonitorCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControlTK = New DevExpress.XtraEditors.GroupControl()
        Me.TextEditAddNumber = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditRemoveNumber = New DevExpress.XtraEditors.TextEdit()
        Me.InterneRufnummerCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.NullAddCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CompanySearchCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.NullRemoveCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditInternalNumberLength = New DevExpress.XtraEditors.SpinEdit()
        Me.XtraTabPageOutlook = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.cmdJournal = New DevExpress.XtraEditors.SimpleButton()
        Me.txtJournalFolder = New DevExpress.XtraEditors.TextEdit()
        Me.CheckEdit1 = New DevExpress.XtraEditors.CheckEdit()
        Me.JournalOpenCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.JournalCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.CheckEditIndexGAL = New DevExpress.XtraEditors.CheckEdit()
        Me.lblDynamicFolders = New DevExpress.XtraEditors.LabelControl()
        Me.MarqueeProgressBarControlIndexingContacts = New DevExpress.XtraEditors.MarqueeProgressBarControl()
        Me.OpenMsgIndexingCompletedCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CreateContactCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.OpenFalseContactCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.OpenContactInOLCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.FolderPathDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProfileNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EntryIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StoreIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdAddFolder = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdIndexingContacts = New DevExpress.XtraEditors.SimpleButton()
        Me.XtraTabPageCRM = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl12 = New DevExpress.XtraEditors.GroupControl()
        Me.chkKeineTelefonaktivitaet = New DevExpress.XtraEditors.CheckEdit()
        Me.CRMOpenCallItemCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CRMCreateCallItemCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl11 = New DevExpress.XtraEditors.GroupControl()
        Me.CRMOpenContactCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CRMCreateContactCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl8 = New DevExpress.XtraEditors.GroupControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckEditOpenCRMWithIE = New DevExpress.XtraEditors.CheckEdit()
        Me.lblInfoCRMAuth = New DevExpress.XtraEditors.MemoEdit()
        Me.chkCRMSPLA = New DevExpress.XtraEditors.CheckEdit()
        Me.OpenMsgIndexingCompletedCheckEditCRM = New DevExpress.XtraEditors.CheckEdit()
        Me.cmdCrmIndexing = New DevExpress.XtraEditors.SimpleButton()
        Me.XtraTabPageDisplayOptions = New DevExpress.XtraTab.XtraTabPage()
        Me.gbShortcut = New DevExpress.XtraEditors.GroupControl()
        Me.CheckEditUseAlternateDialinghelp = New DevExpress.XtraEditors.CheckEdit()
        Me.gpShortCut = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.cboShortCut = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmdShortCut = New DevExpress.XtraEditors.SimpleButton()
        Me.chkHotKeyShift = New DevExpress.XtraEditors.CheckEdit()
        Me.lblHotKey = New DevExpress.XtraEditors.LabelControl()
        Me.chkHotKeyStrg = New DevExpress.XtraEditors.CheckEdit()
        Me.chkHotKeyWin = New DevExpress.XtraEditors.CheckEdit()
        Me.chkHotKeyAlt = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl()
        Me.icbFormLocation = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.labelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.labelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.seAutoFormDelay = New DevExpress.XtraEditors.SpinEdit()
        Me.icbFormDisplaySpeed = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.labelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl13 = New DevExpress.XtraEditors.GroupControl()
        Me.chkfrmCallCloseWhenCallFinished = New DevExpress.XtraEditors.CheckEdit()
        Me.chkCloseSearch = New DevExpress.XtraEditors.CheckEdit()
        Me.XtraTabPageAdditionalSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl15 = New DevExpress.XtraEditors.GroupControl()
        Me.CheckEditCreateTask = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditCreateMailOnCall = New DevExpress.XtraEditors.CheckEdit()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.TextEdit3 = New DevExpress.XtraEditors.TextEdit()
        Me.CheckEdit5 = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControlAdditionalSettings = New DevExpress.XtraEditors.GroupControl()
        Me.cboAutoUpdateTime = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CheckEditAutoUpdate = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditIPPABX = New DevExpress.XtraEditors.TextEdit()
        Me.CheckEditSHowAdditionalSettings = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditTimeBetweenSameNumberCallsInS = New DevExpress.XtraEditors.TextEdit()
        Me.CheckEditShowDuration = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControlSamContactSignal = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControlAdditionalSettingsContacts = New DevExpress.XtraEditors.GroupControl()
        Me.CheckEditOpenContactOnOutGoingCalls = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditAddNullContacts = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditSyncEyeryHour = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditUseMultipleContacts = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControlAdditionalSettingsJournal = New DevExpress.XtraEditors.GroupControl()
        Me.lblCatNameIn = New DevExpress.XtraEditors.LabelControl()
        Me.CheckEditAddNullJournalEntries = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditAddCategoriesJournalentry = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditOpenJournalOnOutgoingCall = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditJournalCatigorieToAddIn = New DevExpress.XtraEditors.TextEdit()
        Me.lblCatNameOut = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditJournalCatigorieToAddOut = New DevExpress.XtraEditors.TextEdit()
        Me.XtraTabPageLicense = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.cmdLoadNetworkLicense = New DevExpress.XtraEditors.SimpleButton()
        Me.LicenseNameLabel = New System.Windows.Forms.Label()
        Me.lblLicText = New DevExpress.XtraEditors.LabelControl()
        Me.cmdLizenzCheck = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdBuy = New DevExpress.XtraEditors.SimpleButton()
        Me.txtLizenzCode = New DevExpress.XtraEditors.TextEdit()
        Me.txtLizenzName = New DevExpress.XtraEditors.TextEdit()
        Me.XtraTabPageContactSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl14 = New DevExpress.XtraEditors.GroupControl()
        Me.CheckEditAddNullDurationContacts = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditAutoSync = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEditMultipleMonitors = New DevExpress.XtraEditors.CheckEdit()
        Me.GridControlContacts = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SimpleButtonResetContactSettings = New DevExpress.XtraEditors.SimpleButton()
        Me.txtSimulateCall = New DevExpress.XtraEditors.TextEdit()
        Me.cmdSimulateCall = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControl9 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.AxISDNPhone1 = New AxISDNPhoneCtlProject.AxISDNPhone()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerStartup = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSync = New System.Windows.Forms.Timer(Me.components)
        Me.AlertControlFreeware = New DevExpress.XtraBars.Alerter.AlertControl(Me.components)
        CRMPathLabel = New System.Windows.Forms.Label()
        CRMDomainLabel = New System.Windows.Forms.Label()
        CRMOrganisationLabel = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        CType(Me.chkShortCutEnable.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Config, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuSystray.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MSNConfigBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRMDomainTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AppConfigBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRMOrganisationTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRMPathTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.FolderConfigBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuFolder.SuspendLayout()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.XtraTabPageTelephoneOptions.SuspendLayout()
        CType(Me.GroupControlDialinghelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlDialinghelp.SuspendLayout()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.ComboBoxEditTAPIReconnect.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CapiCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TAPICheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTAPILine.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OwnerCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MonitorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.GroupControlTK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlTK.SuspendLayout()
        CType(Me.TextEditAddNumber.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditRemoveNumber.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InterneRufnummerCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NullAddCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CompanySearchCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NullRemoveCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditInternalNumberLength.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageOutlook.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.txtJournalFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JournalOpenCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JournalCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.CheckEditIndexGAL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarqueeProgressBarControlIndexingContacts.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OpenMsgIndexingCompletedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CreateContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OpenFalseContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OpenContactInOLCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageCRM.SuspendLayout()
        CType(Me.GroupControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl12.SuspendLayout()
        CType(Me.chkKeineTelefonaktivitaet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRMOpenCallItemCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRMCreateCallItemCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl11.SuspendLayout()
        CType(Me.CRMOpenContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRMCreateContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl8.SuspendLayout()
        CType(Me.CheckEditOpenCRMWithIE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblInfoCRMAuth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCRMSPLA.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OpenMsgIndexingCompletedCheckEditCRM.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageDisplayOptions.SuspendLayout()
        CType(Me.gbShortcut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbShortcut.SuspendLayout()
        CType(Me.CheckEditUseAlternateDialinghelp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gpShortCut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpShortCut.SuspendLayout()
        CType(Me.cboShortCut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHotKeyShift.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHotKeyStrg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHotKeyWin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHotKeyAlt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.icbFormLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.seAutoFormDelay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.icbFormDisplaySpeed.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl13.SuspendLayout()
        CType(Me.chkfrmCallCloseWhenCallFinished.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCloseSearch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageAdditionalSettings.SuspendLayout()
        CType(Me.GroupControl15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl15.SuspendLayout()
        CType(Me.CheckEditCreateTask.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditCreateMailOnCall.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlAdditionalSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlAdditionalSettings.SuspendLayout()
        CType(Me.cboAutoUpdateTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditAutoUpdate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditIPPABX.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditSHowAdditionalSettings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditTimeBetweenSameNumberCallsInS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditShowDuration.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlAdditionalSettingsContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlAdditionalSettingsContacts.SuspendLayout()
        CType(Me.CheckEditOpenContactOnOutGoingCalls.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditAddNullContacts.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditSyncEyeryHour.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditUseMultipleContacts.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlAdditionalSettingsJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlAdditionalSettingsJournal.SuspendLayout()
        CType(Me.CheckEditAddNullJournalEntries.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditAddCategoriesJournalentry.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditOpenJournalOnOutgoingCall.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditJournalCatigorieToAddIn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditJournalCatigorieToAddOut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageLicense.SuspendLayout()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.txtLizenzCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLizenzName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageContactSettings.SuspendLayout()
        CType(Me.GroupControl14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl14.SuspendLayout()
        CType(Me.CheckEditAddNullDurationContacts.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditAutoSync.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditMultipleMonitors.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSimulateCall.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl9.SuspendLayout()
        CType(Me.AxISDNPhone1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CRMPathLabel
        '
        CRMPathLabel.AutoSize = True
        CRMPathLabel.Location = New System.Drawing.Point(25, 30)
        CRMPathLabel.Name = "CRMPathLabel"
        CRMPathLabel.Size = New System.Drawing.Size(94, 13)
        CRMPathLabel.TabIndex = 23
        CRMPathLabel.Text = "CRM-server-path:"
        CRMPathLabel.Visible = False
        '
        'CRMDomainLabel
        '
        CRMDomainLabel.AutoSize = True
        CRMDomainLabel.Location = New System.Drawing.Point(48, 58)
        CRMDomainLabel.Name = "CRMDomainLabel"
        CRMDomainLabel.Size = New System.Drawing.Size(72, 13)
        CRMDomainLabel.TabIndex = 25
        CRMDomainLabel.Text = "CRM-Domain:"
        CRMDomainLabel.Visible = False
        '
        'CRMOrganisationLabel
        '
        CRMOrganisationLabel.AutoSize = True
        CRMOrganisationLabel.Location = New System.Drawing.Point(22, 84)
        CRMOrganisationLabel.Name = "CRMOrganisationLabel"
        CRMOrganisationLabel.Size = New System.Drawing.Size(96, 13)
        CRMOrganisationLabel.TabIndex = 26
        CRMOrganisationLabel.Text = "CRM-organization:"
        CRMOrganisationLabel.Visible = False
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(76, 142)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(42, 13)
        Label1.TabIndex = 28
        Label1.Text = "Status:"
        '
        'chkShortCutEnable
        '
        Me.chkShortCutEnable.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.Config, "AppConfig.ShortCutIsEnable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkShortCutEnable.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.Config, "AppConfig.ShortCutIsEnable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkShortCutEnable.Location = New System.Drawing.Point(15, 29)
        Me.chkShortCutEnable.Name = "chkShortCutEnable"
        Me.chkShortCutEnable.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShortCutEnable.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.chkShortCutEnable.Properties.Appearance.Options.UseFont = True
        Me.chkShortCutEnable.Properties.Appearance.Options.UseForeColor = True
        Me.chkShortCutEnable.Properties.Caption = "Enable ShortCuts (if it doesn´t work hit crtl+C before you press the shortcut)"
        Me.chkShortCutEnable.Size = New System.Drawing.Size(471, 19)
        Me.chkShortCutEnable.TabIndex = 34
        '
        'Config
        '
        Me.Config.DataSetName = "dsConfig"
        Me.Config.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'LicenseCodeLabel
        '
        Me.LicenseCodeLabel.AutoSize = True
        Me.LicenseCodeLabel.Location = New System.Drawing.Point(7, 59)
        Me.LicenseCodeLabel.Name = "LicenseCodeLabel"
        Me.LicenseCodeLabel.Size = New System.Drawing.Size(72, 13)
        Me.LicenseCodeLabel.TabIndex = 2
        Me.LicenseCodeLabel.Text = "License code:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(120, 142)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(79, 13)
        Me.lblStatus.TabIndex = 29
        Me.lblStatus.Text = "Not Connected"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Blue"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuSystray
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "TordeZa"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuSystray
        '
        Me.ContextMenuSystray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemExit, Me.ToolStripSeparator2, Me.ToolStripMenuItemSetup, Me.ToolStripMenuItemSupport, Me.LoginResetToolStripMenuItem, Me.ToolStripSeparator5, Me.ToolStripMenuItemNummerSuchen, Me.ToolStripSeparator3, Me.ToolStripMenuItemGetLastCall, Me.ToolStripSeparator10, Me.RedirectToolStripMenuItem, Me.ToolStripMenuItemAnruf, Me.ToolStripSeparator6, Me.ToolStripMenuItemAutostart})
        Me.ContextMenuSystray.Name = "ContextMenuStrip1"
        Me.ContextMenuSystray.Size = New System.Drawing.Size(155, 232)
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Image = My.Resources.Resources.Close_16x16
        Me.MenuItemExit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MenuItemExit.ImageTransparentColor = System.Drawing.Color.White
        Me.MenuItemExit.Name = "MenuItemExit"
        Me.MenuItemExit.Size = New System.Drawing.Size(154, 22)
        Me.MenuItemExit.Text = My.Resources.LanguageStrings.FrmMain_MenuItemExit_Close
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(151, 6)
        '
        'ToolStripMenuItemSetup
        '
        Me.ToolStripMenuItemSetup.Image = My.Resources.Resources.Toolbox16
        Me.ToolStripMenuItemSetup.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripMenuItemSetup.Name = "ToolStripMenuItemSetup"
        Me.ToolStripMenuItemSetup.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemSetup.Text = My.Resources.LanguageStrings.FrmMain_Settings
        '
        'ToolStripMenuItemSupport
        '
        Me.ToolStripMenuItemSupport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFernwartung, Me.ToolStripSeparator7, Me.ToolStripMenuItemSupportmail, Me.ToolStripSeparator8, Me.ToolStripMenuItemCheckForUpdates, Me.ToolStripSeparator9, Me.ToolStripMenuItemInfo})
        Me.ToolStripMenuItemSupport.Name = "ToolStripMenuItemSupport"
        Me.ToolStripMenuItemSupport.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemSupport.Text = "Support"
        '
        'ToolStripMenuItemFernwartung
        '
        Me.ToolStripMenuItemFernwartung.Image = My.Resources.Resources.PcVisit
        Me.ToolStripMenuItemFernwartung.Name = "ToolStripMenuItemFernwartung"
        Me.ToolStripMenuItemFernwartung.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemFernwartung.Text = "Fernwartung"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(168, 6)
        '
        'ToolStripMenuItemSupportmail
        '
        Me.ToolStripMenuItemSupportmail.Image = My.Resources.Resources.Help16
        Me.ToolStripMenuItemSupportmail.Name = "ToolStripMenuItemSupportmail"
        Me.ToolStripMenuItemSupportmail.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemSupportmail.Text = "Supportmail"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(168, 6)
        '
        'ToolStripMenuItemCheckForUpdates
        '
        Me.ToolStripMenuItemCheckForUpdates.Image = My.Resources.Resources.search_icon16
        Me.ToolStripMenuItemCheckForUpdates.Name = "ToolStripMenuItemCheckForUpdates"
        Me.ToolStripMenuItemCheckForUpdates.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemCheckForUpdates.Text = "Check for Updates"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(168, 6)
        '
        'ToolStripMenuItemInfo
        '
        Me.ToolStripMenuItemInfo.Image = My.Resources.Resources.info16
        Me.ToolStripMenuItemInfo.Name = "ToolStripMenuItemInfo"
        Me.ToolStripMenuItemInfo.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemInfo.Text = "Info"
        '
        'LoginResetToolStripMenuItem
        '
        Me.LoginResetToolStripMenuItem.Name = "LoginResetToolStripMenuItem"
        Me.LoginResetToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.LoginResetToolStripMenuItem.Text = "Login Reset"
        Me.LoginResetToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(151, 6)
        '
        'ToolStripMenuItemNummerSuchen
        '
        Me.ToolStripMenuItemNummerSuchen.Image = My.Resources.Resources.search_icon16
        Me.ToolStripMenuItemNummerSuchen.Name = "ToolStripMenuItemNummerSuchen"
        Me.ToolStripMenuItemNummerSuchen.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemNummerSuchen.Text = My.Resources.LanguageStrings.FrmMain_ToolStripMenuItemNummerSuchen_SearchNumber
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(151, 6)
        '
        'ToolStripMenuItemGetLastCall
        '
        Me.ToolStripMenuItemGetLastCall.Image = My.Resources.Resources.blau
        Me.ToolStripMenuItemGetLastCall.Name = "ToolStripMenuItemGetLastCall"
        Me.ToolStripMenuItemGetLastCall.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemGetLastCall.Text = My.Resources.LanguageStrings.FrmMain_ShowLastCall
        Me.ToolStripMenuItemGetLastCall.Visible = False
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(151, 6)
        '
        'RedirectToolStripMenuItem
        '
        Me.RedirectToolStripMenuItem.Image = My.Resources.Resources.Phone_icon
        Me.RedirectToolStripMenuItem.Name = "RedirectToolStripMenuItem"
        Me.RedirectToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.RedirectToolStripMenuItem.Text = "Redirect"
        '
        'ToolStripMenuItemAnruf
        '
        Me.ToolStripMenuItemAnruf.Image = My.Resources.Resources.gruen
        Me.ToolStripMenuItemAnruf.Name = "ToolStripMenuItemAnruf"
        Me.ToolStripMenuItemAnruf.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemAnruf.Text = My.Resources.LanguageStrings.FrmMain_ToolStripMenuItemAnruf_NewCall
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(151, 6)
        '
        'ToolStripMenuItemAutostart
        '
        Me.ToolStripMenuItemAutostart.Image = My.Resources.Resources.Check
        Me.ToolStripMenuItemAutostart.Name = "ToolStripMenuItemAutostart"
        Me.ToolStripMenuItemAutostart.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemAutostart.Text = "Autostart"
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ShowAlways = True
        '
        'DataGridView2
        '
        Me.DataGridView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridView2.AutoGenerateColumns = False
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MSNDataGridViewTextBoxColumn, Me.MSNNameDataGridViewTextBoxColumn})
        Me.DataGridView2.DataSource = Me.MSNConfigBindingSource
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(53, Byte), Integer))
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView2.GridColor = System.Drawing.Color.DarkGray
        Me.DataGridView2.Location = New System.Drawing.Point(7, 23)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Size = New System.Drawing.Size(293, 100)
        Me.DataGridView2.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.DataGridView2, My.Resources.LanguageStrings.FrmMain_DatagridView2_OnlyInFullVersion)
        '
        'MSNDataGridViewTextBoxColumn
        '
        Me.MSNDataGridViewTextBoxColumn.DataPropertyName = "MSN"
        Me.MSNDataGridViewTextBoxColumn.HeaderText = "MSN"
        Me.MSNDataGridViewTextBoxColumn.Name = "MSNDataGridViewTextBoxColumn"
        '
        'MSNNameDataGridViewTextBoxColumn
        '
        Me.MSNNameDataGridViewTextBoxColumn.DataPropertyName = "MSNName"
        Me.MSNNameDataGridViewTextBoxColumn.FillWeight = 130.0!
        Me.MSNNameDataGridViewTextBoxColumn.HeaderText = My.Resources.LanguageStrings.FrmMain_MSNNameDataGridViewTextBoxColumn_MsnName
        Me.MSNNameDataGridViewTextBoxColumn.Name = "MSNNameDataGridViewTextBoxColumn"
        Me.MSNNameDataGridViewTextBoxColumn.Width = 150
        '
        'MSNConfigBindingSource
        '
        Me.MSNConfigBindingSource.DataMember = "MSNConfig"
        Me.MSNConfigBindingSource.DataSource = Me.Config
        '
        'cmdSaveLic
        '
        Me.cmdSaveLic.Image = My.Resources.Resources.Save_16x16
        Me.cmdSaveLic.Location = New System.Drawing.Point(335, 80)
        Me.cmdSaveLic.Name = "cmdSaveLic"
        Me.cmdSaveLic.Size = New System.Drawing.Size(27, 25)
        Me.cmdSaveLic.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.cmdSaveLic, My.Resources.LanguageStrings.FrmMain_CmdSaveLic_SaveLicense)
        '
        'cmdOpenLic
        '
        Me.cmdOpenLic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdOpenLic.Image = My.Resources.Resources.Folder_16x16
        Me.cmdOpenLic.Location = New System.Drawing.Point(304, 80)
        Me.cmdOpenLic.Name = "cmdOpenLic"
        Me.cmdOpenLic.Size = New System.Drawing.Size(25, 25)
        Me.cmdOpenLic.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cmdOpenLic, My.Resources.LanguageStrings.FrmMain_CmdOpenLic_OpenLicense)
        '
        'CRMDomainTextEdit
        '
        Me.CRMDomainTextEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMDomain", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CRMDomainTextEdit.Location = New System.Drawing.Point(125, 55)
        Me.CRMDomainTextEdit.Name = "CRMDomainTextEdit"
        Me.CRMDomainTextEdit.Size = New System.Drawing.Size(359, 20)
        Me.CRMDomainTextEdit.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.CRMDomainTextEdit, My.Resources.LanguageStrings.FrmMain_CrmDomainTextEdit_EnterDomain)
        Me.CRMDomainTextEdit.Visible = False
        '
        'AppConfigBindingSource
        '
        Me.AppConfigBindingSource.DataMember = "AppConfig"
        Me.AppConfigBindingSource.DataSource = Me.Config
        '
        'CRMOrganisationTextEdit
        '
        Me.CRMOrganisationTextEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMOrganisation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CRMOrganisationTextEdit.Location = New System.Drawing.Point(125, 81)
        Me.CRMOrganisationTextEdit.Name = "CRMOrganisationTextEdit"
        Me.CRMOrganisationTextEdit.Size = New System.Drawing.Size(359, 20)
        Me.CRMOrganisationTextEdit.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.CRMOrganisationTextEdit, My.Resources.LanguageStrings.FrmMain_CrmOrganisationTextEdit_OrganisationWhenV4)
        Me.CRMOrganisationTextEdit.Visible = False
        '
        'CRMPathTextEdit
        '
        Me.CRMPathTextEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CRMPathTextEdit.Location = New System.Drawing.Point(125, 27)
        Me.CRMPathTextEdit.Name = "CRMPathTextEdit"
        Me.CRMPathTextEdit.Size = New System.Drawing.Size(359, 20)
        Me.CRMPathTextEdit.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.CRMPathTextEdit, My.Resources.LanguageStrings.FrmMain_crmPathTextEdit_enterCrmPath)
        Me.CRMPathTextEdit.Visible = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSave, Me.ToolStripSeparator4, Me.ToolStripClose, Me.lblVersion, Me.btnSupportMail, Me.ToolStripLabel1})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(547, 25)
        Me.ToolStrip2.TabIndex = 31
        Me.ToolStrip2.Text = "ToolStrip1"
        '
        'ToolStripSave
        '
        Me.ToolStripSave.Image = My.Resources.Resources.Save_16x16
        Me.ToolStripSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSave.Name = "ToolStripSave"
        Me.ToolStripSave.Size = New System.Drawing.Size(104, 22)
        Me.ToolStripSave.Text = My.Resources.LanguageStrings.FrmMain_ToolStripSave_SaveAndClose
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripClose
        '
        Me.ToolStripClose.Image = My.Resources.Resources.Close_16x16
        Me.ToolStripClose.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripClose.Name = "ToolStripClose"
        Me.ToolStripClose.Size = New System.Drawing.Size(167, 22)
        Me.ToolStripClose.Text = My.Resources.LanguageStrings.FrmMain_ToolStripClose_Close
        '
        'lblVersion
        '
        Me.lblVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblVersion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(62, 22)
        Me.lblVersion.Text = "Version (L)"
        '
        'btnSupportMail
        '
        Me.btnSupportMail.Image = My.Resources.Resources.EMail_16x16
        Me.btnSupportMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSupportMail.Name = "btnSupportMail"
        Me.btnSupportMail.Size = New System.Drawing.Size(92, 22)
        Me.btnSupportMail.Text = "Supportmail"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(0, 22)
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "crm_logo.bmp")
        Me.ImageList1.Images.SetKeyName(1, "blau.ico")
        Me.ImageList1.Images.SetKeyName(2, "Contact16.ico")
        Me.ImageList1.Images.SetKeyName(3, "EMail_16x16.png")
        Me.ImageList1.Images.SetKeyName(4, "journal16.ico")
        Me.ImageList1.Images.SetKeyName(5, "rot.ico")
        Me.ImageList1.Images.SetKeyName(6, "Task.ico")
        Me.ImageList1.Images.SetKeyName(7, "gruen.ico")
        Me.ImageList1.Images.SetKeyName(8, "elledex_small.ico")
        '
        'FolderConfigBindingSource
        '
        Me.FolderConfigBindingSource.DataMember = "FolderConfig"
        Me.FolderConfigBindingSource.DataSource = Me.Config
        '
        'ContextMenuFolder
        '
        Me.ContextMenuFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrdnerEnfernenToolStripMenuItem, Me.ToolStripMenuItemAdd, Me.ToolStripMenuItemRemoveAllFolders, Me.ToolStripSeparator1, Me.AbbrechenToolStripMenuItem})
        Me.ContextMenuFolder.Name = "ContextMenuStrip1"
        Me.ContextMenuFolder.Size = New System.Drawing.Size(172, 98)
        Me.ContextMenuFolder.Text = "Remove folder"
        '
        'OrdnerEnfernenToolStripMenuItem
        '
        Me.OrdnerEnfernenToolStripMenuItem.Name = "OrdnerEnfernenToolStripMenuItem"
        Me.OrdnerEnfernenToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.OrdnerEnfernenToolStripMenuItem.Text = My.Resources.LanguageStrings.FrmMain_DeleteFolder
        '
        'ToolStripMenuItemAdd
        '
        Me.ToolStripMenuItemAdd.Name = "ToolStripMenuItemAdd"
        Me.ToolStripMenuItemAdd.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemAdd.Text = My.Resources.LanguageStrings.FrmMain_AddFolder
        '
        'ToolStripMenuItemRemoveAllFolders
        '
        Me.ToolStripMenuItemRemoveAllFolders.Name = "ToolStripMenuItemRemoveAllFolders"
        Me.ToolStripMenuItemRemoveAllFolders.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemRemoveAllFolders.Text = "Remove all folders"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(168, 6)
        '
        'AbbrechenToolStripMenuItem
        '
        Me.AbbrechenToolStripMenuItem.Name = "AbbrechenToolStripMenuItem"
        Me.AbbrechenToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.AbbrechenToolStripMenuItem.Text = My.Resources.LanguageStrings.FrmMain_AbbrechenToolStripMenuItem_Abort
        '
        'AlertControl1
        '
        Me.AlertControl1.AllowHtmlText = True
        Me.AlertControl1.AutoFormDelay = My.MySettings.Default.AlertAutoFormDelay
        AlertButton48.Hint = My.Resources.LanguageStrings.OpenCreateContact
        AlertButton48.ImageIndex = 2
        AlertButton48.Name = "alertButtonContact"
        AlertButton56.Hint = My.Resources.LanguageStrings.OpenCreateJournal
        AlertButton56.ImageIndex = 4
        AlertButton56.Name = "alertButtonJournal"
        AlertButton57.Hint = My.Resources.LanguageStrings.FrmMain_AlertControl_GetCall
        AlertButton57.ImageIndex = 7
        AlertButton57.Name = "alertButtonCall"
        AlertButton58.Hint = "Drop call"
        AlertButton58.ImageIndex = 5
        AlertButton58.Name = "alertButtonCallDrop"
        AlertButton59.Hint = "Create E-Mail"
        AlertButton59.ImageIndex = 3
        AlertButton59.Name = "alertButtonEmail"
        AlertButton60.Hint = "Create \ Open Task"
        AlertButton60.ImageIndex = 6
        AlertButton60.Name = "alertButtonTask"
        AlertButton61.Hint = "Create \ Open OI Task"
        AlertButton61.ImageIndex = 8
        AlertButton61.Name = "alertButtonOITask"
        AlertButton62.Hint = "Redirect"
        AlertButton62.ImageIndex = 1
        AlertButton62.Name = "alertButtonRedirect"
        Me.AlertControl1.Buttons.Add(AlertButton48)
        Me.AlertControl1.Buttons.Add(AlertButton56)
        Me.AlertControl1.Buttons.Add(AlertButton57)
        Me.AlertControl1.Buttons.Add(AlertButton58)
        Me.AlertControl1.Buttons.Add(AlertButton59)
        Me.AlertControl1.Buttons.Add(AlertButton60)
        Me.AlertControl1.Buttons.Add(AlertButton61)
        Me.AlertControl1.Buttons.Add(AlertButton62)
        Me.AlertControl1.FormDisplaySpeed = My.MySettings.Default.AlertDisplaySpeed
        Me.AlertControl1.FormLocation = My.MySettings.Default.AlertLocation
        Me.AlertControl1.Images = Me.ImageList1
        Me.AlertControl1.LookAndFeel.SkinName = "Office 2013"
        Me.AlertControl1.LookAndFeel.UseDefaultLookAndFeel = False
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XtraTabControl1.Location = New System.Drawing.Point(12, 28)
        Me.XtraTabControl1.MaximumSize = New System.Drawing.Size(1024, 800)
        Me.XtraTabControl1.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.XtraTabPageTelephoneOptions
        Me.XtraTabControl1.Size = New System.Drawing.Size(523, 503)
        Me.XtraTabControl1.TabIndex = 32
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageOutlook, Me.XtraTabPageCRM, Me.XtraTabPageTelephoneOptions, Me.XtraTabPageDisplayOptions, Me.XtraTabPageAdditionalSettings, Me.XtraTabPageLicense, Me.XtraTabPageContactSettings})
        '
        'XtraTabPageTelephoneOptions
        '
        Me.XtraTabPageTelephoneOptions.AutoScroll = True
        Me.XtraTabPageTelephoneOptions.Controls.Add(Me.GroupControlDialinghelp)
        Me.XtraTabPageTelephoneOptions.Controls.Add(Me.GroupControl3)
        Me.XtraTabPageTelephoneOptions.Controls.Add(Me.GroupControl5)
        Me.XtraTabPageTelephoneOptions.Controls.Add(Me.GroupControlTK)
        Me.XtraTabPageTelephoneOptions.Name = "XtraTabPageTelephoneOptions"
        Me.XtraTabPageTelephoneOptions.Size = New System.Drawing.Size(517, 453)
        Me.XtraTabPageTelephoneOptions.Text = "Telephone-options"
        '
        'GroupControlDialinghelp
        '
        Me.GroupControlDialinghelp.Controls.Add(Me.LabelControl10)
        Me.GroupControlDialinghelp.Controls.Add(Me.TextEdit1)
        Me.GroupControlDialinghelp.Location = New System.Drawing.Point(3, 152)
        Me.GroupControlDialinghelp.Name = "GroupControlDialinghelp"
        Me.GroupControlDialinghelp.Size = New System.Drawing.Size(511, 50)
        Me.GroupControlDialinghelp.TabIndex = 6
        Me.GroupControlDialinghelp.Text = "Dialinghelp settings"
        '
        'LabelControl10
        '
        Me.LabelControl10.Location = New System.Drawing.Point(11, 27)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(56, 13)
        Me.LabelControl10.TabIndex = 13
        Me.LabelControl10.Text = "Add leading"
        Me.LabelControl10.ToolTip = "Dialinghelp"
        '
        'TextEdit1
        '
        Me.TextEdit1.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "NumberToAddDailing", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextEdit1.EditValue = " "
        Me.TextEdit1.Location = New System.Drawing.Point(147, 24)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Size = New System.Drawing.Size(258, 20)
        Me.TextEdit1.TabIndex = 11
        '
        'GroupControl3
        '
        Me.GroupControl3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl3.Controls.Add(Me.LabelControl8)
        Me.GroupControl3.Controls.Add(Me.ComboBoxEditTAPIReconnect)
        Me.GroupControl3.Controls.Add(Me.MonitorLabelControl)
        Me.GroupControl3.Controls.Add(Me.CapiCheckEdit)
        Me.GroupControl3.Controls.Add(Me.TAPICheckEdit)
        Me.GroupControl3.Controls.Add(Me.cboTAPILine)
        Me.GroupControl3.Controls.Add(Me.OwnerCheckEdit)
        Me.GroupControl3.Controls.Add(Me.MonitorCheckEdit)
        Me.GroupControl3.Location = New System.Drawing.Point(3, 3)
        Me.GroupControl3.MaximumSize = New System.Drawing.Size(511, 146)
        Me.GroupControl3.MinimumSize = New System.Drawing.Size(511, 146)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(511, 146)
        Me.GroupControl3.TabIndex = 5
        Me.GroupControl3.Text = "Driverselection"
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(23, 57)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(132, 13)
        Me.LabelControl8.TabIndex = 21
        Me.LabelControl8.Text = "Restart TAPI every X hours"
        '
        'ComboBoxEditTAPIReconnect
        '
        Me.ComboBoxEditTAPIReconnect.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "TAPIReconnectTimeHours", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.ComboBoxEditTAPIReconnect.EditValue = "0"
        Me.ComboBoxEditTAPIReconnect.Location = New System.Drawing.Point(183, 54)
        Me.ComboBoxEditTAPIReconnect.Name = "ComboBoxEditTAPIReconnect"
        Me.ComboBoxEditTAPIReconnect.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEditTAPIReconnect.Properties.Items.AddRange(New Object() {"0", "0,5", "1", "2", "4", "6", "8"})
        Me.ComboBoxEditTAPIReconnect.Size = New System.Drawing.Size(218, 20)
        Me.ComboBoxEditTAPIReconnect.TabIndex = 20
        '
        'MonitorLabelControl
        '
        Me.MonitorLabelControl.Location = New System.Drawing.Point(183, 78)
        Me.MonitorLabelControl.Name = "MonitorLabelControl"
        Me.MonitorLabelControl.Size = New System.Drawing.Size(66, 13)
        Me.MonitorLabelControl.TabIndex = 2
        Me.MonitorLabelControl.Text = "Access mode:"
        Me.MonitorLabelControl.Visible = False
        '
        'CapiCheckEdit
        '
        Me.CapiCheckEdit.Location = New System.Drawing.Point(5, 102)
        Me.CapiCheckEdit.Name = "CapiCheckEdit"
        Me.CapiCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_CapiCheckEdit_CapiEnable
        Me.CapiCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.CapiCheckEdit.Properties.RadioGroupIndex = 0
        Me.CapiCheckEdit.Size = New System.Drawing.Size(172, 19)
        Me.CapiCheckEdit.TabIndex = 6
        Me.CapiCheckEdit.TabStop = False
        '
        'TAPICheckEdit
        '
        Me.TAPICheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "TAPI", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TAPICheckEdit.EditValue = True
        Me.TAPICheckEdit.Location = New System.Drawing.Point(5, 32)
        Me.TAPICheckEdit.Name = "TAPICheckEdit"
        Me.TAPICheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_TAPICheckEdit_TapiEnable
        Me.TAPICheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.TAPICheckEdit.Properties.RadioGroupIndex = 0
        Me.TAPICheckEdit.Size = New System.Drawing.Size(172, 19)
        Me.TAPICheckEdit.TabIndex = 5
        '
        'cboTAPILine
        '
        Me.cboTAPILine.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "TAPILine", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboTAPILine.Location = New System.Drawing.Point(183, 32)
        Me.cboTAPILine.Name = "cboTAPILine"
        Me.cboTAPILine.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTAPILine.Properties.Sorted = True
        Me.cboTAPILine.Size = New System.Drawing.Size(218, 20)
        Me.cboTAPILine.TabIndex = 3
        '
        'OwnerCheckEdit
        '
        Me.OwnerCheckEdit.EditValue = True
        Me.OwnerCheckEdit.Location = New System.Drawing.Point(274, 76)
        Me.OwnerCheckEdit.Name = "OwnerCheckEdit"
        Me.OwnerCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_OwnerCheckEdit_Owner
        Me.OwnerCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.OwnerCheckEdit.Properties.RadioGroupIndex = 1
        Me.OwnerCheckEdit.Size = New System.Drawing.Size(60, 19)
        Me.OwnerCheckEdit.TabIndex = 2
        Me.OwnerCheckEdit.Visible = False
        '
        'MonitorCheckEdit
        '
        Me.MonitorCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "Monitor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.MonitorCheckEdit.Location = New System.Drawing.Point(340, 75)
        Me.MonitorCheckEdit.Name = "MonitorCheckEdit"
        Me.MonitorCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_Monitor
        Me.MonitorCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.MonitorCheckEdit.Properties.RadioGroupIndex = 1
        Me.MonitorCheckEdit.Size = New System.Drawing.Size(61, 19)
        Me.MonitorCheckEdit.TabIndex = 1
        Me.MonitorCheckEdit.TabStop = False
        Me.MonitorCheckEdit.Visible = False
        '
        'GroupControl5
        '
        Me.GroupControl5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl5.Controls.Add(Me.LabelControl2)
        Me.GroupControl5.Controls.Add(Me.DataGridView2)
        Me.GroupControl5.Location = New System.Drawing.Point(3, 331)
        Me.GroupControl5.MaximumSize = New System.Drawing.Size(511, 141)
        Me.GroupControl5.MinimumSize = New System.Drawing.Size(511, 141)
        Me.GroupControl5.Name = "GroupControl5"
        Me.GroupControl5.Size = New System.Drawing.Size(511, 141)
        Me.GroupControl5.TabIndex = 4
        Me.GroupControl5.Text = "Enter MSNs to monitor "
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.ForeColor = System.Drawing.Color.Navy
        Me.LabelControl2.Appearance.Options.UseForeColor = True
        Me.LabelControl2.Appearance.Options.UseTextOptions = True
        Me.LabelControl2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LabelControl2.Location = New System.Drawing.Point(306, 23)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(170, 26)
        Me.LabelControl2.TabIndex = 3
        Me.LabelControl2.Text = "Info: After editing an row select" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the next row to save modificati" & _
    "ons!"
        '
        'GroupControlTK
        '
        Me.GroupControlTK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControlTK.Controls.Add(Me.TextEditAddNumber)
        Me.GroupControlTK.Controls.Add(Me.TextEditRemoveNumber)
        Me.GroupControlTK.Controls.Add(Me.InterneRufnummerCheckEdit)
        Me.GroupControlTK.Controls.Add(Me.NullAddCheckEdit)
        Me.GroupControlTK.Controls.Add(Me.CompanySearchCheckEdit)
        Me.GroupControlTK.Controls.Add(Me.NullRemoveCheckEdit)
        Me.GroupControlTK.Controls.Add(Me.TextEditInternalNumberLength)
        Me.GroupControlTK.Location = New System.Drawing.Point(3, 206)
        Me.GroupControlTK.MaximumSize = New System.Drawing.Size(511, 172)
        Me.GroupControlTK.Name = "GroupControlTK"
        Me.GroupControlTK.Size = New System.Drawing.Size(496, 121)
        Me.GroupControlTK.TabIndex = 2
        Me.GroupControlTK.Text = "Search settings"
        '
        'TextEditAddNumber
        '
        Me.TextEditAddNumber.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "NumberToAdd", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextEditAddNumber.EditValue = " 0"
        Me.TextEditAddNumber.Location = New System.Drawing.Point(143, 70)
        Me.TextEditAddNumber.Name = "TextEditAddNumber"
        Me.TextEditAddNumber.Size = New System.Drawing.Size(258, 20)
        Me.TextEditAddNumber.TabIndex = 7
        '
        'TextEditRemoveNumber
        '
        Me.TextEditRemoveNumber.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "NumberToRemove", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextEditRemoveNumber.EditValue = " 0"
        Me.TextEditRemoveNumber.Location = New System.Drawing.Point(143, 48)
        Me.TextEditRemoveNumber.Name = "TextEditRemoveNumber"
        Me.TextEditRemoveNumber.Size = New System.Drawing.Size(258, 20)
        Me.TextEditRemoveNumber.TabIndex = 6
        '
        'InterneRufnummerCheckEdit
        '
        Me.InterneRufnummerCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "InterneRufnummer", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.InterneRufnummerCheckEdit.Location = New System.Drawing.Point(5, 96)
        Me.InterneRufnummerCheckEdit.Name = "InterneRufnummerCheckEdit"
        Me.InterneRufnummerCheckEdit.Properties.Caption = "Allow internal numbers - Length:"
        Me.InterneRufnummerCheckEdit.Size = New System.Drawing.Size(212, 19)
        Me.InterneRufnummerCheckEdit.TabIndex = 4
        '
        'NullAddCheckEdit
        '
        Me.NullAddCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "NullAdd", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NullAddCheckEdit.Location = New System.Drawing.Point(5, 71)
        Me.NullAddCheckEdit.Name = "NullAddCheckEdit"
        Me.NullAddCheckEdit.Properties.Caption = "Add leading"
        Me.NullAddCheckEdit.Size = New System.Drawing.Size(146, 19)
        Me.NullAddCheckEdit.TabIndex = 2
        '
        'CompanySearchCheckEdit
        '
        Me.CompanySearchCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CompanySearch", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CompanySearchCheckEdit.EditValue = True
        Me.CompanySearchCheckEdit.Location = New System.Drawing.Point(5, 23)
        Me.CompanySearchCheckEdit.Name = "CompanySearchCheckEdit"
        Me.CompanySearchCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_CompanySearchCheckEdit_CompanySearchEnable
        Me.CompanySearchCheckEdit.Size = New System.Drawing.Size(329, 19)
        Me.CompanySearchCheckEdit.TabIndex = 1
        '
        'NullRemoveCheckEdit
        '
        Me.NullRemoveCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "NullRemove", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NullRemoveCheckEdit.Location = New System.Drawing.Point(5, 47)
        Me.NullRemoveCheckEdit.Name = "NullRemoveCheckEdit"
        Me.NullRemoveCheckEdit.Properties.Caption = "Remove leading"
        Me.NullRemoveCheckEdit.Size = New System.Drawing.Size(172, 19)
        Me.NullRemoveCheckEdit.TabIndex = 3
        '
        'TextEditInternalNumberLength
        '
        Me.TextEditInternalNumberLength.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "InternalNumberLength", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextEditInternalNumberLength.EditValue = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TextEditInternalNumberLength.Location = New System.Drawing.Point(212, 96)
        Me.TextEditInternalNumberLength.Name = "TextEditInternalNumberLength"
        Me.TextEditInternalNumberLength.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TextEditInternalNumberLength.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.[Default]
        Me.TextEditInternalNumberLength.Properties.Mask.EditMask = "d"
        Me.TextEditInternalNumberLength.Properties.MaxValue = New Decimal(New Integer() {9, 0, 0, 0})
        Me.TextEditInternalNumberLength.Size = New System.Drawing.Size(38, 20)
        Me.TextEditInternalNumberLength.TabIndex = 14
        '
        'XtraTabPageOutlook
        '
        Me.XtraTabPageOutlook.AutoScroll = True
        Me.XtraTabPageOutlook.Controls.Add(Me.GroupControl2)
        Me.XtraTabPageOutlook.Controls.Add(Me.GroupControl1)
        Me.XtraTabPageOutlook.Name = "XtraTabPageOutlook"
        Me.XtraTabPageOutlook.Size = New System.Drawing.Size(517, 453)
        Me.XtraTabPageOutlook.Text = "Outlook options"
        '
        'GroupControl2
        '
        Me.GroupControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl2.Appearance.Options.UseBackColor = True
        Me.GroupControl2.CaptionImage = CType(resources.GetObject("GroupControl2.CaptionImage"), System.Drawing.Image)
        Me.GroupControl2.Controls.Add(Me.cmdJournal)
        Me.GroupControl2.Controls.Add(Me.txtJournalFolder)
        Me.GroupControl2.Controls.Add(Me.CheckEdit1)
        Me.GroupControl2.Controls.Add(Me.JournalOpenCheckEdit)
        Me.GroupControl2.Controls.Add(Me.JournalCheckEdit)
        Me.GroupControl2.Location = New System.Drawing.Point(3, 314)
        Me.GroupControl2.MaximumSize = New System.Drawing.Size(511, 158)
        Me.GroupControl2.MinimumSize = New System.Drawing.Size(511, 158)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(511, 158)
        Me.GroupControl2.TabIndex = 1
        Me.GroupControl2.Text = "Journal"
        '
        'cmdJournal
        '
        Me.cmdJournal.Location = New System.Drawing.Point(5, 99)
        Me.cmdJournal.Name = "cmdJournal"
        Me.cmdJournal.Size = New System.Drawing.Size(100, 23)
        Me.cmdJournal.TabIndex = 5
        Me.cmdJournal.Text = "Journalfolder"
        '
        'txtJournalFolder
        '
        Me.txtJournalFolder.Location = New System.Drawing.Point(110, 102)
        Me.txtJournalFolder.Name = "txtJournalFolder"
        Me.txtJournalFolder.Size = New System.Drawing.Size(360, 20)
        Me.txtJournalFolder.TabIndex = 4
        '
        'CheckEdit1
        '
        Me.CheckEdit1.EditValue = True
        Me.CheckEdit1.Location = New System.Drawing.Point(5, 24)
        Me.CheckEdit1.Name = "CheckEdit1"
        Me.CheckEdit1.Properties.Caption = My.Resources.LanguageStrings.FrmMain_CheckEdit_NoJournal
        Me.CheckEdit1.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.CheckEdit1.Properties.RadioGroupIndex = 0
        Me.CheckEdit1.Size = New System.Drawing.Size(150, 19)
        Me.CheckEdit1.TabIndex = 3
        '
        'JournalOpenCheckEdit
        '
        Me.JournalOpenCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "JournalOpen", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.JournalOpenCheckEdit.Location = New System.Drawing.Point(5, 74)
        Me.JournalOpenCheckEdit.Name = "JournalOpenCheckEdit"
        Me.JournalOpenCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_JournalOpenCheckEdit_JournalCreateAndOpen
        Me.JournalOpenCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.JournalOpenCheckEdit.Properties.RadioGroupIndex = 0
        Me.JournalOpenCheckEdit.Size = New System.Drawing.Size(264, 19)
        Me.JournalOpenCheckEdit.TabIndex = 2
        Me.JournalOpenCheckEdit.TabStop = False
        '
        'JournalCheckEdit
        '
        Me.JournalCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "Journal", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.JournalCheckEdit.Location = New System.Drawing.Point(5, 49)
        Me.JournalCheckEdit.Name = "JournalCheckEdit"
        Me.JournalCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_JournalChckEdit_JournalCreate
        Me.JournalCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.JournalCheckEdit.Properties.RadioGroupIndex = 0
        Me.JournalCheckEdit.Size = New System.Drawing.Size(194, 19)
        Me.JournalCheckEdit.TabIndex = 1
        Me.JournalCheckEdit.TabStop = False
        '
        'GroupControl1
        '
        Me.GroupControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl1.CaptionImage = CType(resources.GetObject("GroupControl1.CaptionImage"), System.Drawing.Image)
        Me.GroupControl1.Controls.Add(Me.CheckEditIndexGAL)
        Me.GroupControl1.Controls.Add(Me.lblDynamicFolders)
        Me.GroupControl1.Controls.Add(Me.MarqueeProgressBarControlIndexingContacts)
        Me.GroupControl1.Controls.Add(Me.OpenMsgIndexingCompletedCheckEdit)
        Me.GroupControl1.Controls.Add(Me.CreateContactCheckEdit)
        Me.GroupControl1.Controls.Add(Me.OpenFalseContactCheckEdit)
        Me.GroupControl1.Controls.Add(Me.OpenContactInOLCheckEdit)
        Me.GroupControl1.Controls.Add(Me.DataGridView1)
        Me.GroupControl1.Controls.Add(Me.cmdAddFolder)
        Me.GroupControl1.Controls.Add(Me.cmdIndexingContacts)
        Me.GroupControl1.Location = New System.Drawing.Point(3, 3)
        Me.GroupControl1.MaximumSize = New System.Drawing.Size(511, 305)
        Me.GroupControl1.MinimumSize = New System.Drawing.Size(511, 305)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(511, 305)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "Contacts"
        '
        'CheckEditIndexGAL
        '
        Me.CheckEditIndexGAL.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "IndexGAL", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditIndexGAL.Location = New System.Drawing.Point(5, 281)
        Me.CheckEditIndexGAL.Name = "CheckEditIndexGAL"
        Me.CheckEditIndexGAL.Properties.Caption = "Index GAL"
        Me.CheckEditIndexGAL.Size = New System.Drawing.Size(214, 19)
        Me.CheckEditIndexGAL.TabIndex = 35
        '
        'lblDynamicFolders
        '
        Me.lblDynamicFolders.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDynamicFolders.Appearance.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblDynamicFolders.Appearance.Options.UseFont = True
        Me.lblDynamicFolders.Appearance.Options.UseForeColor = True
        Me.lblDynamicFolders.Location = New System.Drawing.Point(146, 209)
        Me.lblDynamicFolders.Name = "lblDynamicFolders"
        Me.lblDynamicFolders.Size = New System.Drawing.Size(176, 25)
        Me.lblDynamicFolders.TabIndex = 34
        Me.lblDynamicFolders.Text = "! Dynamic aktiv !"
        Me.lblDynamicFolders.Visible = False
        '
        'MarqueeProgressBarControlIndexingContacts
        '
        Me.MarqueeProgressBarControlIndexingContacts.EditValue = 0
        Me.MarqueeProgressBarControlIndexingContacts.Location = New System.Drawing.Point(173, 35)
        Me.MarqueeProgressBarControlIndexingContacts.Name = "MarqueeProgressBarControlIndexingContacts"
        Me.MarqueeProgressBarControlIndexingContacts.Size = New System.Drawing.Size(46, 24)
        Me.MarqueeProgressBarControlIndexingContacts.TabIndex = 33
        Me.MarqueeProgressBarControlIndexingContacts.Visible = False
        '
        'OpenMsgIndexingCompletedCheckEdit
        '
        Me.OpenMsgIndexingCompletedCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.Config, "AppConfig.ShowIndexingCompleted", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.OpenMsgIndexingCompletedCheckEdit.Location = New System.Drawing.Point(5, 64)
        Me.OpenMsgIndexingCompletedCheckEdit.Name = "OpenMsgIndexingCompletedCheckEdit"
        Me.OpenMsgIndexingCompletedCheckEdit.Properties.Caption = "Show Message when finished first time"
        Me.OpenMsgIndexingCompletedCheckEdit.Size = New System.Drawing.Size(214, 19)
        Me.OpenMsgIndexingCompletedCheckEdit.TabIndex = 32
        '
        'CreateContactCheckEdit
        '
        Me.CreateContactCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CreateContact", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CreateContactCheckEdit.Location = New System.Drawing.Point(241, 88)
        Me.CreateContactCheckEdit.Name = "CreateContactCheckEdit"
        Me.CreateContactCheckEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.CreateContactCheckEdit.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.CreateContactCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_CreateContactCheckEdit_Txt
        Me.CreateContactCheckEdit.Size = New System.Drawing.Size(230, 30)
        Me.CreateContactCheckEdit.TabIndex = 27
        '
        'OpenFalseContactCheckEdit
        '
        Me.OpenFalseContactCheckEdit.EditValue = True
        Me.OpenFalseContactCheckEdit.Location = New System.Drawing.Point(241, 40)
        Me.OpenFalseContactCheckEdit.Name = "OpenFalseContactCheckEdit"
        Me.OpenFalseContactCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_OpenFalseContactCheckEdit_OnlyMonitor
        Me.OpenFalseContactCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.OpenFalseContactCheckEdit.Properties.RadioGroupIndex = 0
        Me.OpenFalseContactCheckEdit.Size = New System.Drawing.Size(219, 19)
        ToolTipItem2.Text = My.Resources.LanguageStrings.FrmMain_OpenFalseContactCheckEdit_NoBreaks
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.OpenFalseContactCheckEdit.SuperTip = SuperToolTip2
        Me.OpenFalseContactCheckEdit.TabIndex = 26
        '
        'OpenContactInOLCheckEdit
        '
        Me.OpenContactInOLCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "OpenContactInOL", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.OpenContactInOLCheckEdit.Location = New System.Drawing.Point(241, 64)
        Me.OpenContactInOLCheckEdit.Name = "OpenContactInOLCheckEdit"
        Me.OpenContactInOLCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_OpenContactinOLCheckEdit_OpenContact
        Me.OpenContactInOLCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.OpenContactInOLCheckEdit.Properties.RadioGroupIndex = 0
        Me.OpenContactInOLCheckEdit.Size = New System.Drawing.Size(219, 19)
        Me.OpenContactInOLCheckEdit.TabIndex = 22
        Me.OpenContactInOLCheckEdit.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FolderPathDataGridViewTextBoxColumn, Me.ProfileNameDataGridViewTextBoxColumn, Me.EntryIDDataGridViewTextBoxColumn, Me.StoreIDDataGridViewTextBoxColumn})
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuFolder
        Me.DataGridView1.DataSource = Me.FolderConfigBindingSource
        Me.DataGridView1.Location = New System.Drawing.Point(7, 127)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(479, 148)
        Me.DataGridView1.TabIndex = 21
        '
        'FolderPathDataGridViewTextBoxColumn
        '
        Me.FolderPathDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FolderPathDataGridViewTextBoxColumn.DataPropertyName = "FolderPath"
        Me.FolderPathDataGridViewTextBoxColumn.HeaderText = My.Resources.LanguageStrings.FrmMain_FolderPathDatagridViewTextBoxColumn_Folder
        Me.FolderPathDataGridViewTextBoxColumn.MinimumWidth = 300
        Me.FolderPathDataGridViewTextBoxColumn.Name = "FolderPathDataGridViewTextBoxColumn"
        Me.FolderPathDataGridViewTextBoxColumn.ReadOnly = True
        Me.FolderPathDataGridViewTextBoxColumn.Width = 300
        '
        'ProfileNameDataGridViewTextBoxColumn
        '
        Me.ProfileNameDataGridViewTextBoxColumn.DataPropertyName = "ProfileName"
        Me.ProfileNameDataGridViewTextBoxColumn.HeaderText = My.Resources.LanguageStrings.FrmMain_FolderPathDatagridViewTextBoxColumn_ProfileName
        Me.ProfileNameDataGridViewTextBoxColumn.MinimumWidth = 92
        Me.ProfileNameDataGridViewTextBoxColumn.Name = "ProfileNameDataGridViewTextBoxColumn"
        Me.ProfileNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.ProfileNameDataGridViewTextBoxColumn.Width = 92
        '
        'EntryIDDataGridViewTextBoxColumn
        '
        Me.EntryIDDataGridViewTextBoxColumn.DataPropertyName = "EntryID"
        Me.EntryIDDataGridViewTextBoxColumn.HeaderText = "EntryID"
        Me.EntryIDDataGridViewTextBoxColumn.Name = "EntryIDDataGridViewTextBoxColumn"
        Me.EntryIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.EntryIDDataGridViewTextBoxColumn.Visible = False
        '
        'StoreIDDataGridViewTextBoxColumn
        '
        Me.StoreIDDataGridViewTextBoxColumn.DataPropertyName = "StoreID"
        Me.StoreIDDataGridViewTextBoxColumn.HeaderText = "StoreID"
        Me.StoreIDDataGridViewTextBoxColumn.Name = "StoreIDDataGridViewTextBoxColumn"
        Me.StoreIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.StoreIDDataGridViewTextBoxColumn.Visible = False
        '
        'cmdAddFolder
        '
        Me.cmdAddFolder.Location = New System.Drawing.Point(5, 98)
        Me.cmdAddFolder.Name = "cmdAddFolder"
        Me.cmdAddFolder.Size = New System.Drawing.Size(106, 23)
        Me.cmdAddFolder.TabIndex = 1
        Me.cmdAddFolder.Text = "Add Folder"
        '
        'cmdIndexingContacts
        '
        Me.cmdIndexingContacts.Location = New System.Drawing.Point(5, 35)
        Me.cmdIndexingContacts.Name = "cmdIndexingContacts"
        Me.cmdIndexingContacts.Size = New System.Drawing.Size(162, 23)
        ToolTipItem3.Text = My.Resources.LanguageStrings.FrmMain_CouldTakeLonger
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.cmdIndexingContacts.SuperTip = SuperToolTip3
        Me.cmdIndexingContacts.TabIndex = 0
        Me.cmdIndexingContacts.Text = "Indexing contacts now"
        '
        'XtraTabPageCRM
        '
        Me.XtraTabPageCRM.Controls.Add(Me.GroupControl12)
        Me.XtraTabPageCRM.Controls.Add(Me.GroupControl11)
        Me.XtraTabPageCRM.Controls.Add(Me.GroupControl8)
        Me.XtraTabPageCRM.Name = "XtraTabPageCRM"
        Me.XtraTabPageCRM.Size = New System.Drawing.Size(517, 453)
        Me.XtraTabPageCRM.Text = "CRM-options"
        '
        'GroupControl12
        '
        Me.GroupControl12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl12.Controls.Add(Me.chkKeineTelefonaktivitaet)
        Me.GroupControl12.Controls.Add(Me.CRMOpenCallItemCheckEdit)
        Me.GroupControl12.Controls.Add(Me.CRMCreateCallItemCheckEdit)
        Me.GroupControl12.Location = New System.Drawing.Point(3, 346)
        Me.GroupControl12.MaximumSize = New System.Drawing.Size(511, 126)
        Me.GroupControl12.MinimumSize = New System.Drawing.Size(511, 126)
        Me.GroupControl12.Name = "GroupControl12"
        Me.GroupControl12.Size = New System.Drawing.Size(511, 126)
        Me.GroupControl12.TabIndex = 5
        Me.GroupControl12.Text = "Telephonactivity-options"
        '
        'chkKeineTelefonaktivitaet
        '
        Me.chkKeineTelefonaktivitaet.Location = New System.Drawing.Point(23, 29)
        Me.chkKeineTelefonaktivitaet.Name = "chkKeineTelefonaktivitaet"
        Me.chkKeineTelefonaktivitaet.Properties.Caption = My.Resources.LanguageStrings.FrmMain_chkKeineTelefonaktivität_NoAktivity
        Me.chkKeineTelefonaktivitaet.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkKeineTelefonaktivitaet.Properties.RadioGroupIndex = 0
        Me.chkKeineTelefonaktivitaet.Size = New System.Drawing.Size(140, 19)
        Me.chkKeineTelefonaktivitaet.TabIndex = 4
        Me.chkKeineTelefonaktivitaet.TabStop = False
        '
        'CRMOpenCallItemCheckEdit
        '
        Me.CRMOpenCallItemCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMOpenCallItem", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CRMOpenCallItemCheckEdit.Location = New System.Drawing.Point(23, 77)
        Me.CRMOpenCallItemCheckEdit.Name = "CRMOpenCallItemCheckEdit"
        Me.CRMOpenCallItemCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_CrmOpenCallItemCheckEdit_OpenCall
        Me.CRMOpenCallItemCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.CRMOpenCallItemCheckEdit.Properties.RadioGroupIndex = 0
        Me.CRMOpenCallItemCheckEdit.Size = New System.Drawing.Size(320, 19)
        Me.CRMOpenCallItemCheckEdit.TabIndex = 3
        Me.CRMOpenCallItemCheckEdit.TabStop = False
        '
        'CRMCreateCallItemCheckEdit
        '
        Me.CRMCreateCallItemCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMCreateCallItem", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CRMCreateCallItemCheckEdit.Location = New System.Drawing.Point(23, 53)
        Me.CRMCreateCallItemCheckEdit.Name = "CRMCreateCallItemCheckEdit"
        Me.CRMCreateCallItemCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_CrmCreateCallItemCheckEdit_CreateCall
        Me.CRMCreateCallItemCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.CRMCreateCallItemCheckEdit.Properties.RadioGroupIndex = 0
        Me.CRMCreateCallItemCheckEdit.Size = New System.Drawing.Size(198, 19)
        Me.CRMCreateCallItemCheckEdit.TabIndex = 1
        Me.CRMCreateCallItemCheckEdit.TabStop = False
        '
        'GroupControl11
        '
        Me.GroupControl11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl11.CaptionImage = CType(resources.GetObject("GroupControl11.CaptionImage"), System.Drawing.Image)
        Me.GroupControl11.Controls.Add(Me.CRMOpenContactCheckEdit)
        Me.GroupControl11.Controls.Add(Me.CRMCreateContactCheckEdit)
        Me.GroupControl11.Location = New System.Drawing.Point(3, 253)
        Me.GroupControl11.MaximumSize = New System.Drawing.Size(511, 87)
        Me.GroupControl11.MinimumSize = New System.Drawing.Size(511, 87)
        Me.GroupControl11.Name = "GroupControl11"
        Me.GroupControl11.Size = New System.Drawing.Size(511, 87)
        Me.GroupControl11.TabIndex = 4
        Me.GroupControl11.Text = "Contact-options"
        '
        'CRMOpenContactCheckEdit
        '
        Me.CRMOpenContactCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMOpenContact", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CRMOpenContactCheckEdit.Location = New System.Drawing.Point(23, 25)
        Me.CRMOpenContactCheckEdit.Name = "CRMOpenContactCheckEdit"
        Me.CRMOpenContactCheckEdit.Properties.Caption = "Open CRM contact on call"
        Me.CRMOpenContactCheckEdit.Size = New System.Drawing.Size(357, 19)
        Me.CRMOpenContactCheckEdit.TabIndex = 2
        '
        'CRMCreateContactCheckEdit
        '
        Me.CRMCreateContactCheckEdit.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMCreateContact", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CRMCreateContactCheckEdit.Location = New System.Drawing.Point(23, 49)
        Me.CRMCreateContactCheckEdit.Name = "CRMCreateContactCheckEdit"
        Me.CRMCreateContactCheckEdit.Properties.Caption = My.Resources.LanguageStrings.FrmMain_CrmCreateContactCheckEdit_CreateContact
        Me.CRMCreateContactCheckEdit.Size = New System.Drawing.Size(368, 19)
        Me.CRMCreateContactCheckEdit.TabIndex = 1
        '
        'GroupControl8
        '
        Me.GroupControl8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl8.CaptionImage = My.Resources.Resources.CRM16
        Me.GroupControl8.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.GroupControl8.Controls.Add(Me.Label2)
        Me.GroupControl8.Controls.Add(Me.CheckEditOpenCRMWithIE)
        Me.GroupControl8.Controls.Add(Me.lblInfoCRMAuth)
        Me.GroupControl8.Controls.Add(Me.chkCRMSPLA)
        Me.GroupControl8.Controls.Add(Me.OpenMsgIndexingCompletedCheckEditCRM)
        Me.GroupControl8.Controls.Add(Me.cmdCrmIndexing)
        Me.GroupControl8.Controls.Add(Me.lblStatus)
        Me.GroupControl8.Controls.Add(Label1)
        Me.GroupControl8.Controls.Add(CRMOrganisationLabel)
        Me.GroupControl8.Controls.Add(Me.CRMOrganisationTextEdit)
        Me.GroupControl8.Controls.Add(CRMDomainLabel)
        Me.GroupControl8.Controls.Add(Me.CRMDomainTextEdit)
        Me.GroupControl8.Controls.Add(Me.CRMPathTextEdit)
        Me.GroupControl8.Controls.Add(CRMPathLabel)
        Me.GroupControl8.Location = New System.Drawing.Point(3, 3)
        Me.GroupControl8.MaximumSize = New System.Drawing.Size(511, 244)
        Me.GroupControl8.MinimumSize = New System.Drawing.Size(511, 244)
        Me.GroupControl8.Name = "GroupControl8"
        Me.GroupControl8.Size = New System.Drawing.Size(511, 244)
        Me.GroupControl8.TabIndex = 3
        Me.GroupControl8.Text = "Crm-server-settings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(48, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(425, 65)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'CheckEditOpenCRMWithIE
        '
        Me.CheckEditOpenCRMWithIE.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CRMOpenDataWithIE", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditOpenCRMWithIE.Location = New System.Drawing.Point(23, 221)
        Me.CheckEditOpenCRMWithIE.Name = "CheckEditOpenCRMWithIE"
        Me.CheckEditOpenCRMWithIE.Properties.Caption = "Open CRM data with Internet Explorer"
        Me.CheckEditOpenCRMWithIE.Size = New System.Drawing.Size(357, 19)
        Me.CheckEditOpenCRMWithIE.TabIndex = 3
        '
        'lblInfoCRMAuth
        '
        Me.lblInfoCRMAuth.EditValue = "First try On-Premise-Authentification (CRM-Domain would be ignored) then try IFD-" & _
    "Authentification"
        Me.lblInfoCRMAuth.Enabled = False
        Me.lblInfoCRMAuth.Location = New System.Drawing.Point(25, 175)
        Me.lblInfoCRMAuth.Name = "lblInfoCRMAuth"
        Me.lblInfoCRMAuth.Size = New System.Drawing.Size(459, 36)
        Me.lblInfoCRMAuth.TabIndex = 34
        Me.lblInfoCRMAuth.Visible = False
        '
        'chkCRMSPLA
        '
        Me.chkCRMSPLA.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.Config, "AppConfig.CRMSPLA", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkCRMSPLA.Enabled = False
        Me.chkCRMSPLA.Location = New System.Drawing.Point(123, 112)
        Me.chkCRMSPLA.Name = "chkCRMSPLA"
        Me.chkCRMSPLA.Properties.Caption = "SPLA (IFD)"
        Me.chkCRMSPLA.Size = New System.Drawing.Size(165, 19)
        Me.chkCRMSPLA.TabIndex = 33
        Me.chkCRMSPLA.Visible = False
        '
        'OpenMsgIndexingCompletedCheckEditCRM
        '
        Me.OpenMsgIndexingCompletedCheckEditCRM.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.Config, "AppConfig.ShowIndexingCompletedCRM", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.OpenMsgIndexingCompletedCheckEditCRM.Location = New System.Drawing.Point(270, 139)
        Me.OpenMsgIndexingCompletedCheckEditCRM.Name = "OpenMsgIndexingCompletedCheckEditCRM"
        Me.OpenMsgIndexingCompletedCheckEditCRM.Properties.Caption = My.Resources.LanguageStrings.FrmMain_ShowMessageWhenFinished
        Me.OpenMsgIndexingCompletedCheckEditCRM.Size = New System.Drawing.Size(214, 19)
        Me.OpenMsgIndexingCompletedCheckEditCRM.TabIndex = 31
        '
        'cmdCrmIndexing
        '
        Me.cmdCrmIndexing.Location = New System.Drawing.Point(287, 110)
        Me.cmdCrmIndexing.Name = "cmdCrmIndexing"
        Me.cmdCrmIndexing.Size = New System.Drawing.Size(197, 23)
        ToolTipItem4.Text = My.Resources.LanguageStrings.FrmMain_CouldTakeLonger
        SuperToolTip4.Items.Add(ToolTipItem4)
        Me.cmdCrmIndexing.SuperTip = SuperToolTip4
        Me.cmdCrmIndexing.TabIndex = 30
        Me.cmdCrmIndexing.Text = "Indexing contacts now"
        '
        'XtraTabPageDisplayOptions
        '
        Me.XtraTabPageDisplayOptions.AutoScroll = True
        Me.XtraTabPageDisplayOptions.Controls.Add(Me.gbShortcut)
        Me.XtraTabPageDisplayOptions.Controls.Add(Me.GroupControl7)
        Me.XtraTabPageDisplayOptions.Controls.Add(Me.GroupControl13)
        Me.XtraTabPageDisplayOptions.Name = "XtraTabPageDisplayOptions"
        Me.XtraTabPageDisplayOptions.Size = New System.Drawing.Size(517, 453)
        Me.XtraTabPageDisplayOptions.Text = "Display-options"
        '
        'gbShortcut
        '
        Me.gbShortcut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbShortcut.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbShortcut.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbShortcut.Appearance.Options.UseBackColor = True
        Me.gbShortcut.Appearance.Options.UseFont = True
        Me.gbShortcut.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.gbShortcut.AppearanceCaption.ForeColor = System.Drawing.Color.Black
        Me.gbShortcut.AppearanceCaption.Options.UseFont = True
        Me.gbShortcut.AppearanceCaption.Options.UseForeColor = True
        Me.gbShortcut.Controls.Add(Me.CheckEditUseAlternateDialinghelp)
        Me.gbShortcut.Controls.Add(Me.gpShortCut)
        Me.gbShortcut.Controls.Add(Me.chkShortCutEnable)
        Me.gbShortcut.Location = New System.Drawing.Point(3, 229)
        Me.gbShortcut.MaximumSize = New System.Drawing.Size(511, 243)
        Me.gbShortcut.MinimumSize = New System.Drawing.Size(511, 243)
        Me.gbShortcut.Name = "gbShortcut"
        Me.gbShortcut.Size = New System.Drawing.Size(511, 243)
        Me.gbShortcut.TabIndex = 26
        Me.gbShortcut.Text = "Dialinghelp - ShortCut"
        Me.gbShortcut.Visible = False
        '
        'CheckEditUseAlternateDialinghelp
        '
        Me.CheckEditUseAlternateDialinghelp.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.Config, "AppConfig.UseAlternateDialinghelp", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditUseAlternateDialinghelp.Location = New System.Drawing.Point(15, 69)
        Me.CheckEditUseAlternateDialinghelp.Name = "CheckEditUseAlternateDialinghelp"
        Me.CheckEditUseAlternateDialinghelp.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEditUseAlternateDialinghelp.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.CheckEditUseAlternateDialinghelp.Properties.Appearance.Options.UseFont = True
        Me.CheckEditUseAlternateDialinghelp.Properties.Appearance.Options.UseForeColor = True
        Me.CheckEditUseAlternateDialinghelp.Properties.Caption = "Use alternate Dialinghelp"
        Me.CheckEditUseAlternateDialinghelp.Size = New System.Drawing.Size(471, 19)
        Me.CheckEditUseAlternateDialinghelp.TabIndex = 36
        '
        'gpShortCut
        '
        Me.gpShortCut.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gpShortCut.Controls.Add(Me.LabelControl6)
        Me.gpShortCut.Controls.Add(Me.cboShortCut)
        Me.gpShortCut.Controls.Add(Me.cmdShortCut)
        Me.gpShortCut.Controls.Add(Me.chkHotKeyShift)
        Me.gpShortCut.Controls.Add(Me.lblHotKey)
        Me.gpShortCut.Controls.Add(Me.chkHotKeyStrg)
        Me.gpShortCut.Controls.Add(Me.chkHotKeyWin)
        Me.gpShortCut.Controls.Add(Me.chkHotKeyAlt)
        Me.gpShortCut.DataBindings.Add(New System.Windows.Forms.Binding("Enabled", Me.Config, "AppConfig.ShortCutIsEnable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.gpShortCut.Location = New System.Drawing.Point(5, 91)
        Me.gpShortCut.Name = "gpShortCut"
        Me.gpShortCut.ShowCaption = False
        Me.gpShortCut.Size = New System.Drawing.Size(455, 110)
        Me.gpShortCut.TabIndex = 35
        Me.gpShortCut.Text = "GroupControl13"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.ForeColor = System.Drawing.Color.Navy
        Me.LabelControl6.Appearance.Options.UseForeColor = True
        Me.LabelControl6.Location = New System.Drawing.Point(189, 38)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(188, 65)
        Me.LabelControl6.TabIndex = 32
        Me.LabelControl6.Text = "Here you can define a global shortcut" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for the Elledex dail ass" & _
    "istance." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "So that you can mark in any applicat" & _
    "ion" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and call a phone number directly" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from th" & _
    "e ShortCut."
        '
        'cboShortCut
        '
        Me.cboShortCut.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "HotKey", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboShortCut.Location = New System.Drawing.Point(191, 13)
        Me.cboShortCut.Name = "cboShortCut"
        Me.cboShortCut.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboShortCut.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboShortCut.Size = New System.Drawing.Size(83, 20)
        Me.cboShortCut.TabIndex = 2
        '
        'cmdShortCut
        '
        Me.cmdShortCut.Location = New System.Drawing.Point(280, 10)
        Me.cmdShortCut.Name = "cmdShortCut"
        Me.cmdShortCut.Size = New System.Drawing.Size(153, 23)
        Me.cmdShortCut.TabIndex = 31
        Me.cmdShortCut.Text = "Register ShortCut"
        '
        'chkHotKeyShift
        '
        Me.chkHotKeyShift.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "HotKeyShift", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkHotKeyShift.EditValue = 0
        Me.chkHotKeyShift.Location = New System.Drawing.Point(10, 13)
        Me.chkHotKeyShift.Name = "chkHotKeyShift"
        Me.chkHotKeyShift.Properties.Caption = My.Resources.LanguageStrings.FrmMain_chkHotKeyShift_Shift
        Me.chkHotKeyShift.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        Me.chkHotKeyShift.Size = New System.Drawing.Size(75, 19)
        Me.chkHotKeyShift.TabIndex = 27
        '
        'lblHotKey
        '
        Me.lblHotKey.Location = New System.Drawing.Point(107, 14)
        Me.lblHotKey.Name = "lblHotKey"
        Me.lblHotKey.Size = New System.Drawing.Size(64, 13)
        Me.lblHotKey.TabIndex = 24
        Me.lblHotKey.Text = "Keyselection:"
        '
        'chkHotKeyStrg
        '
        Me.chkHotKeyStrg.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "HotKeyStrg", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkHotKeyStrg.EditValue = 2
        Me.chkHotKeyStrg.Location = New System.Drawing.Point(10, 37)
        Me.chkHotKeyStrg.Name = "chkHotKeyStrg"
        Me.chkHotKeyStrg.Properties.Caption = My.Resources.LanguageStrings.FrmMain_chkHotKeyStrg_Strg
        Me.chkHotKeyStrg.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        Me.chkHotKeyStrg.Size = New System.Drawing.Size(75, 19)
        Me.chkHotKeyStrg.TabIndex = 28
        '
        'chkHotKeyWin
        '
        Me.chkHotKeyWin.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "HotKeyWin", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkHotKeyWin.EditValue = 8
        Me.chkHotKeyWin.Location = New System.Drawing.Point(10, 83)
        Me.chkHotKeyWin.Name = "chkHotKeyWin"
        Me.chkHotKeyWin.Properties.Caption = My.Resources.LanguageStrings.FrmMain_chkHotKeyWin_Windows
        Me.chkHotKeyWin.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        Me.chkHotKeyWin.Size = New System.Drawing.Size(105, 19)
        Me.chkHotKeyWin.TabIndex = 30
        '
        'chkHotKeyAlt
        '
        Me.chkHotKeyAlt.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "HotKeyAlt", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkHotKeyAlt.EditValue = 1
        Me.chkHotKeyAlt.Location = New System.Drawing.Point(10, 61)
        Me.chkHotKeyAlt.Name = "chkHotKeyAlt"
        Me.chkHotKeyAlt.Properties.Caption = My.Resources.LanguageStrings.FrmMain_chkHotKeyAlt_Alt
        Me.chkHotKeyAlt.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        Me.chkHotKeyAlt.Size = New System.Drawing.Size(75, 19)
        Me.chkHotKeyAlt.TabIndex = 29
        '
        'GroupControl7
        '
        Me.GroupControl7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl7.Controls.Add(Me.icbFormLocation)
        Me.GroupControl7.Controls.Add(Me.labelControl1)
        Me.GroupControl7.Controls.Add(Me.labelControl4)
        Me.GroupControl7.Controls.Add(Me.seAutoFormDelay)
        Me.GroupControl7.Controls.Add(Me.icbFormDisplaySpeed)
        Me.GroupControl7.Controls.Add(Me.labelControl3)
        Me.GroupControl7.Location = New System.Drawing.Point(3, 3)
        Me.GroupControl7.MaximumSize = New System.Drawing.Size(511, 131)
        Me.GroupControl7.MinimumSize = New System.Drawing.Size(511, 131)
        Me.GroupControl7.Name = "GroupControl7"
        Me.GroupControl7.Size = New System.Drawing.Size(511, 131)
        Me.GroupControl7.TabIndex = 24
        Me.GroupControl7.Text = "Settings - callwindow"
        '
        'icbFormLocation
        '
        Me.icbFormLocation.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", My.MySettings.Default, "AlertLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.icbFormLocation.EditValue = DevExpress.XtraBars.Alerter.AlertFormLocation.BottomRight
        Me.icbFormLocation.Location = New System.Drawing.Point(149, 94)
        Me.icbFormLocation.Name = "icbFormLocation"
        Me.icbFormLocation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.icbFormLocation.Size = New System.Drawing.Size(131, 20)
        Me.icbFormLocation.TabIndex = 23
        '
        'labelControl1
        '
        Me.labelControl1.Location = New System.Drawing.Point(18, 44)
        Me.labelControl1.Name = "labelControl1"
        Me.labelControl1.Size = New System.Drawing.Size(129, 13)
        Me.labelControl1.TabIndex = 18
        Me.labelControl1.Text = "Notification-duration in ms:"
        '
        'labelControl4
        '
        Me.labelControl4.Location = New System.Drawing.Point(18, 96)
        Me.labelControl4.Name = "labelControl4"
        Me.labelControl4.Size = New System.Drawing.Size(83, 13)
        Me.labelControl4.TabIndex = 20
        Me.labelControl4.Text = "Window-position:"
        '
        'seAutoFormDelay
        '
        Me.seAutoFormDelay.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", My.MySettings.Default, "AlertAutoFormDelay", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.seAutoFormDelay.EditValue = New Decimal(New Integer() {7000, 0, 0, 0})
        Me.seAutoFormDelay.Location = New System.Drawing.Point(149, 42)
        Me.seAutoFormDelay.Name = "seAutoFormDelay"
        Me.seAutoFormDelay.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.seAutoFormDelay.Properties.Increment = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.seAutoFormDelay.Properties.IsFloatValue = False
        Me.seAutoFormDelay.Properties.Mask.EditMask = "N00"
        Me.seAutoFormDelay.Properties.MaxValue = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.seAutoFormDelay.Properties.MinValue = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.seAutoFormDelay.Size = New System.Drawing.Size(131, 20)
        Me.seAutoFormDelay.TabIndex = 21
        '
        'icbFormDisplaySpeed
        '
        Me.icbFormDisplaySpeed.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", My.MySettings.Default, "AlertDisplaySpeed", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.icbFormDisplaySpeed.EditValue = DevExpress.XtraBars.Alerter.AlertFormDisplaySpeed.Moderate
        Me.icbFormDisplaySpeed.Location = New System.Drawing.Point(149, 68)
        Me.icbFormDisplaySpeed.Name = "icbFormDisplaySpeed"
        Me.icbFormDisplaySpeed.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.icbFormDisplaySpeed.Size = New System.Drawing.Size(131, 20)
        Me.icbFormDisplaySpeed.TabIndex = 22
        '
        'labelControl3
        '
        Me.labelControl3.Location = New System.Drawing.Point(18, 70)
        Me.labelControl3.Name = "labelControl3"
        Me.labelControl3.Size = New System.Drawing.Size(91, 13)
        Me.labelControl3.TabIndex = 19
        Me.labelControl3.Text = "Notification-speed:"
        '
        'GroupControl13
        '
        Me.GroupControl13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl13.Controls.Add(Me.chkfrmCallCloseWhenCallFinished)
        Me.GroupControl13.Controls.Add(Me.chkCloseSearch)
        Me.GroupControl13.Location = New System.Drawing.Point(3, 136)
        Me.GroupControl13.MaximumSize = New System.Drawing.Size(511, 336)
        Me.GroupControl13.MinimumSize = New System.Drawing.Size(511, 336)
        Me.GroupControl13.Name = "GroupControl13"
        Me.GroupControl13.Size = New System.Drawing.Size(511, 336)
        Me.GroupControl13.TabIndex = 27
        Me.GroupControl13.Text = "Dailinghelp and Search Closeoptions"
        '
        'chkfrmCallCloseWhenCallFinished
        '
        Me.chkfrmCallCloseWhenCallFinished.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "DialinghelpCloseWhenCallFinished", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkfrmCallCloseWhenCallFinished.Location = New System.Drawing.Point(23, 36)
        Me.chkfrmCallCloseWhenCallFinished.Name = "chkfrmCallCloseWhenCallFinished"
        Me.chkfrmCallCloseWhenCallFinished.Properties.Caption = "Close Dailinghelp when call finished"
        Me.chkfrmCallCloseWhenCallFinished.Size = New System.Drawing.Size(357, 19)
        Me.chkfrmCallCloseWhenCallFinished.TabIndex = 2
        '
        'chkCloseSearch
        '
        Me.chkCloseSearch.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "SearchClose", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkCloseSearch.Location = New System.Drawing.Point(23, 60)
        Me.chkCloseSearch.Name = "chkCloseSearch"
        Me.chkCloseSearch.Properties.Caption = "Close Search when ""Search"" pressed"
        Me.chkCloseSearch.Size = New System.Drawing.Size(368, 19)
        Me.chkCloseSearch.TabIndex = 1
        '
        'XtraTabPageAdditionalSettings
        '
        Me.XtraTabPageAdditionalSettings.AutoScroll = True
        Me.XtraTabPageAdditionalSettings.Controls.Add(Me.GroupControl15)
        Me.XtraTabPageAdditionalSettings.Controls.Add(Me.GroupControlAdditionalSettings)
        Me.XtraTabPageAdditionalSettings.Controls.Add(Me.GroupControlAdditionalSettingsContacts)
        Me.XtraTabPageAdditionalSettings.Controls.Add(Me.GroupControlAdditionalSettingsJournal)
        Me.XtraTabPageAdditionalSettings.Name = "XtraTabPageAdditionalSettings"
        Me.XtraTabPageAdditionalSettings.Size = New System.Drawing.Size(517, 453)
        Me.XtraTabPageAdditionalSettings.Text = "Additional Settings"
        '
        'GroupControl15
        '
        Me.GroupControl15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl15.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl15.Appearance.Options.UseBackColor = True
        Me.GroupControl15.CaptionImage = My.Resources.Resources.Toolbox16
        Me.GroupControl15.Controls.Add(Me.CheckEditCreateTask)
        Me.GroupControl15.Controls.Add(Me.CheckEditCreateMailOnCall)
        Me.GroupControl15.Controls.Add(Me.SimpleButton2)
        Me.GroupControl15.Controls.Add(Me.TextEdit3)
        Me.GroupControl15.Controls.Add(Me.CheckEdit5)
        Me.GroupControl15.Location = New System.Drawing.Point(3, 149)
        Me.GroupControl15.MaximumSize = New System.Drawing.Size(511, 106)
        Me.GroupControl15.MinimumSize = New System.Drawing.Size(511, 106)
        Me.GroupControl15.Name = "GroupControl15"
        Me.GroupControl15.Size = New System.Drawing.Size(511, 106)
        Me.GroupControl15.TabIndex = 22
        Me.GroupControl15.Text = "Additional Settings ... (If call accepted)"
        '
        'CheckEditCreateTask
        '
        Me.CheckEditCreateTask.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CreateTask", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditCreateTask.Location = New System.Drawing.Point(5, 57)
        Me.CheckEditCreateTask.Name = "CheckEditCreateTask"
        Me.CheckEditCreateTask.Properties.Caption = "Create and open task on call"
        Me.CheckEditCreateTask.Size = New System.Drawing.Size(295, 19)
        Me.CheckEditCreateTask.TabIndex = 7
        '
        'CheckEditCreateMailOnCall
        '
        Me.CheckEditCreateMailOnCall.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CreateEMailOnCall", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditCreateMailOnCall.Location = New System.Drawing.Point(5, 35)
        Me.CheckEditCreateMailOnCall.Name = "CheckEditCreateMailOnCall"
        Me.CheckEditCreateMailOnCall.Properties.Caption = "Create and open E-Mail on call"
        Me.CheckEditCreateMailOnCall.Size = New System.Drawing.Size(295, 19)
        Me.CheckEditCreateMailOnCall.TabIndex = 6
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(5, 156)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(100, 23)
        Me.SimpleButton2.TabIndex = 5
        Me.SimpleButton2.Text = "Journalfolder"
        '
        'TextEdit3
        '
        Me.TextEdit3.Location = New System.Drawing.Point(111, 159)
        Me.TextEdit3.Name = "TextEdit3"
        Me.TextEdit3.Size = New System.Drawing.Size(360, 20)
        Me.TextEdit3.TabIndex = 4
        '
        'CheckEdit5
        '
        Me.CheckEdit5.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "JournalOpen", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEdit5.Location = New System.Drawing.Point(5, 126)
        Me.CheckEdit5.Name = "CheckEdit5"
        Me.CheckEdit5.Properties.Caption = My.Resources.LanguageStrings.FrmMain_JournalOpenCheckEdit_JournalCreateAndOpen
        Me.CheckEdit5.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.CheckEdit5.Properties.RadioGroupIndex = 0
        Me.CheckEdit5.Size = New System.Drawing.Size(264, 19)
        Me.CheckEdit5.TabIndex = 2
        Me.CheckEdit5.TabStop = False
        '
        'GroupControlAdditionalSettings
        '
        Me.GroupControlAdditionalSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.cboAutoUpdateTime)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.CheckEditAutoUpdate)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.LabelControl7)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.TextEditIPPABX)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.CheckEditSHowAdditionalSettings)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.TextEditTimeBetweenSameNumberCallsInS)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.CheckEditShowDuration)
        Me.GroupControlAdditionalSettings.Controls.Add(Me.LabelControlSamContactSignal)
        Me.GroupControlAdditionalSettings.Location = New System.Drawing.Point(3, 3)
        Me.GroupControlAdditionalSettings.MaximumSize = New System.Drawing.Size(511, 140)
        Me.GroupControlAdditionalSettings.MinimumSize = New System.Drawing.Size(511, 140)
        Me.GroupControlAdditionalSettings.Name = "GroupControlAdditionalSettings"
        Me.GroupControlAdditionalSettings.Size = New System.Drawing.Size(511, 140)
        Me.GroupControlAdditionalSettings.TabIndex = 21
        '
        'cboAutoUpdateTime
        '
        Me.cboAutoUpdateTime.EditValue = "Wöchentlich"
        Me.cboAutoUpdateTime.Location = New System.Drawing.Point(220, 115)
        Me.cboAutoUpdateTime.Name = "cboAutoUpdateTime"
        Me.cboAutoUpdateTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboAutoUpdateTime.Properties.Items.AddRange(New Object() {"12h", "Täglich", "Wöchentlich", "Monatlich"})
        Me.cboAutoUpdateTime.Size = New System.Drawing.Size(172, 20)
        Me.cboAutoUpdateTime.TabIndex = 19
        '
        'CheckEditAutoUpdate
        '
        Me.CheckEditAutoUpdate.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "AutoUpdate", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditAutoUpdate.Location = New System.Drawing.Point(9, 116)
        Me.CheckEditAutoUpdate.Name = "CheckEditAutoUpdate"
        Me.CheckEditAutoUpdate.Properties.Caption = "AutoUpdate"
        Me.CheckEditAutoUpdate.Size = New System.Drawing.Size(92, 19)
        Me.CheckEditAutoUpdate.TabIndex = 18
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(12, 73)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(38, 13)
        Me.LabelControl7.TabIndex = 17
        Me.LabelControl7.Text = "IP PABX"
        '
        'TextEditIPPABX
        '
        Me.TextEditIPPABX.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "IPPABX", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextEditIPPABX.EditValue = ""
        Me.TextEditIPPABX.Location = New System.Drawing.Point(220, 72)
        Me.TextEditIPPABX.Name = "TextEditIPPABX"
        Me.TextEditIPPABX.Size = New System.Drawing.Size(168, 20)
        Me.TextEditIPPABX.TabIndex = 16
        Me.TextEditIPPABX.ToolTip = "Only enter if there are problems during startup"
        Me.TextEditIPPABX.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        '
        'CheckEditSHowAdditionalSettings
        '
        Me.CheckEditSHowAdditionalSettings.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "ShowAdditionalSettings", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditSHowAdditionalSettings.Location = New System.Drawing.Point(9, 24)
        Me.CheckEditSHowAdditionalSettings.Name = "CheckEditSHowAdditionalSettings"
        Me.CheckEditSHowAdditionalSettings.Properties.Caption = "Show Additional Settings (Could only be reactivated from support)"
        Me.CheckEditSHowAdditionalSettings.Size = New System.Drawing.Size(398, 19)
        Me.CheckEditSHowAdditionalSettings.TabIndex = 11
        '
        'TextEditTimeBetweenSameNumberCallsInS
        '
        Me.TextEditTimeBetweenSameNumberCallsInS.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "TimeBetweenSameNumberCallsInS", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, "4", "N0"))
        Me.TextEditTimeBetweenSameNumberCallsInS.Location = New System.Drawing.Point(348, 46)
        Me.TextEditTimeBetweenSameNumberCallsInS.Name = "TextEditTimeBetweenSameNumberCallsInS"
        Me.TextEditTimeBetweenSameNumberCallsInS.Size = New System.Drawing.Size(40, 20)
        Me.TextEditTimeBetweenSameNumberCallsInS.TabIndex = 7
        '
        'CheckEditShowDuration
        '
        Me.CheckEditShowDuration.Location = New System.Drawing.Point(9, 92)
        Me.CheckEditShowDuration.Name = "CheckEditShowDuration"
        Me.CheckEditShowDuration.Properties.Caption = "Show duration after call"
        Me.CheckEditShowDuration.Size = New System.Drawing.Size(214, 19)
        Me.CheckEditShowDuration.TabIndex = 12
        Me.CheckEditShowDuration.Visible = False
        '
        'LabelControlSamContactSignal
        '
        Me.LabelControlSamContactSignal.Location = New System.Drawing.Point(11, 49)
        Me.LabelControlSamContactSignal.Name = "LabelControlSamContactSignal"
        Me.LabelControlSamContactSignal.Size = New System.Drawing.Size(257, 13)
        Me.LabelControlSamContactSignal.TabIndex = 8
        Me.LabelControlSamContactSignal.Text = "Time (in s) between same number could be signalized:"
        '
        'GroupControlAdditionalSettingsContacts
        '
        Me.GroupControlAdditionalSettingsContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControlAdditionalSettingsContacts.CaptionImage = CType(resources.GetObject("GroupControlAdditionalSettingsContacts.CaptionImage"), System.Drawing.Image)
        Me.GroupControlAdditionalSettingsContacts.Controls.Add(Me.CheckEditOpenContactOnOutGoingCalls)
        Me.GroupControlAdditionalSettingsContacts.Controls.Add(Me.CheckEditAddNullContacts)
        Me.GroupControlAdditionalSettingsContacts.Controls.Add(Me.CheckEditSyncEyeryHour)
        Me.GroupControlAdditionalSettingsContacts.Controls.Add(Me.CheckEditUseMultipleContacts)
        Me.GroupControlAdditionalSettingsContacts.Location = New System.Drawing.Point(3, 261)
        Me.GroupControlAdditionalSettingsContacts.MaximumSize = New System.Drawing.Size(511, 140)
        Me.GroupControlAdditionalSettingsContacts.MinimumSize = New System.Drawing.Size(511, 140)
        Me.GroupControlAdditionalSettingsContacts.Name = "GroupControlAdditionalSettingsContacts"
        Me.GroupControlAdditionalSettingsContacts.Size = New System.Drawing.Size(511, 140)
        Me.GroupControlAdditionalSettingsContacts.TabIndex = 20
        Me.GroupControlAdditionalSettingsContacts.Text = "Contacts"
        '
        'CheckEditOpenContactOnOutGoingCalls
        '
        Me.CheckEditOpenContactOnOutGoingCalls.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "OpenContactOnOutgoingCalls", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditOpenContactOnOutGoingCalls.Location = New System.Drawing.Point(9, 81)
        Me.CheckEditOpenContactOnOutGoingCalls.Name = "CheckEditOpenContactOnOutGoingCalls"
        Me.CheckEditOpenContactOnOutGoingCalls.Properties.Caption = "Open on outgoing calls, too"
        Me.CheckEditOpenContactOnOutGoingCalls.Size = New System.Drawing.Size(412, 19)
        Me.CheckEditOpenContactOnOutGoingCalls.TabIndex = 18
        Me.CheckEditOpenContactOnOutGoingCalls.ToolTip = "Open contact(s) on outgoing calls, too"
        Me.CheckEditOpenContactOnOutGoingCalls.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        '
        'CheckEditAddNullContacts
        '
        Me.CheckEditAddNullContacts.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "AddNullDurationContacts", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditAddNullContacts.Location = New System.Drawing.Point(9, 106)
        Me.CheckEditAddNullContacts.Name = "CheckEditAddNullContacts"
        Me.CheckEditAddNullContacts.Properties.Caption = "Create / Open contact(s) if call isnot accepted, too"
        Me.CheckEditAddNullContacts.Size = New System.Drawing.Size(412, 19)
        Me.CheckEditAddNullContacts.TabIndex = 19
        '
        'CheckEditSyncEyeryHour
        '
        Me.CheckEditSyncEyeryHour.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "AutoSyncEveryHour", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, "False"))
        Me.CheckEditSyncEyeryHour.Location = New System.Drawing.Point(9, 56)
        Me.CheckEditSyncEyeryHour.Name = "CheckEditSyncEyeryHour"
        Me.CheckEditSyncEyeryHour.Properties.Caption = "Sync contacts every hour (No Message ""Contacts indexed"" every hour)"
        Me.CheckEditSyncEyeryHour.Size = New System.Drawing.Size(476, 19)
        Me.CheckEditSyncEyeryHour.TabIndex = 3
        '
        'CheckEditUseMultipleContacts
        '
        Me.CheckEditUseMultipleContacts.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "MultipleMonitors", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, "True"))
        Me.CheckEditUseMultipleContacts.Location = New System.Drawing.Point(9, 31)
        Me.CheckEditUseMultipleContacts.Name = "CheckEditUseMultipleContacts"
        Me.CheckEditUseMultipleContacts.Properties.Caption = "Use all contacts for a number (Use means Show, Work with a.s.o.)"
        Me.CheckEditUseMultipleContacts.Size = New System.Drawing.Size(476, 19)
        Me.CheckEditUseMultipleContacts.TabIndex = 5
        Me.CheckEditUseMultipleContacts.Visible = False
        '
        'GroupControlAdditionalSettingsJournal
        '
        Me.GroupControlAdditionalSettingsJournal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControlAdditionalSettingsJournal.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControlAdditionalSettingsJournal.Appearance.Options.UseBackColor = True
        Me.GroupControlAdditionalSettingsJournal.CaptionImage = CType(resources.GetObject("GroupControlAdditionalSettingsJournal.CaptionImage"), System.Drawing.Image)
        Me.GroupControlAdditionalSettingsJournal.Controls.Add(Me.lblCatNameIn)
        Me.GroupControlAdditionalSettingsJournal.Controls.Add(Me.CheckEditAddNullJournalEntries)
        Me.GroupControlAdditionalSettingsJournal.Controls.Add(Me.CheckEditAddCategoriesJournalentry)
        Me.GroupControlAdditionalSettingsJournal.Controls.Add(Me.CheckEditOpenJournalOnOutgoingCall)
        Me.GroupControlAdditionalSettingsJournal.Controls.Add(Me.TextEditJournalCatigorieToAddIn)
        Me.GroupControlAdditionalSettingsJournal.Controls.Add(Me.lblCatNameOut)
        Me.GroupControlAdditionalSettingsJournal.Controls.Add(Me.TextEditJournalCatigorieToAddOut)
        Me.GroupControlAdditionalSettingsJournal.Location = New System.Drawing.Point(3, 407)
        Me.GroupControlAdditionalSettingsJournal.MaximumSize = New System.Drawing.Size(511, 153)
        Me.GroupControlAdditionalSettingsJournal.MinimumSize = New System.Drawing.Size(511, 153)
        Me.GroupControlAdditionalSettingsJournal.Name = "GroupControlAdditionalSettingsJournal"
        Me.GroupControlAdditionalSettingsJournal.Size = New System.Drawing.Size(511, 153)
        Me.GroupControlAdditionalSettingsJournal.TabIndex = 19
        Me.GroupControlAdditionalSettingsJournal.Text = "Journal"
        '
        'lblCatNameIn
        '
        Me.lblCatNameIn.Location = New System.Drawing.Point(11, 32)
        Me.lblCatNameIn.Name = "lblCatNameIn"
        Me.lblCatNameIn.Size = New System.Drawing.Size(125, 13)
        Me.lblCatNameIn.TabIndex = 15
        Me.lblCatNameIn.Text = "Incoming Calls - Categorie"
        '
        'CheckEditAddNullJournalEntries
        '
        Me.CheckEditAddNullJournalEntries.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "AddNullJournalEntries", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditAddNullJournalEntries.Location = New System.Drawing.Point(9, 124)
        Me.CheckEditAddNullJournalEntries.Name = "CheckEditAddNullJournalEntries"
        Me.CheckEditAddNullJournalEntries.Properties.Caption = "Create / Open journalentry if call isnot accepted, too"
        Me.CheckEditAddNullJournalEntries.Size = New System.Drawing.Size(448, 19)
        Me.CheckEditAddNullJournalEntries.TabIndex = 4
        '
        'CheckEditAddCategoriesJournalentry
        '
        Me.CheckEditAddCategoriesJournalentry.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "AddCategoriesFromContactToJournal", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditAddCategoriesJournalentry.Location = New System.Drawing.Point(9, 74)
        Me.CheckEditAddCategoriesJournalentry.Name = "CheckEditAddCategoriesJournalentry"
        Me.CheckEditAddCategoriesJournalentry.Properties.Caption = "Add contact categories to new Journalentry"
        Me.CheckEditAddCategoriesJournalentry.Size = New System.Drawing.Size(450, 19)
        Me.CheckEditAddCategoriesJournalentry.TabIndex = 17
        Me.CheckEditAddCategoriesJournalentry.Tag = My.Resources.LanguageStrings.UseAlternatDialinghelp
        '
        'CheckEditOpenJournalOnOutgoingCall
        '
        Me.CheckEditOpenJournalOnOutgoingCall.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "OpenJournalOnOutgoingCalls", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditOpenJournalOnOutgoingCall.Location = New System.Drawing.Point(9, 98)
        Me.CheckEditOpenJournalOnOutgoingCall.Name = "CheckEditOpenJournalOnOutgoingCall"
        Me.CheckEditOpenJournalOnOutgoingCall.Properties.Caption = "Handle outgoing calls, too"
        Me.CheckEditOpenJournalOnOutgoingCall.Size = New System.Drawing.Size(412, 19)
        Me.CheckEditOpenJournalOnOutgoingCall.TabIndex = 2
        Me.CheckEditOpenJournalOnOutgoingCall.ToolTip = "Open journalentry on outgoing calls, too"
        Me.CheckEditOpenJournalOnOutgoingCall.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        '
        'TextEditJournalCatigorieToAddIn
        '
        Me.TextEditJournalCatigorieToAddIn.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CallCategorieIN", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextEditJournalCatigorieToAddIn.EditValue = " "
        Me.TextEditJournalCatigorieToAddIn.Location = New System.Drawing.Point(220, 26)
        Me.TextEditJournalCatigorieToAddIn.Name = "TextEditJournalCatigorieToAddIn"
        Me.TextEditJournalCatigorieToAddIn.Size = New System.Drawing.Size(168, 20)
        Me.TextEditJournalCatigorieToAddIn.TabIndex = 13
        Me.TextEditJournalCatigorieToAddIn.ToolTip = "Categorie which should added to new journal entries"
        Me.TextEditJournalCatigorieToAddIn.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        '
        'lblCatNameOut
        '
        Me.lblCatNameOut.Location = New System.Drawing.Point(11, 58)
        Me.lblCatNameOut.Name = "lblCatNameOut"
        Me.lblCatNameOut.Size = New System.Drawing.Size(126, 13)
        Me.lblCatNameOut.TabIndex = 16
        Me.lblCatNameOut.Text = "Outgoing Calls - Categorie"
        '
        'TextEditJournalCatigorieToAddOut
        '
        Me.TextEditJournalCatigorieToAddOut.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "CallCategorieOut", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, Nothing, "N0"))
        Me.TextEditJournalCatigorieToAddOut.EditValue = " "
        Me.TextEditJournalCatigorieToAddOut.Location = New System.Drawing.Point(220, 52)
        Me.TextEditJournalCatigorieToAddOut.Name = "TextEditJournalCatigorieToAddOut"
        Me.TextEditJournalCatigorieToAddOut.Size = New System.Drawing.Size(168, 20)
        Me.TextEditJournalCatigorieToAddOut.TabIndex = 14
        Me.TextEditJournalCatigorieToAddOut.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        '
        'XtraTabPageLicense
        '
        Me.XtraTabPageLicense.AutoScroll = True
        Me.XtraTabPageLicense.Controls.Add(Me.GroupControl6)
        Me.XtraTabPageLicense.Name = "XtraTabPageLicense"
        Me.XtraTabPageLicense.Size = New System.Drawing.Size(517, 453)
        Me.XtraTabPageLicense.Text = "License"
        '
        'GroupControl6
        '
        Me.GroupControl6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl6.CaptionImage = CType(resources.GetObject("GroupControl6.CaptionImage"), System.Drawing.Image)
        Me.GroupControl6.Controls.Add(Me.cmdLoadNetworkLicense)
        Me.GroupControl6.Controls.Add(Me.LicenseNameLabel)
        Me.GroupControl6.Controls.Add(Me.cmdSaveLic)
        Me.GroupControl6.Controls.Add(Me.lblLicText)
        Me.GroupControl6.Controls.Add(Me.cmdOpenLic)
        Me.GroupControl6.Controls.Add(Me.cmdLizenzCheck)
        Me.GroupControl6.Controls.Add(Me.cmdBuy)
        Me.GroupControl6.Controls.Add(Me.LicenseCodeLabel)
        Me.GroupControl6.Controls.Add(Me.txtLizenzCode)
        Me.GroupControl6.Controls.Add(Me.txtLizenzName)
        Me.GroupControl6.Location = New System.Drawing.Point(3, 3)
        Me.GroupControl6.MaximumSize = New System.Drawing.Size(511, 469)
        Me.GroupControl6.MinimumSize = New System.Drawing.Size(511, 469)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.Size = New System.Drawing.Size(511, 469)
        Me.GroupControl6.TabIndex = 1
        Me.GroupControl6.Text = "License"
        '
        'cmdLoadNetworkLicense
        '
        Me.cmdLoadNetworkLicense.Location = New System.Drawing.Point(304, 441)
        Me.cmdLoadNetworkLicense.Name = "cmdLoadNetworkLicense"
        Me.cmdLoadNetworkLicense.Size = New System.Drawing.Size(179, 23)
        Me.cmdLoadNetworkLicense.TabIndex = 9
        Me.cmdLoadNetworkLicense.Text = "Load Network-license"
        '
        'LicenseNameLabel
        '
        Me.LicenseNameLabel.AutoSize = True
        Me.LicenseNameLabel.Location = New System.Drawing.Point(6, 33)
        Me.LicenseNameLabel.Name = "LicenseNameLabel"
        Me.LicenseNameLabel.Size = New System.Drawing.Size(75, 13)
        Me.LicenseNameLabel.TabIndex = 2
        Me.LicenseNameLabel.Text = "License name:"
        '
        'lblLicText
        '
        Me.lblLicText.Location = New System.Drawing.Point(304, 111)
        Me.lblLicText.Name = "lblLicText"
        Me.lblLicText.Size = New System.Drawing.Size(34, 13)
        Me.lblLicText.TabIndex = 8
        Me.lblLicText.Text = "LicText"
        '
        'cmdLizenzCheck
        '
        Me.cmdLizenzCheck.Location = New System.Drawing.Point(368, 82)
        Me.cmdLizenzCheck.Name = "cmdLizenzCheck"
        Me.cmdLizenzCheck.Size = New System.Drawing.Size(115, 23)
        Me.cmdLizenzCheck.TabIndex = 5
        Me.cmdLizenzCheck.Text = "Trail license"
        '
        'cmdBuy
        '
        Me.cmdBuy.Location = New System.Drawing.Point(81, 82)
        Me.cmdBuy.Name = "cmdBuy"
        Me.cmdBuy.Size = New System.Drawing.Size(132, 23)
        Me.cmdBuy.TabIndex = 4
        Me.cmdBuy.Text = "Order TordeZa"
        '
        'txtLizenzCode
        '
        Me.txtLizenzCode.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "LizenzCodeV6", True))
        Me.txtLizenzCode.Location = New System.Drawing.Point(81, 56)
        Me.txtLizenzCode.Name = "txtLizenzCode"
        Me.txtLizenzCode.Size = New System.Drawing.Size(402, 20)
        Me.txtLizenzCode.TabIndex = 3
        '
        'txtLizenzName
        '
        Me.txtLizenzName.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "LizenzName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtLizenzName.Location = New System.Drawing.Point(81, 30)
        Me.txtLizenzName.Name = "txtLizenzName"
        Me.txtLizenzName.Size = New System.Drawing.Size(402, 20)
        Me.txtLizenzName.TabIndex = 1
        '
        'XtraTabPageContactSettings
        '
        Me.XtraTabPageContactSettings.AutoScroll = True
        Me.XtraTabPageContactSettings.Controls.Add(Me.GroupControl14)
        Me.XtraTabPageContactSettings.Controls.Add(Me.GridControlContacts)
        Me.XtraTabPageContactSettings.Controls.Add(Me.SimpleButtonResetContactSettings)
        Me.XtraTabPageContactSettings.Name = "XtraTabPageContactSettings"
        Me.XtraTabPageContactSettings.PageVisible = False
        Me.XtraTabPageContactSettings.Size = New System.Drawing.Size(517, 453)
        Me.XtraTabPageContactSettings.Text = "Contact Settings"
        '
        'GroupControl14
        '
        Me.GroupControl14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl14.CaptionImage = CType(resources.GetObject("GroupControl14.CaptionImage"), System.Drawing.Image)
        Me.GroupControl14.Controls.Add(Me.CheckEditAddNullDurationContacts)
        Me.GroupControl14.Controls.Add(Me.CheckEditAutoSync)
        Me.GroupControl14.Controls.Add(Me.CheckEditMultipleMonitors)
        Me.GroupControl14.Location = New System.Drawing.Point(3, 3)
        Me.GroupControl14.MaximumSize = New System.Drawing.Size(511, 154)
        Me.GroupControl14.MinimumSize = New System.Drawing.Size(511, 154)
        Me.GroupControl14.Name = "GroupControl14"
        Me.GroupControl14.Size = New System.Drawing.Size(511, 154)
        Me.GroupControl14.TabIndex = 19
        Me.GroupControl14.Text = "Contacts"
        '
        'CheckEditAddNullDurationContacts
        '
        Me.CheckEditAddNullDurationContacts.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "AddNullDurationContacts", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEditAddNullDurationContacts.Location = New System.Drawing.Point(9, 95)
        Me.CheckEditAddNullDurationContacts.Name = "CheckEditAddNullDurationContacts"
        Me.CheckEditAddNullDurationContacts.Properties.Caption = "Create / Open contact(s) only if call accepted"
        Me.CheckEditAddNullDurationContacts.Size = New System.Drawing.Size(412, 19)
        Me.CheckEditAddNullDurationContacts.TabIndex = 19
        Me.CheckEditAddNullDurationContacts.Visible = False
        '
        'CheckEditAutoSync
        '
        Me.CheckEditAutoSync.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "AutoSyncEveryHour", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, "False"))
        Me.CheckEditAutoSync.Location = New System.Drawing.Point(9, 45)
        Me.CheckEditAutoSync.Name = "CheckEditAutoSync"
        Me.CheckEditAutoSync.Properties.Caption = "Sync contacts every hour (No Message ""Contacts indexed"" every hour)"
        Me.CheckEditAutoSync.Size = New System.Drawing.Size(476, 19)
        Me.CheckEditAutoSync.TabIndex = 3
        '
        'CheckEditMultipleMonitors
        '
        Me.CheckEditMultipleMonitors.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.AppConfigBindingSource, "MultipleMonitors", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, "True"))
        Me.CheckEditMultipleMonitors.Location = New System.Drawing.Point(9, 70)
        Me.CheckEditMultipleMonitors.Name = "CheckEditMultipleMonitors"
        Me.CheckEditMultipleMonitors.Properties.Caption = "Use all contacts for a number (Use means Show, Work with a.s.o.)"
        Me.CheckEditMultipleMonitors.Size = New System.Drawing.Size(476, 19)
        Me.CheckEditMultipleMonitors.TabIndex = 5
        '
        'GridControlContacts
        '
        Me.GridControlContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridControlContacts.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridControlContacts.Location = New System.Drawing.Point(3, 192)
        Me.GridControlContacts.MainView = Me.GridView1
        Me.GridControlContacts.MaximumSize = New System.Drawing.Size(511, 280)
        Me.GridControlContacts.MinimumSize = New System.Drawing.Size(511, 280)
        Me.GridControlContacts.Name = "GridControlContacts"
        Me.GridControlContacts.Size = New System.Drawing.Size(511, 280)
        Me.GridControlContacts.TabIndex = 3
        Me.GridControlContacts.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        Me.GridControlContacts.Visible = False
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.GridControlContacts
        Me.GridView1.Name = "GridView1"
        '
        'SimpleButtonResetContactSettings
        '
        Me.SimpleButtonResetContactSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonResetContactSettings.Location = New System.Drawing.Point(3, 163)
        Me.SimpleButtonResetContactSettings.MaximumSize = New System.Drawing.Size(511, 23)
        Me.SimpleButtonResetContactSettings.MinimumSize = New System.Drawing.Size(511, 23)
        Me.SimpleButtonResetContactSettings.Name = "SimpleButtonResetContactSettings"
        Me.SimpleButtonResetContactSettings.Size = New System.Drawing.Size(511, 23)
        Me.SimpleButtonResetContactSettings.TabIndex = 2
        Me.SimpleButtonResetContactSettings.Text = "Reset Contact Settings"
        Me.SimpleButtonResetContactSettings.Visible = False
        '
        'txtSimulateCall
        '
        Me.txtSimulateCall.Location = New System.Drawing.Point(152, 33)
        Me.txtSimulateCall.Name = "txtSimulateCall"
        Me.txtSimulateCall.Size = New System.Drawing.Size(173, 20)
        Me.txtSimulateCall.TabIndex = 34
        '
        'cmdSimulateCall
        '
        Me.cmdSimulateCall.Image = My.Resources.Resources.blau
        Me.cmdSimulateCall.Location = New System.Drawing.Point(331, 30)
        Me.cmdSimulateCall.Name = "cmdSimulateCall"
        Me.cmdSimulateCall.Size = New System.Drawing.Size(127, 23)
        Me.cmdSimulateCall.TabIndex = 35
        Me.cmdSimulateCall.Text = "Simulate call"
        '
        'GroupControl9
        '
        Me.GroupControl9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl9.Controls.Add(Me.LabelControl5)
        Me.GroupControl9.Controls.Add(Me.txtSimulateCall)
        Me.GroupControl9.Controls.Add(Me.cmdSimulateCall)
        Me.GroupControl9.Location = New System.Drawing.Point(13, 537)
        Me.GroupControl9.Name = "GroupControl9"
        Me.GroupControl9.Size = New System.Drawing.Size(460, 67)
        Me.GroupControl9.TabIndex = 34
        Me.GroupControl9.Text = "Test settings"
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(8, 36)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(73, 13)
        Me.LabelControl5.TabIndex = 36
        Me.LabelControl5.Text = "Incomming call:"
        '
        'AxISDNPhone1
        '
        Me.AxISDNPhone1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxISDNPhone1.Enabled = True
        Me.AxISDNPhone1.Location = New System.Drawing.Point(488, 557)
        Me.AxISDNPhone1.Name = "AxISDNPhone1"
        Me.AxISDNPhone1.OcxState = CType(resources.GetObject("AxISDNPhone1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxISDNPhone1.Size = New System.Drawing.Size(47, 47)
        Me.AxISDNPhone1.TabIndex = 35
        Me.AxISDNPhone1.Visible = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "TordeZa.ico")
        '
        'TimerStartup
        '
        Me.TimerStartup.Interval = 600000
        '
        'TimerSync
        '
        Me.TimerSync.Interval = 3600000
        '
        'AlertControlFreeware
        '
        Me.AlertControlFreeware.AllowHtmlText = True
        Me.AlertControlFreeware.AutoFormDelay = 15000
        Me.AlertControlFreeware.AutoHeight = True
        AlertButton63.Image = CType(resources.GetObject("AlertButton9.Image"), System.Drawing.Image)
        AlertButton63.Name = "alertButtonBuy"
        Me.AlertControlFreeware.Buttons.Add(AlertButton63)
        Me.AlertControlFreeware.FormMaxCount = 1
        Me.AlertControlFreeware.Images = Me.ImageList1
        Me.AlertControlFreeware.LookAndFeel.SkinName = "Office 2013"
        Me.AlertControlFreeware.LookAndFeel.UseDefaultLookAndFeel = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 616)
        Me.Controls.Add(Me.AxISDNPhone1)
        Me.Controls.Add(Me.GroupControl9)
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximumSize = New System.Drawing.Size(600, 655)
        Me.MinimumSize = New System.Drawing.Size(544, 655)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TordeZa"
        CType(Me.chkShortCutEnable.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Config, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuSystray.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSNConfigBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRMDomainTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AppConfigBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRMOrganisationTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRMPathTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.FolderConfigBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuFolder.ResumeLayout(False)
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.XtraTabPageTelephoneOptions.ResumeLayout(False)
        CType(Me.GroupControlDialinghelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlDialinghelp.ResumeLayout(False)
        Me.GroupControlDialinghelp.PerformLayout()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        CType(Me.ComboBoxEditTAPIReconnect.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CapiCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TAPICheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTAPILine.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OwnerCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MonitorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl5.ResumeLayout(False)
        Me.GroupControl5.PerformLayout()
        CType(Me.GroupControlTK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlTK.ResumeLayout(False)
        CType(Me.TextEditAddNumber.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditRemoveNumber.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InterneRufnummerCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NullAddCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompanySearchCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NullRemoveCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditInternalNumberLength.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageOutlook.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        CType(Me.txtJournalFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JournalOpenCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JournalCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.CheckEditIndexGAL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarqueeProgressBarControlIndexingContacts.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OpenMsgIndexingCompletedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CreateContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OpenFalseContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OpenContactInOLCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageCRM.ResumeLayout(False)
        CType(Me.GroupControl12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl12.ResumeLayout(False)
        CType(Me.chkKeineTelefonaktivitaet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRMOpenCallItemCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRMCreateCallItemCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl11.ResumeLayout(False)
        CType(Me.CRMOpenContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRMCreateContactCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl8.ResumeLayout(False)
        Me.GroupControl8.PerformLayout()
        CType(Me.CheckEditOpenCRMWithIE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblInfoCRMAuth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCRMSPLA.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OpenMsgIndexingCompletedCheckEditCRM.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageDisplayOptions.ResumeLayout(False)
        CType(Me.gbShortcut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbShortcut.ResumeLayout(False)
        CType(Me.CheckEditUseAlternateDialinghelp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gpShortCut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpShortCut.ResumeLayout(False)
        Me.gpShortCut.PerformLayout()
        CType(Me.cboShortCut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHotKeyShift.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHotKeyStrg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHotKeyWin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHotKeyAlt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7.ResumeLayout(False)
        Me.GroupControl7.PerformLayout()
        CType(Me.icbFormLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.seAutoFormDelay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.icbFormDisplaySpeed.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl13.ResumeLayout(False)
        CType(Me.chkfrmCallCloseWhenCallFinished.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCloseSearch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageAdditionalSettings.ResumeLayout(False)
        CType(Me.GroupControl15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl15.ResumeLayout(False)
        CType(Me.CheckEditCreateTask.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditCreateMailOnCall.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlAdditionalSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlAdditionalSettings.ResumeLayout(False)
        Me.GroupControlAdditionalSettings.PerformLayout()
        CType(Me.cboAutoUpdateTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditAutoUpdate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditIPPABX.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditSHowAdditionalSettings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditTimeBetweenSameNumberCallsInS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditShowDuration.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlAdditionalSettingsContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlAdditionalSettingsContacts.ResumeLayout(False)
        CType(Me.CheckEditOpenContactOnOutGoingCalls.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditAddNullContacts.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditSyncEyeryHour.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditUseMultipleContacts.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlAdditionalSettingsJournal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlAdditionalSettingsJournal.ResumeLayout(False)
        Me.GroupControlAdditionalSettingsJournal.PerformLayout()
        CType(Me.CheckEditAddNullJournalEntries.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditAddCategoriesJournalentry.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditOpenJournalOnOutgoingCall.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditJournalCatigorieToAddIn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditJournalCatigorieToAddOut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageLicense.ResumeLayout(False)
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        Me.GroupControl6.PerformLayout()
        CType(Me.txtLizenzCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLizenzName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageContactSettings.ResumeLayout(False)
        CType(Me.GroupControl14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl14.ResumeLayout(False)
        CType(Me.CheckEditAddNullDurationContacts.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditAutoSync.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditMultipleMonitors.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlContacts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSimulateCall.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl9.ResumeLayout(False)
        Me.GroupControl9.PerformLayout()
        CType(Me.AxISDNPhone1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
