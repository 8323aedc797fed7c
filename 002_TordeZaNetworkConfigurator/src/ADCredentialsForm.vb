' Collects a domain, user name and password, builds a NetworkCredential from them and checks it
' with ActiveDirectory.CheckLogin. Only a successful check sets DialogResult to OK. A status label
' shows whether the form is waiting, checking or has failed.
Imports System.Net

Public Class ADCredentialsForm
    ''' <summary>
    ''' Die abgefragte Anmeldeinformation die das Form liefert
    ''' </summary>
    Dim _credentials As NetworkCredential
    Public Property Credentials As NetworkCredential
        Get
            Return _credentials
        End Get
        Set(value As NetworkCredential)
            _credentials = value
            If value IsNot Nothing Then
                ' Only the domain and user name are prefilled; the password field stays untouched,
                ' so the password must always be typed again.
                TextEditDomaene.Text = Credentials.Domain
                TextEditUser.Text = Credentials.UserName
            End If
        End Set
    End Property

    ''' <summary>
    ''' Parameterless public constructor
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Constructor mit vorausgewählten Login Informationen
    ''' </summary>
    ''' <param name="credentials"></param>
    Public Sub New(ByVal credentials As NetworkCredential)

        ' This call is required by the designer.
        InitializeComponent()

        ' Any exception while prefilling is discarded, so the form is still created.
        Try
            If credentials IsNot Nothing Then
                Me.Credentials = credentials
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SimpleButtonAbbruch_Click(sender As Object, e As EventArgs) Handles SimpleButtonAbbruch.Click
        If Credentials IsNot Nothing Then
            ' Cancelling clears the property, so a caller reading Credentials after closing gets
            ' Nothing.
            Credentials = Nothing
        End If
    End Sub

    Private Sub Login() Handles SimpleButtonOK.Click
        SetStatus(2)
        ' The credential is stored before the check, so it holds the typed values even when the
        ' login fails.
        Credentials = New NetworkCredential(TextEditUser.Text, TextEditPasswort.Text, TextEditDomaene.Text)
        If ActiveDirectory.CheckLogin(Credentials, False) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            SetStatus(3)
        End If
    End Sub

    Private Sub TextEditPasswort_KeyDown(sender As Object, e As KeyEventArgs) Handles TextEditPasswort.KeyDown
        ' Enter in the password field runs the same login as the OK button.
        If e.KeyCode = Keys.Enter Then Login()
    End Sub

    Private Sub txtChanged() Handles TextEditDomaene.TextChanged, TextEditPasswort.TextChanged, TextEditUser.TextChanged
        ' Any edit resets the status to waiting, which replaces an earlier failure message.
        SetStatus(1)
    End Sub
    Private Sub SetStatus(x As Integer)
        ' 1 means waiting and 2 means checking, both gray; 3 means failed, in red. Other values
        ' leave the label unchanged.
        Select Case x
            Case 1
                LabelControlStatus.Text = "Erwarte Logindaten ..."
                LabelControlStatus.ForeColor = Color.DarkGray
            Case 2
                LabelControlStatus.Text = "Prüfe Login ..."
                LabelControlStatus.ForeColor = Color.DarkGray
            Case 3
                LabelControlStatus.Text = "Login fehlerhaft! Bitte überprüfen Sie Ihre Eingabe und versuchen es erneut."
                LabelControlStatus.ForeColor = Color.Red
        End Select
    End Sub


End Class
