Imports Elledex.Crm
Public Class frmLicense
    Public Sub New()
        ' Dieser Aufruf ist für den Windows-Formular-Designer erforderlich.
        InitializeComponent()

        ' Repositions the form using its designer location and size, before the texts are set.
        Location = Helper.GetNewPosition(Me.Location, Me.Size)

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        TranslateButtons()

    End Sub

    ''' <summary>
    ''' Set to True by any edit in either text box and never reset here, so callers can read it
    ''' after the dialog closes.
    ''' </summary>
    Public Property LizenzChanged As System.Boolean = False

    Public Sub TranslateButtons()
        LabellicCode.Text = My.Resources.LanguageStrings.FrmMain_LizenzCodeLabel_LicenseCode
        LabelLicName.Text = My.Resources.LanguageStrings.FrmMain_LizenzLabel_LicenseName
        ' The designer text holds the placeholders Text1 and Text2; replacing them once here means
        ' a second call finds nothing to replace.
        LinkLabel1.Text = LinkLabel1.Text.Replace("Text1", My.Resources.LanguageStrings.FrmInfo_LinkLabel1_OnlyInFullVersionAvaliable)
        LinkLabel1.Text = LinkLabel1.Text.Replace("Text2", My.Resources.LanguageStrings.FrmInfo_MoreInfoHompage)
        lblLicInfo.Text = My.Resources.LanguageStrings.FrmInfo_licInfoTXT
        SimpleButton2.Text = My.Resources.LanguageStrings.ClosePhone
    End Sub

    Private Const link As String = "www.PelnenixSoftware.de"
    
    Private Sub LinkLabel1_LinkClicked( _
     ByVal sender As System.Object, _
     ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs _
     ) Handles LinkLabel1.LinkClicked
        ' Any error from starting the web page is caught and discarded, so the form stays open.
        Try
            System.Diagnostics.Process.Start("http://phone.elledex.de")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs after the constructor's text replacement, so the clickable area is found in the
        ' localized label text.
        LinkLabel1.LinkArea = New LinkArea(LinkLabel1.Text.IndexOf(link), link.Length)
    End Sub

    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged
        LizenzChanged = True
    End Sub

End Class
