' Drives the main form's lifetime. Start reads the configuration, enforces the licence and trial
' state through repeated licence dialogs, sets up alert buttons and tabs, creates the TAPI control
' and the telephone lines, and finally loads the recent-call list. ReloadConfig saves, shuts the
' lines down, reloads the configuration and calls Start with reload set, which skips one-time work
' such as registering system event handlers and starting the startup timer. ApplicationExit is the
' orderly shutdown path; it is also reached from Application.ApplicationExit and from fatal checks
' inside Start. The form stays hidden until the settings window is opened from the menu, and a
' user close only hides it again.
Imports System
Imports System.IO
Imports System.Threading
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports TAPIEXLib
Imports System.Runtime.Serialization.Formatters.Binary
Imports TordeZa.My.Resources
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraGrid.Views.Grid
Imports TordeZa.TK

''' <summary>
''' The life of frmMain: Start (configuration, licence, line) and its reload, the end of the
''' program, showing and hiding the settings window, and the simulated call.
''' </summary>
Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Shared switch read outside this file; Start sets it to True on every reload before
    ''' InitalizeTK, and nothing here sets it back.
    ''' </summary>
    Public Shared fritzboxShowErrors As Boolean
    ''' <summary>
    ''' Recent calls, shared across the class; filled from FilePathLastCallsLocal at the end of
    ''' Start, and a non-empty list shows the menu item for the last call.
    ''' </summary>
    Public Shared LastCalls As List(Of CallInfo)

    Private WithEvents TAPI As TAPIEXLib.TAPIExCtl
    Private WithEvents fritzbox As TK.FritzBox
    Private WithEvents openscape As TK.OpenScape
    ''' <summary>
    ''' Recreated on each Start with the current add-dialing prefix, so a reload replaces the call
    ''' window instance.
    ''' </summary>
    Private WithEvents frmAnruf As frmCall
