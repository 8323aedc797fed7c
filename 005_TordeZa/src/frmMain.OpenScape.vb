''' <summary>
''' Redirect, from the tray menu and from the popup's Redirect button: frmRedirect lists the users of
''' the network configuration, and the chosen extension takes the current call, the last call
''' signalled (the first of LastCalls) - on the OpenScape line by its call id, on a TAPI line by the
''' line's call of that id.
''' </summary>
Partial Class frmMain

    Private Sub RedirectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedirectToolStripMenuItem.Click
        Try
            Using dlg As New frmRedirect
                If dlg.ShowDialog() <> DialogResult.OK OrElse dlg.RedirectNumber.IsEmptyOrWhiteSpace Then Return
                Dim info = LastCalls?.FirstOrDefault()
                If info Is Nothing Then Return
                If openscape IsNot Nothing Then
                    Dim callid = lineCalls.FirstOrDefault(Function(c) c.Value.ItemSettings.IntCallID = info.IntCallID).Key
                    openscape.TransferCallAsync(dlg.RedirectNumber, callid)
                ElseIf currLine IsNot Nothing Then
                    For Each c As TAPIEXLib.ITAPICall In currLine.Calls
                        If c.CallID = info.CallID Then c.BlindTransfer(dlg.RedirectNumber)
                    Next
                End If
            End Using
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

End Class
