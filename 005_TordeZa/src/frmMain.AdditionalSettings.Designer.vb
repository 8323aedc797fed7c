''' <summary>
''' Controls of frmMain's additional settings and contact settings tabs, the configuration data set,
''' and further controls of the other tabs and of the tray menu (last calls, autostart, support).
''' </summary>
Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents CheckEditOpenCRMWithIE As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents LicenseCodeLabel As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItemGetLastCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XtraTabPageAdditionalSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TextEditAddNumber As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEditRemoveNumber As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LabelControlSamContactSignal As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditTimeBetweenSameNumberCallsInS As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CheckEditAddNullJournalEntries As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditOpenJournalOnOutgoingCall As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditSHowAdditionalSettings As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditShowDuration As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkShortCutEnable As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblCatNameOut As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCatNameIn As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditJournalCatigorieToAddOut As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEditJournalCatigorieToAddIn As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CheckEditAddCategoriesJournalentry As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControlAdditionalSettingsJournal As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControlAdditionalSettingsContacts As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CheckEditAddNullContacts As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditSyncEyeryHour As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditUseMultipleContacts As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents XtraTabPageContactSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupControl14 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CheckEditAddNullDurationContacts As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditAutoSync As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditMultipleMonitors As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GridControlContacts As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SimpleButtonResetContactSettings As DevExpress.XtraEditors.SimpleButton
    Public WithEvents Config As TordeZa.dsConfig
    Friend WithEvents CheckEditUseAlternateDialinghelp As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControlAdditionalSettings As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditIPPABX As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CheckEditOpenContactOnOutGoingCalls As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditAutoUpdate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ToolStripMenuItemAutostart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboAutoUpdateTime As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ComboBoxEditTAPIReconnect As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents MarqueeProgressBarControlIndexingContacts As DevExpress.XtraEditors.MarqueeProgressBarControl
    Friend WithEvents TextEditInternalNumberLength As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents FolderPathDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProfileNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EntryIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StoreIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripMenuItemSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSupportmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFernwartung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCheckForUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
End Class
