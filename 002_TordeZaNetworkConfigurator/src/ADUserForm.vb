' Lets the user load Active Directory users into a grid, optionally limited to one group, and flag
' selected rows as added. The ActiveDirectory object is created when the form is first shown,
' searches fill its ADUserList and bind it to the grid, and OK calls SetAdUserShortSign before
' closing the form with an OK result.
Imports TordeZa.NetworkConfigurator.ActiveDirectory
Imports TordeZa.NetworkConfigurator.ActiveDirectory.ADUser
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Public Class ADUserForm
    ''' <summary>
    ''' WithEvents lets AD_ADUserCurrentCount receive the object's ADUserCurrentCount event.
    ''' </summary>
    Private WithEvents AD As ActiveDirectory
    Private login As System.Net.NetworkCredential
    Public Sub Start()
        AD = New ActiveDirectory
    End Sub

    Private Sub StartSearch() Handles SimpleButtonSearch.Click
        ' A blank group means reading all users, which is slow and capped at ADUserSearchLimit
        ' rows. Answering No leaves the grid unchanged.
        If String.IsNullOrWhiteSpace(TextEditSearchGroup.Text) Then
            If Extensions.ShowMsgBox(Me, String.Format("Das Auslesen aller Benutzer kann längere Zeit in Anspruch nehmen.{0}{0} Wir empfehlen die Suche nach einer Gruppe, da auch nur dann das spätere Synchronisieren bestehender " & _
                              "Kontakte gewährleistet werden kann!{0}{0}" & _
                              "Es werden nur die ersten {1} Kontakte angezeigt!{0}{0}" & _
                              "Mächten Sie nun ALLE Kontakte auslesen", vbCrLf, ADUserSearchLimit), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                AD.GetADUserList(login, TextEditSearchGroup.Text)
                GridControl1.DataSource = AD.ADUserList
            End If
        Else
            AD.GetADUserList(login, TextEditSearchGroup.Text)
            GridControl1.DataSource = AD.ADUserList
        End If
        ' Runs after every search, even a declined one, so each bound column filters by substring.
        SetColumnsAutoFilter()
    End Sub

    Private Sub SetColumnsAutoFilter()
        Try
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
                col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ADserForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Start()
    End Sub


    Private Sub SimpleButtonMarkContactsAdded_Click(sender As Object, e As System.EventArgs) Handles SimpleButtonMarkContactsAdded.Click
        ' Each selected row's Added flag is flipped rather than set, so a row that was True
        ' becomes False.
        For Each selRowIndex As Integer In GridView1.GetSelectedRows()
            CType(GridView1.GetRow(selRowIndex), ADUser).Added = Not CType(GridView1.GetRow(selRowIndex), ADUser).Added
        Next
        ' Redraws the grid so the changed Added values appear.
        GridView1.RefreshData()
    End Sub

    Private Sub SimpleButtonOK_Click(sender As Object, e As EventArgs) Handles SimpleButtonOK.Click
        ' Runs before DialogResult is set, because setting DialogResult closes a modal form.
        AD.SetAdUserShortSign()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    Private Sub TextEditSearchGroup_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextEditSearchGroup.KeyDown
        If e.KeyCode = Keys.Enter Then
            StartSearch()
        End If
    End Sub

    Private Sub AD_ADUserCurrentCount(index As Integer) Handles AD.ADUserCurrentCount
    End Sub
End Class
