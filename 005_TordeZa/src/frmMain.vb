' Declares the designer-side half of the main form, a DevExpress XtraForm. It holds the fields for
' the form's editors, buttons, grids, menu items, timers, file dialogs and hotkey object. It also
' holds Shared fields (the current TAPI line, the last worker item and number, the journal start
' time, and references to secondary forms) that keep one value per process rather than per form
' instance. Dispose tears these parts down in a fixed order: the tray icon first, then the
' component container, then the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Const members are implicitly Shared in Visual Basic, so other code reads this string as
    ''' frmMain.AVMActivateNumber without needing a form instance.
    ''' </summary>
    Public Const AVMActivateNumber As String = "#96*5*"
    ''' <summary>
    ''' Being Shared, a single TAPI line reference is kept for the whole process and outlives any
    ''' one form instance; it is Nothing until some code assigns it.
    ''' </summary>
    Private Shared currLine As TAPIEXLib.ITAPILine
    ''' <summary>
    ''' A Date field starts at Date.MinValue until assigned, so readers cannot tell "not started"
    ''' from a real time unless they compare against that default.
    ''' </summary>
    Public Shared journalentrystart As Date

    ''' <summary>
    ''' Shared, so the most recent worker item survives form re-creation; it stays Nothing until
    ''' set, and callers must check for that.
    ''' </summary>
    Public Shared lastitem As IWorkerItem
    ''' <summary>
    ''' Typed Object, so it accepts any value including Nothing, and readers must cast it back to
    ''' the type they expect.
    ''' </summary>
    Public Shared lastnumber As Object

    'Components for Design-Time
    Private components As System.ComponentModel.IContainer

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' On the finalizer path (disposing False) managed objects must not be touched, so only the
        ' base call below runs; the tray icon is also skipped when no container was created.
        If disposing AndAlso components IsNot Nothing Then
            ' Mono's NotifyIcon does not add itself to the container it is made with.
            NotifyIcon1?.Dispose()
            ' Runs after the tray icon is released, disposing every component that was registered
            ' in the container.
            components.Dispose()
        End If
        ' Always reached, whatever the guard above decided, so XtraForm releases its own resources
        ' in every case.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets event handlers attach with Handles clauses, and reassigning such a field
    ''' unhooks the old instance's handlers automatically; Friend exposes the controls to the rest
    ''' of the assembly.
    ''' </summary>
    Friend WithEvents CRMPathTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSimulateCall As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmdSimulateCall As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl9 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AxISDNPhone1 As AxISDNPhoneCtlProject.AxISDNPhone
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents InterneRufnummerCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents MSNDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MSNNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents MonitorLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CapiCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TAPICheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cboTAPILine As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents OwnerCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents MonitorCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmdOpenLic As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSaveLic As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblLicText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemAnruf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemNummerSuchen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbShortcut As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CRMOrganisationTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CRMDomainTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GroupControl12 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl11 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CRMCreateContactCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CRMOpenCallItemCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CRMCreateCallItemCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CRMOpenContactCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmdCrmIndexing As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkKeineTelefonaktivitaet As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents gpShortCut As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cboShortCut As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmdShortCut As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkHotKeyShift As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkHotKeyStrg As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkHotKeyWin As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkHotKeyAlt As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LicenseNameLabel As System.Windows.Forms.Label
    Friend WithEvents btnSupportMail As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenMsgIndexingCompletedCheckEditCRM As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents OpenMsgIndexingCompletedCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TimerStartup As System.Windows.Forms.Timer
    Friend WithEvents TimerSync As System.Windows.Forms.Timer
    Friend WithEvents GroupControl13 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkfrmCallCloseWhenCallFinished As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkCloseSearch As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkCRMSPLA As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblInfoCRMAuth As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupControl15 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CheckEditCreateTask As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEditCreateMailOnCall As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextEdit3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CheckEdit5 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmdLoadNetworkLicense As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDynamicFolders As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LoginResetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RedirectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlertControlFreeware As DevExpress.XtraBars.Alerter.AlertControl
    Friend WithEvents CheckEditIndexGAL As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControlDialinghelp As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ToolStripMenuItemRemoveAllFolders As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts as False for each form instance, unlike the Shared fields around it.
    ''' </summary>
    Private flagOpen As Boolean

#Region "Shared properties & objects"
    ''' <summary>
    ''' Shared form references are process-wide and stay Nothing until assigned, so every use has to
    ''' tolerate Nothing or a disposed form.
    ''' </summary>
    Public Shared frmIECRM As frmIE
    ''' <summary>
    ''' Defaults to False and, being Shared, keeps its value across form instances for the life of
    ''' the process.
    ''' </summary>
    Public Shared msgFirstTimeIndexingCompletedShown As Boolean
    Public Shared frmLastCallList As frmLastCalls
#End Region

    ''' <summary>
    ''' RaiseEvent for this event does nothing when no handler is attached, so raising it needs no
    ''' subscriber check.
    ''' </summary>
    Public Event NewContactList As NumberHelper.NewContactListEventHandler

    ''' <summary>
    ''' These are the Microsoft.Win32 (WPF) dialogs, not the Windows Forms ones; their ShowDialog
    ''' returns a Nullable(Of Boolean) rather than a DialogResult.
    ''' </summary>
    Friend WithEvents ofd As Microsoft.Win32.OpenFileDialog
    Friend WithEvents sfd As Microsoft.Win32.SaveFileDialog

    ''' <summary>
    ''' Declared WithEvents so hotkey notifications can be handled with Handles; assigning a new
    ''' HotKey detaches handlers from the previous one.
    ''' </summary>
    Friend WithEvents _GlobalHotKey As HotKey
    ''' <summary>
    ''' Defaults to Keys.None (zero) until a key is stored.
    ''' </summary>
    Private tmpKeyCode As System.Windows.Forms.Keys

End Class
