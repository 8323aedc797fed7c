Public Class frmCrmContact
    Public Sub New(ByVal newContact As ContactItem)
        InitializeComponent()
        Me.Contact = newContact
        txtCompany.Text = newContact.CompanyName
        ' The name boxes start with the name parts, which OK joins again to FullName.
        txtFirstname.Text = newContact.Firstname
        txtLastname.Text = newContact.Lastname
        txtNumber.Text = newContact.TelephoneNumber
    End Sub

    Private _contact As ContactItem
    Public Property Contact() As ContactItem
        Get
            Return _contact
        End Get
        Set(ByVal value As ContactItem)
            _contact = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An empty last name keeps the dialog open; Abort leaves the contact unchanged, as it is
        ' written only here.
        If String.IsNullOrEmpty(txtLastname.Text) Then
            MsgBox("Bitte Namen angeben")
            txtLastname.Focus()
        Else
            Contact.CompanyName = txtCompany.Text
            ' "Anna" and "Meyer" give "Anna Meyer", an empty first name just "Meyer".
            Contact.FullName = String.Format("{0} {1}", txtFirstname.Text, txtLastname.Text).Trim()
            Contact.Firstname = txtFirstname.Text
            Contact.Lastname = txtLastname.Text
            Contact.TelephoneNumber = txtNumber.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
