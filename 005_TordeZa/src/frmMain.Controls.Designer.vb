''' <summary>
''' Controls of frmMain: the tray icon and menu, the settings window's toolbar and tabs, the call
''' popup, the Outlook folder menu, and the Outlook, licence and display settings.
''' </summary>
Partial Class frmMain
#Region "Windows Form Designer generated code "
    Inherits DevExpress.XtraEditors.XtraForm
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuSystray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MSNConfigBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents FolderConfigBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents AppConfigBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ContextMenuFolder As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrdnerEnfernenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AbbrechenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlertControl1 As DevExpress.XtraBars.Alerter.AlertControl
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageOutlook As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageTelephoneOptions As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageDisplayOptions As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageLicense As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControlTK As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl7 As DevExpress.XtraEditors.GroupControl
    Private WithEvents icbFormLocation As DevExpress.XtraEditors.ImageComboBoxEdit
    Private WithEvents labelControl1 As DevExpress.XtraEditors.LabelControl
    Private WithEvents labelControl4 As DevExpress.XtraEditors.LabelControl
    Private WithEvents seAutoFormDelay As DevExpress.XtraEditors.SpinEdit
    Private WithEvents icbFormDisplaySpeed As DevExpress.XtraEditors.ImageComboBoxEdit
    Private WithEvents labelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtLizenzCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtLizenzName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmdLizenzCheck As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdBuy As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CompanySearchCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents NullRemoveCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents NullAddCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmdAddFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdIndexingContacts As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents OpenContactInOLCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents OpenFalseContactCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CreateContactCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents JournalOpenCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents JournalCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmdJournal As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtJournalFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents XtraTabPageCRM As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupControl8 As DevExpress.XtraEditors.GroupControl
#End Region
End Class
