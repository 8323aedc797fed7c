Imports TordeZa.My.Resources

''' <summary>
''' The CRM of frmMain (CRM mode: Config.CRM &lt;&gt; 0): cmdCrmIndexing connects to the CRM of the
''' settings, CrmWorker then indexes its contacts and accounts as the contact index; the CRM tab's
''' lblStatus shows the connection and the progress.
''' </summary>
Partial Class frmMain

    ''' <summary>Only for its Shared events.</summary>
    Private WithEvents crmWorker As New Worker.CrmWorker

    ''' <summary>Connects anew (the CRM asks for the login where it refuses); on connecting the contacts are indexed.</summary>
    Private Sub cmdCrmIndexing_Click(sender As Object, e As EventArgs) Handles cmdCrmIndexing.Click
        Config.SaveConfig()
        lblStatus.Text = LanguageStrings.FrmMain_ContactsIndexing
        Worker.CrmWorker.ConnectToCrm(CRMPathTextEdit.Text, CRMDomainTextEdit.Text, CRMOrganisationTextEdit.Text, chkCRMSPLA.Checked, Config.AppConfigValues.CRMAlternateMethod)
    End Sub

    ''' <summary>The start connects in CRM mode: a call's work item connects only on use, too late for that call's phone call.</summary>
    Private Sub frmMain_ShownCrm(sender As Object, e As EventArgs) Handles Me.Shown
        If flagCRM Then cmdCrmIndexing_Click(cmdCrmIndexing, EventArgs.Empty)
    End Sub

    ''' <summary>The events are Shared: a disposed frmMain (tests make several) still gets them.</summary>
    Private Sub crmWorker_Status(status As String) Handles crmWorker.NewConnectStatus, crmWorker.CurrentIndexedContact
        If Not IsDisposed Then RunInUIThread(Sub() lblStatus.Text = status)
    End Sub

    ''' <summary>The index is saved and taken by CrmWorker; the message only once, where the setting asks. Plain EventArgs: the login failed.</summary>
    Private Sub crmWorker_IndexingCompleteEvent(sender As Object, e As EventArgs) Handles crmWorker.IndexingCompleteEvent
        If IsDisposed OrElse Not TypeOf e Is Worker.CrmWorker.IndexingCompleteEventArgs Then Return
        RunInUIThread(Sub()
                          If Config.AppConfigValues.ShowIndexingCompletedCRM AndAlso Not msgFirstTimeIndexingCompletedShown Then
                              msgFirstTimeIndexingCompletedShown = True
                              Extensions.ShowMsgBox(Me, LanguageStrings.FrmMain_IndexingCompleted)
                          End If
                      End Sub)
    End Sub

End Class
