''' <summary>
''' Lets the user pick an entry from the loaded user list and, when the redirect button is clicked,
''' stores the selected value in RedirectNumber for the caller to read.
''' </summary>
Public Class frmRedirect
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        TranslateForm()
        NetworkConfig.FillUsers()
        SearchLookUpEdit1.Properties.DataSource = Common.Users

    End Sub
    Public Property RedirectNumber As String
    Private Sub TranslateForm()
        Me.Text = My.Resources.LanguageStrings.Redirect
        Me.btnRedirect.Text = My.Resources.LanguageStrings.Redirect
    End Sub

    Private Sub btnRedirect_Click(sender As Object, e As EventArgs) Handles btnRedirect.Click
        ' The lookup's current selection is stored as text.
        RedirectNumber = CStr(SearchLookUpEdit1.EditValue)
    End Sub
End Class