#Region "Initalisieren"

    ''' <summary>
    ''' reload is True when called from ReloadConfig; ShowFreeware forces the trial or freeware
    ''' notice on a reload. An Exit Sub inside the Try skips the closing block that sets
    ''' Common.Config and loads the call list, while a caught exception is logged and then falls
    ''' through to that block.
    ''' </summary>
    Private Sub Start(Optional ByVal reload As Boolean = False, Optional ShowFreeware As Boolean = False)
        Try
            ' Handlers are added only on the first run, so repeated reloads don't attach them
            ' twice.
            If Not reload Then
            AddHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
            AddHandler NumberHelper.NewContactList, AddressOf NewContactListAdded
            AddHandler Application.ApplicationExit, AddressOf ApplicationExit
            End If
            AddLog("Initalisiere TordeZa (1) ...", True)
            NetworkConfigIsActive = NetworkConfig.CheckNetworkConfig()
            If NetworkConfigIsActive Then
                ' Beim initalisieren muss geprüft werden ob die Datei vom Typ NetworkConfig oder MainConfig ist und ggf. eine Meldung ausgegeben werden.
                If NetworkConfig.NetworkConfigFilePath.EndsWith("TordeZa-NetworkConfig.xml") OrElse NetworkConfig.NetworkConfigFilePath.EndsWith("TordeZaNetwork.txt") Then
                    ' Returns from Start without ending the application, so no licence, lines or
                    ' folders get set up in this run.
                    Dim msg = "Bitte geben Sie den Pfad zu der Konfigurationsdatei (standardmäßig config.xml) an und nicht zu der aktuell hinterlegten Datei. TordeZa wird nun beendet!"
                    Logging.AddLog(msg, False)
                    Dim dlg As New frmMSGBox(msg, MsgBoxStyle.Information, True, "")
                    dlg.ShowDialog()
                    Exit Sub
                ElseIf NetworkConfig.CheckIfUserIsDeactivated() Then
                    ' A deactivated network user ends the program without the confirmation
                    ' question.
                    ApplicationExit(True)
                    Exit Sub
                End If

            End If
            Config.LoadConfig()

            ' A network user with no licensed seats who isn't an administrator can't assign a
            ' licence, so Start stops here; administrators go on to the licence dialog below.
            If NetworkConfigIsActive AndAlso Config.User < 1 AndAlso Not NetworkConfig.GetUserConfig().Admin Then
                Dim dlg As New frmMSGBox(LanguageStrings.LicenseExpiredNetworkUser.FormatWith(vbNewLine & vbNewLine), MsgBoxStyle.Information, True, "TordeZa")
                dlg.ShowDialog()
                Exit Sub
            End If
            ' Add-dialing switched on with no prefix falls back to "0", which later goes into the
            ' frmCall constructor.
            If Config.AppConfigValues.NullAddDialing AndAlso String.IsNullOrWhiteSpace(Config.AppConfigValues.NumberToAddDailing) Then
                AddLog("Sonderfall - ", True)
                Config.AppConfigValues.NumberToAddDailing = "0"
            End If
            If Config.AppConfigValues.ShowAdditionalSettings Then
                GroupControlAdditionalSettings.Enabled = True
                GroupControlAdditionalSettingsJournal.Enabled = True
                GroupControlAdditionalSettingsContacts.Enabled = True
            Else
                GroupControlAdditionalSettings.Enabled = False
                GroupControlAdditionalSettingsJournal.Enabled = False
                GroupControlAdditionalSettingsContacts.Enabled = False
            End If
            ' InvalidLicense works as an exit flag for the loop: it is set when the dialog is
            ' skipped or when either field is left empty.
            Dim InvalidLicense As Boolean = False
            Dim countertimer As Integer = 0
            Do
                ' Not binds tighter than AndAlso and OrElse, so the dialog appears when network
                ' config is off and either a V4 config was loaded or an old LizenzCode is present,
                ' or when a network admin has no seats. Otherwise the Else branch ends the loop at
                ' once. The body always runs once, so this test applies even if Config.User is
                ' already positive.
                If Not (Not dsConfig.V4ConfigLoaded AndAlso Not StringExtensions.IsNotEmptyOrWhiteSpace(Config.AppConfigValues.LizenzCode) OrElse NetworkConfigIsActive) OrElse (NetworkConfigIsActive AndAlso Config.User < 1 AndAlso NetworkConfig.GetUserConfig().Admin) Then
                    Dim dlg As New frmLicense
                    dlg.SimpleButton2.Visible = True
                    Select Case dlg.ShowDialog
                        Case DialogResult.OK
                            If StringExtensions.IsEmptyOrWhiteSpace(dlg.TextBox1.Text) OrElse StringExtensions.IsEmptyOrWhiteSpace(dlg.TextBox2.Text) Then
                                InvalidLicense = True
                            End If
                            txtLizenzName.Text = dlg.TextBox1.Text
                            txtLizenzCode.Text = dlg.TextBox2.Text
                            ' Reloading with the entered name and code recomputes Config.User,
                            ' which the loop condition tests; only a result above zero is stored
                            ' and saved.
                            Config.LoadConfig(dlg.TextBox1.Text, dlg.TextBox2.Text)
                            If Config.User > 0 Then
                                Config.AppConfigValues.LizenzName = dlg.TextBox1.Text
                                Config.AppConfigValues.LizenzCodeV6 = dlg.TextBox2.Text
                                SaveConfig()
                            End If
                        Case DialogResult.Abort
                            Dim dlg2 As New frmMSGBox(LanguageStrings.LicSupportInfo, MsgBoxStyle.Information, True, "TordeZa")
                            dlg2.ShowDialog()
                            ' Support kontaktiert wegen Lizenz, 
                            Exit Sub
                        ' Cancel or any other dialog result stops Start with the expired notice.
                        Case Else
                            Dim dlg2 As New frmMSGBox(LanguageStrings.LicenseExpiredNetworkUser.FormatWith(vbNewLine), MsgBoxStyle.Information, True, "TordeZa")
                            dlg2.ShowDialog()
                            Exit Sub
                    End Select
                Else
                    InvalidLicense = True
                End If
            Loop Until Config.User > 0 OrElse InvalidLicense
            ' Clearing both makes the first part of the licence-dialog test false on later
            ' reloads: with V4ConfigLoaded False and an empty code, the inner expression is True
            ' and its negation False.
            dsConfig.V4ConfigLoaded = False
            Config.AppConfigValues.LizenzCode = ""
            AddLog("Prüfe Konfiguration (User:{0})".FormatWith(Config.User.ToString), True)
            If Config.User > 0 Then
                flagLic = True
            Else
                flagLic = False

                ' Without a licence the configuration is reset and at most one folder row is kept;
                ' more rows are removed together with their index files, and the trimmed config is
                ' saved.
                Config.ConfigReset()
                If Config.FolderConfig.Rows.Count > 1 Then
                    Config.FolderConfig.Clear()
                    DeleteIndexFiles()
                    Config.SaveConfig()
                End If
            End If
            If NetworkConfigIsActive Then
                Dim UserCount As Integer = NetworkConfig.GetUserCount
                AddLog("Prüfe Netzwerkonfiguration (User-Network:{0}).".FormatWith(UserCount.ToString), True)
                ' Entered when the network user count is known (not -1) and exceeds the licensed
                ' users, or when no users are licensed. Example: 7 network users against 5
                ' licensed enters; 5 against 5 does not.
                If Not (UserCount = -1 OrElse UserCount <= Config.User) OrElse (Config.User = 0 AndAlso NetworkConfigIsActive) Then
                    ' With no folders or no journal folder, the licence can't be assigned in
                    ' network mode, so the user is told to remove the network entry and its file
                    ' is deleted.
                    If Config.FolderConfig.Count < 1 OrElse Config.AppConfigValues.IsJournalfolderNull Then
                        If NetworkConfigIsActive Then
                            Extensions.ShowMsgBox(Me, "Entfernen Sie den Regeintrag zur Netzwerkkonfiguration und starten TordeZa um die Lizenzdaten zuzweisen und die Konfiguration vorzunehmen. Nach Abschluss der Konfiguration fügen Sie den Regschlüssel erneut hinzu und starten ggf. auch den Nertzwerkkonfigurator.")
                            If File.Exists(NetworkConfig.NetworkConfigFilePath) Then File.Delete(NetworkConfig.NetworkConfigFilePath)
                        End If
                    Else
                        ' Repeats until the entered licence covers the network user count; each
                        ' LoadConfig recomputes Config.User.
                        Do
                            Dim dlg As New frmLicense
                            dlg.SimpleButton2.Visible = True
                            dlg.lblStatus.Text = LanguageStrings.LicenseExpiredToManyUser.FormatWith(vbNewLine)
                            dlg.lblStatus.Visible = True
                            dlg.LinkLabel1.Visible = False
                            Select Case dlg.ShowDialog
                                Case DialogResult.OK
                                    txtLizenzName.Text = dlg.TextBox1.Text
                                    txtLizenzCode.Text = dlg.TextBox2.Text
                                    Config.LoadConfig(dlg.TextBox1.Text, dlg.TextBox2.Text)
                                    If NetworkConfigIsActive AndAlso Config.User > 0 Then
                                        Config.AppConfigValues.LizenzName = dlg.TextBox1.Text
                                        Config.AppConfigValues.LizenzCodeV6 = dlg.TextBox2.Text
                                        SaveConfig()
                                    End If
                                Case DialogResult.Abort
                                    Dim dlg2 As New frmMSGBox(LanguageStrings.LicSupportInfo, MsgBoxStyle.Information, True, "TordeZa")
                                    dlg2.ShowDialog()
                                    ' Support kontaktiert wegen Lizenz, 
                                    Exit Sub
                                Case Else
                                    Dim dlg2 As New frmMSGBox(LanguageStrings.LicenseExpiredNetworkUser.FormatWith(vbNewLine), MsgBoxStyle.Information, True, "TordeZa")
                                    dlg2.ShowDialog()
                                    Exit Sub
                            End Select
                        Loop Until UserCount <= Config.User
                    End If
                End If
            End If

            lblLicText.Text = GetLicTxt(Config)
            lblVersion.Text = GetVersionTxt()
            For Each button In AlertControl1.Buttons
                Select Case button.name
                    Case "alertButtonRedirect", "alertButtonCall", "alertButtonCallDrop"
                        ' openscape and fritzbox are read here before InitalizeTK runs below, so
                        ' the call buttons stay only when neither is set at this point and TAPI is
                        ' configured; Start never shows a hidden button again.
                        If (Not openscape.IsNotNull AndAlso Not fritzbox.IsNotNull) AndAlso Common.Config.AppConfigValues.TAPI Then

                        Else
                            button.Visible = False
                        End If
                End Select
            Next
            If reload = False OrElse ShowFreeware Then
                AddLog("CTD: {0}".FormatWith(Config.TestDate.ToString), True)
                ' TestDate 1 to 5 counts the remaining trial days, e.g. 3 uses the plural word and
                ' 1 the singular; 0 means the trial has run out, and a negative value with no
                ' licensed user shows the freeware notice.
                If Config.TestDate > 0 And Config.TestDate < 6 Then
                    Dim daystring As String = LanguageStrings.FrmMain_Days

                    If Config.TestDate = 1 Then
                        daystring = LanguageStrings.FrmMain_Day

                    End If
                    Dim info As New AlertInfo("", LanguageStrings.FrmMain_TxtLicense.FormatWith(Config.TestDate, daystring, vbNewLine))
                    info.Image = ImageList2.Images(0)
                    AlertControlFreeware.Show(Me, info)
                ElseIf Config.TestDate = 0 Then
                    ShowTestversionAbgelaufen()
                ElseIf Config.TestDate < 0 AndAlso Config.User < 1 Then
                    'Mit Abstand als letztes
                    ShowFreewareVersion()
                End If
            End If
            Dim OutlookConfigIsInvalid As Boolean = False
            ' Missing folders or journal folder: on a reload this is reported and marks the
            ' Outlook config invalid, which skips the profile check below; on the first run
            ' autostart is switched on instead.
            If Config.FolderConfig.Count < 1 OrElse Config.AppConfigValues.IsJournalfolderNull Then
                If reload Then
                    AddError(Me, Nothing, CType(-1, MsgBoxStyle), "TordeZa konnte die Outlook-Ordner nicht korrekt auslesen. Bitte weisen Sie die Ordner selbst hinzu und starten TordeZa neu!")
                    OutlookConfigIsInvalid = True
                    Dim dlg As New frmMSGBox("TordeZa konnte die Outlook-Ordner nicht korrekt auslesen. Bitte weisen Sie die Ordner selbst hinzu und starten TordeZa neu!", MsgBoxStyle.Information, False, "TordeZa")
                    dlg.ShowDialog()
                Else
                    If ActivateUserAutostart() Then
                        ToolStripMenuItemAutostart.Image = My.Resources.Resources.Check
                        ToolStripMenuItemAutostart.Text = LanguageStrings.AutostartDisable
                    End If
                End If
            End If
            CheckOutlookFoldersInConfig()
            ' Without a licence name an Outlook profile must exist; a failing lookup is swallowed
            ' and leaves ProfileName empty, which ends the program.
            If OutlookConfigIsInvalid = False AndAlso StringExtensions.IsEmptyOrWhiteSpace(Config.AppConfigValues.LizenzName) Then
                Dim ProfileName As String
                Try
                    ProfileName = OLNew.GetProfileName(False)
                Catch ex As Exception

                End Try
                If String.IsNullOrWhiteSpace(ProfileName) Then
                    Dim dlg2 As New frmMSGBox(LanguageStrings.NoProfile, MsgBoxStyle.Critical, True, "TordeZa")
                    dlg2.ShowDialog()
                    ApplicationExit(True)
                    Exit Sub
                End If

            End If
            ' Any CRM value other than 0 switches the alert to CRM mode: the task button is hidden
            ' and the journal button opens a telephone activity.
            If Config.CRM = 0 Then
            Else
                flagCRM = True
                For Each button As AlertButton In AlertControl1.Buttons
                    If button.Name = "alertButtonTask" Then
                        button.Visible = False
                    ElseIf button.Name = "alertButtonJournal" Then
                        button.ImageIndex = 0
                        button.Hint = LanguageStrings.FrmMain_OpenTelephoneAktivity
                    End If
                Next
            End If
            AddLog("Initalisiere TAPI-Komponenten ...", True)
            ' A fresh control is made on each Start; ReloadConfig shuts the previous lines down
            ' before calling Start.
            TAPI = New TAPIEXLib.TAPIExCtl
            TAPI.AboutSerialNumber = "YOUR-TAPI-SERIAL-NUMBER"
            TAPI.AboutUserName = "Jane Doe, Example Software"
            TAPI.WriteLogFile = False
            AddLog("TAPI-Komponenten initalisiert.", True)
            ' Without a TAPI line list the program can't run and exits without asking.
            If FillCBOTAPILines() = False Then
                AddLog("Fehler beim Initalisieren der TAPI!", True)
                ApplicationExit(True)
                Exit Sub
            Else
                If reload Then fritzboxShowErrors = True
                InitalizeTK()
                ' Only the FRITZ!Box and OpenScape lines keep a saved login (FilePathLoginLocal).
                LoginResetToolStripMenuItem.Visible = fritzbox.IsNotNull OrElse openscape.IsNotNull
                If flagCRM Then
                    Me.Text = String.Format("{0} - {1}", LanguageStrings.FrmMain_CrmCaption, LanguageStrings.FrmMain_Settings)
                    Me.NotifyIcon1.Text = LanguageStrings.FrmMain_CrmCaption
                Else
                    XtraTabPageCRM.Hide()
                End If
                With Config.AppConfigValues
                    OpenMsgIndexingCompletedCheckEditCRM.Checked = .ShowIndexingCompletedCRM
                    OpenMsgIndexingCompletedCheckEdit.Checked = .ShowIndexingCompleted
                    ' Only ever checks the box; if either flag is off the box keeps its previous
                    ' state.
                    If .CRMCreateCallItem And .CRMOpenCallItem Then
                        chkKeineTelefonaktivitaet.Checked = True
                    End If
                End With

                ' Rows.Count is converted to Boolean, so any row counts; the first row's profile
                ' name is used for Worker.
                If Config.FolderConfig.Rows.Count Then
                    Worker.ProfileName = CType(Config.FolderConfig.Rows(0), dsConfig.FolderConfigRow).ProfileName
                End If
                If chkShortCutEnable.Checked Then RegisterShortCut()
                Config.SaveConfig()
                frmAnruf = New frmCall(Config.AppConfigValues.NumberToAddDailing)
                ' The startup timer runs only once, on the first Start.
                If reload = False Then
                    AddLog("Timer 'Startup' wird gestartet.", True)
                    TimerStartup.Start()
                End If
                If Config.AppConfigValues.AutoUpdate Then
                    AddLog("Autoupdate (1) ist aktiv.", True)
                    updatetimer.Start()
                    cboAutoUpdateTime.Enabled = True
                Else
                    cboAutoUpdateTime.Enabled = False
                End If
                If IsAutostartUserActive() OrElse IsAutostartMachineActive() Then
                    ToolStripMenuItemAutostart.Image = My.Resources.Resources.Check
                    ToolStripMenuItemAutostart.Text = "Autostart ausschalten"
                Else
                    ToolStripMenuItemAutostart.Image = Nothing
                    ToolStripMenuItemAutostart.Text = "Autostart einschalten"
                End If
                If IsAutostartMachineActive() Then
                    ToolStripMenuItemAutostart.Enabled = False
                    ToolStripMenuItemAutostart.ToolTipText = LanguageStrings.AutostartKannNichtDeaktiviertWerdenAdminFragen
                End If
                Try
                    ' Shows the interval's enum name without underscores; any failure leaves the
                    ' box text unchanged.
                    cboAutoUpdateTime.Text = System.Enum.GetName(GetType(Helper.Updateinterval), GetUpdateInterval()).Replace("_", "")
                Catch ex As Exception

                End Try
                ' In network mode the profile column is hidden and its room given to the folder
                ' path; setup and folder editing are locked when the network user config disallows
                ' them.
                If NetworkConfigIsActive Then
                    ProfileNameDataGridViewTextBoxColumn.Visible = False
                    FolderPathDataGridViewTextBoxColumn.MinimumWidth += 118
                    If Not NetworkConfig.UserCanEditConfig Then
                        ToolStripMenuItemSetup.Visible = False
                    End If
                    If NetworkConfig.GetUserConfig.DynamicContactFolders Then
                        cmdAddFolder.Enabled = False
                        ToolStripMenuItemAdd.Enabled = False
                        OrdnerEnfernenToolStripMenuItem.Enabled = False
                    End If
                Else
                    ' A local config always indexes; in network mode the Indexer value from the
                    ' config stays as loaded.
                    Config.AppConfigValues.Indexer = True
                End If
                If Config.AppConfigValues.DynamicContactFolders Then
                    Me.lblDynamicFolders.Visible = True
                End If
                ' The registry value is read twice; a value CBool can't convert throws and is
                ' logged by the Catch below.
                If GetRegValue("ActivateShortcuts").IsNotEmptyOrWhiteSpace AndAlso CBool(GetRegValue("ActivateShortcuts")) Then
                    Me.gbShortcut.Visible = True
                End If
            End If
        Catch ex As Threading.ThreadAbortException
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        Catch ex As Exception
            Logging.Save(ex, Me, MsgBoxStyle.Critical, Nothing)
        End Try
        ' Runs after the Try even when it failed, but not after an Exit Sub inside it.
        Common.Config = Config
        Extensions.LoadFromFile(LastCalls, FilePathLastCallsLocal)
        NumberHelper.ReadContactsDataTable()
        LastCalls.Capacity = 100
        If LastCalls.Count > 0 Then
            ToolStripMenuItemGetLastCall.Visible = True
        End If
        AddLog("TordeZa (1) initalisiert.", True)
    End Sub
    ''' <summary>
    ''' Handler for Application.ApplicationExit; it asks before quitting.
    ''' </summary>
    Private Sub ApplicationExit(ByVal sender As Object, ByVal e As EventArgs)
        ApplicationExit()
    End Sub
    ''' <summary>
    ''' NoAsking skips the confirmation; Start passes True for its forced exits.
    ''' </summary>
    Public Sub ApplicationExit(Optional ByVal NoAsking As Boolean = False)
        Try
            If NoAsking OrElse Extensions.ShowMsgBox(Me, "TordeZa wirklick beenden? Es werden dann keine Anrufe mehr angezeigt und ggf. geloggt", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                AddLog("Beende TordeZa ...", True)
                RemoveHotKey()
                ShutDownTAPI()
                Me.OlConnector.Dispose()
                ' Removed before Application.Exit so that raising ApplicationExit doesn't call
                ' back into this method and ask again.
                RemoveHandler Application.ApplicationExit, AddressOf ApplicationExit
                ' Logging stays off from here on; frmMain_FormClosing still writes its close
                ' entry.
                DeactivateLogging = True
                Try
                    ' Close runs frmMain_FormClosing; errors here and in Dispose are ignored so
                    ' Application.Exit is still reached.
                    Close()
                Catch ex As Exception

                End Try
                Try
                    Dispose(True)
                Catch ex As Exception

                End Try
                Application.Exit()
            End If
        Catch ex As System.Threading.ThreadAbortException
            Logging.Save(ex, Me)
        Catch ex As Exception
            Logging.Save(ex, Me)
        End Try

    End Sub
    ''' <summary>
    ''' Stops TAPI and then the CAPI phone control; errors are swallowed so reload and exit go on.
    ''' </summary>
    Private Sub ShutDownTAPI()
        Try
            TAPI_Shutdown()
            AxISDNPhone1.stopCAPI()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves the current values first so edits made in the settings window survive; then the lines
    ''' are stopped, the config is reread, and Start(True) rebuilds everything except the one-time
    ''' setup.
    ''' </summary>
    Private Sub ReloadConfig()
        Try
            SaveConfig()
            ShutDownTAPI()
            Config.LoadConfig()
            Try
                ' The buttons are addressed by index 2 and 3; a missing index is logged and Start
                ' still runs.
                If Config.AppConfigValues.TAPI Then
                    AlertControl1.Buttons.Item(2).Visible = True
                    AlertControl1.Buttons.Item(3).Visible = True
                Else
                    AlertControl1.Buttons.Item(2).Visible = False
                    AlertControl1.Buttons.Item(3).Visible = False
                End If
            Catch ex As Exception
                Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
            End Try
            Start(True)
        Catch ex As Exception
            Logging.Save(ex, Me, MsgBoxStyle.Critical, Nothing)
        End Try
    End Sub

#End Region
#Region "Anzeigen der Einstellungen"
    ''' <summary>
    ''' Writes both the app config and My.Settings, then reloads the settings and applies the alert
    ''' delay, speed and position. Only a network admin uploads the config through NetworkConfig.
    ''' </summary>
    Private Sub SaveConfig()
        Config.SaveConfig()
        With My.Settings
            .Save()
            .Reload()
            Me.AlertControl1.AutoFormDelay = .AlertAutoFormDelay
            Me.AlertControl1.FormDisplaySpeed = .AlertDisplaySpeed
            Me.AlertControl1.FormLocation = .AlertLocation
        End With

        With Config.AppConfigValues
            If NetworkConfigIsActive AndAlso NetworkConfig.GetUserConfig.Admin Then NetworkConfig.UploadNewConfig(Config)
        End With
    End Sub
    Private Sub ItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExit.Click
        ApplicationExit()
    End Sub
    ''' <summary>
    ''' The form is hidden as soon as it first appears, so the program runs from the tray icon until
    ''' the settings are opened.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            AddHandler SystemEvents.PowerModeChanged, AddressOf sysEvents_PowerModeChanged
        Catch ex As Exception
            Logging.Save(ex, Nothing, MsgBoxStyle.Critical, Nothing)
        End Try
        Me.Hide()
    End Sub
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Logging is switched on just for this entry so the close reason is written even after
        ' ApplicationExit turned it off. It then is as it was before.
        Dim loggingWasDeactivated = DeactivateLogging
        DeactivateLogging = False
        AddLog(String.Format("Closing TordeZa ({0})", e.CloseReason), False)
        DeactivateLogging = loggingWasDeactivated
        ' A user close while the window is visible only hides it and clears the simulation field;
        ' other close reasons, or a hidden form, let the close go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            If Visible Then
                Me.Hide()
                txtSimulateCall.Text = ""
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reloading before InitForm makes the window show the stored values rather than edits left
    ''' unsaved the last time it was open.
    ''' </summary>
    Private Sub MenuItemSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSetup.Click
        Me.Location = GetNewPosition(Me.Location, Me.Size)
        Config.LoadConfig()
        InitForm()
        Me.Show()
        Me.Activate()
    End Sub

#End Region
#Region "Simulieren eines Anrufes"
    ' momentan ohne CallID
    Private Shared lastsimulatedCall As New CallInfo
    ''' <summary>
    ''' Each simulation first runs ReloadConfig, a full restart of the lines, so settings just
    ''' edited apply to it.
    ''' </summary>
    Private Sub SimulateCall(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.ReloadConfig()
            Me.counter -= 1
            Dim number = NumberHelper.GetPureNumber(Me.txtSimulateCall.Text)
            Me.txtSimulateCall.Text = number
            ' And binds tighter than Or: an empty number is always refused, and a short one only
            ' when internal numbers are off. Example: with a length of 5 and InterneRufnummer off,
            ' "123" is refused; with it on, "123" passes.
            If Len(number) = 0 Or Len(number) < Config.AppConfigValues.InternalNumberLength And Not Config.AppConfigValues.InterneRufnummer Then
                Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_NumberCountMin5)
                Exit Sub
            End If

            ' lastsimulatedCall changes only after a call passes, so the interval is measured from
            ' the last accepted simulation. Example: a 30-second limit refuses the same number 10
            ' s later and accepts it after 40 s.
            Dim sinceLastCall As TimeSpan = (Date.Now - lastsimulatedCall.calltime)
            If lastsimulatedCall.Number = number AndAlso (sinceLastCall.TotalSeconds < Config.AppConfigValues.TimeBetweenSameNumberCallsInS) Then
                Logging.AddLog(String.Format("SimulateCall - {0}", String.Format(LanguageStrings.SkipSignalizingNumber, number)), False)
                Extensions.ShowMsgBox(Me, String.Format(LanguageStrings.FrmMain_SignalizingNumberMaxAllxS, Config.AppConfigValues.TimeBetweenSameNumberCallsInS))
                Exit Sub
            End If
            ' Simulated calls are incoming and already connected, and are handed to FindNumber.
            lastsimulatedCall = New CallInfo With {.Number = number, .calltime = Date.Now, .Out = False, .Connected = True}
            FindNumber(lastsimulatedCall)
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

#End Region

End Class
