''' <summary>
''' Selects all text in the password box whenever it gains focus, so new typing replaces the old
''' entry.
''' </summary>
Public Class frmLogin
    Private Sub tbPasswort_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPasswort.GotFocus
        txtPasswort.SelectAll()
    End Sub
End Class
