''' <summary>
''' Shows CRM web pages, one tab a page: the page's address, which opens in the system's browser,
''' above the browser control (which stays blank under Mono without a browser engine).
''' </summary>
Public Class frmIE
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "TordeZa - CRM"
        Size = New Size(900, 650)
        Controls.Add(tabs)
    End Sub

    Public Sub AddTab(url As String, title As String)
        Dim page As New TabPage(title)
        Try
            Dim browser As New WebBrowser With {.Dock = DockStyle.Fill}
            page.Controls.Add(browser)
            browser.Navigate(url)
        Catch ex As Exception
            page.Controls.Clear()
        End Try
        ' Mono's WebBrowser stays blank without a browser engine and throws nothing, so the address is always shown.
        Dim link As New LinkLabel With {.Text = url, .Dock = DockStyle.Top, .Height = 40}
        AddHandler link.LinkClicked, Sub() Process.Start(url)
        page.Controls.Add(link)
        tabs.TabPages.Add(page)
        tabs.SelectedTab = page
    End Sub

    Private Sub frmIE_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        frmMain.frmIECRM = Nothing
    End Sub
End Class
