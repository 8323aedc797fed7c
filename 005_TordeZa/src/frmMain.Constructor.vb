' Builds and starts the main form. The constructor sets the form's look, chooses the RDO alternate
' mode from the registry, builds the controls, registers itself in Common and calls Start before
' handling command-line arguments and alert and shortcut settings. The retry, restart and update
' timers, the Outlook connector, the worker and the search window are created as fields with
' events.
Imports System.Environment

Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.Utils

Imports AxISDNPhoneCtlProject
Imports Elledex.Crm
Imports System.Data.SqlClient
Imports TordeZa.My.Resources
Imports System.Threading


''' <summary>
''' The making of frmMain: its constructor with the visual styles, the line's retry and restart
''' timers, the Outlook connector, the worker, the search window and the update timer.
''' </summary>
Partial Public Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm


    Public Sub InitVisualStyles()
        Try

            ' Visual styles and skins are set before InitializeComponent in the constructor, so
            ' the controls it builds get them.
            Application.EnableVisualStyles()
            Application.DoEvents()
            DevExpress.UserSkins.OfficeSkins.Register()
            DevExpress.Skins.SkinManager.EnableFormSkins()
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = "Office 2010 Blue"
        Catch ex As Exception
            ' Errors are only logged, so construction goes on with the default look.
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' 60000 ms is one minute.
    ''' </summary>
    Private WithEvents retryTAPITimer As New System.Windows.Forms.Timer With {
        .Interval = 60000}
    ''' <summary>
    ''' 3600000 ms is one hour.
    ''' </summary>
    Private WithEvents restartTAPITimer As New System.Windows.Forms.Timer With {
        .Interval = 3600000}

    Private WithEvents OlConnector As New OLNew

    Private counter As Integer = 0

    Public Sub New()


        Try
            Logging.AddLog("Initalisiere TordeZa ...", True)

            Try
                ' Only the text "true", in any case, turns the mode on; an empty or other value
                ' turns it off.
                If Helper.GetRegValue("UseRDOAlternate").IsNotEmptyOrWhiteSpace AndAlso Helper.GetRegValue("UseRDOAlternate").ToLower = "true" Then
                    Common.UseRDOAlternate = True
                Else
                    Common.UseRDOAlternate = False
                End If


            Catch ex As Exception
                ' If the registry read throws, the mode stays off.
                Common.UseRDOAlternate = False
            End Try

            'IDP-Modifications initialisieren
            InitVisualStyles()

            InitializeComponent()
            TranslateBtns()

            Common.MainFrm = Me

            Start(False, False)
            ' No message loop runs yet: an end that Start asked for (ApplicationExit disposes the
            ' form) is carried out here.
            If IsDisposed Then End
            Common.Config = Config

            CommandLines.Check(My.Application.CommandLineArgs)

            InitAllertProperties()
            InitCboShortCut()


        Catch ex As Exception
            ' A failure here skips the remaining setup steps, but the closing log line still runs.
            Logging.Save(ex, Me, MsgBoxStyle.Critical, Nothing)
        End Try
        Logging.AddLog("TordeZa initalisiert!", True)
    End Sub

    Public WithEvents worker As New Worker

    Private WithEvents frmSuche As New frmSearch

    ''' <summary>
    ''' 360000 ms is six minutes.
    ''' </summary>
    Private WithEvents updatetimer As New System.Windows.Forms.Timer With {
        .Interval = 360000}
End Class
