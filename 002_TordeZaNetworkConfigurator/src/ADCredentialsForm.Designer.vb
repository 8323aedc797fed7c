<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADCredentialsForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelControlStatus = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditUser = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditPasswort = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButtonAbbruch = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonOK = New DevExpress.XtraEditors.SimpleButton()
        Me.TextEditDomaene = New DevExpress.XtraEditors.TextEdit()
        CType(Me.TextEditUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditPasswort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditDomaene.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControlStatus
        '
        Me.LabelControlStatus.Appearance.ForeColor = System.Drawing.Color.DimGray
        Me.LabelControlStatus.Location = New System.Drawing.Point(7, 108)
        Me.LabelControlStatus.Name = "LabelControlStatus"
        Me.LabelControlStatus.Size = New System.Drawing.Size(109, 13)
        Me.LabelControlStatus.TabIndex = 11
        Me.LabelControlStatus.Text = "Erwarte Logindaten ..."
        '
        'TextEditUser
        '
        Me.TextEditUser.EnterMoveNextControl = True
        Me.TextEditUser.Location = New System.Drawing.Point(217, 44)
        Me.TextEditUser.Name = "TextEditUser"
        Me.TextEditUser.Size = New System.Drawing.Size(177, 20)
        Me.TextEditUser.TabIndex = 7
        Me.TextEditUser.Tag = ""
        '
        'TextEditPasswort
        '
        Me.TextEditPasswort.EnterMoveNextControl = True
        Me.TextEditPasswort.Location = New System.Drawing.Point(217, 70)
        Me.TextEditPasswort.Name = "TextEditPasswort"
        Me.TextEditPasswort.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextEditPasswort.Size = New System.Drawing.Size(177, 20)
        Me.TextEditPasswort.TabIndex = 8
        Me.TextEditPasswort.Tag = "ddd"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(7, 47)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(73, 13)
        Me.LabelControl3.TabIndex = 12
        Me.LabelControl3.Text = "Benutzername:"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(7, 73)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(48, 13)
        Me.LabelControl2.TabIndex = 13
        Me.LabelControl2.Text = "Passwort:"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(7, 19)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(180, 13)
        Me.LabelControl1.TabIndex = 14
        Me.LabelControl1.Text = "Domäne (ggf. IP Domänencontroller):"
        '
        'SimpleButtonAbbruch
        '
        Me.SimpleButtonAbbruch.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.SimpleButtonAbbruch.Location = New System.Drawing.Point(238, 138)
        Me.SimpleButtonAbbruch.Name = "SimpleButtonAbbruch"
        Me.SimpleButtonAbbruch.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonAbbruch.TabIndex = 10
        Me.SimpleButtonAbbruch.Text = "&Abbruch"
        '
        'SimpleButtonOK
        '
        Me.SimpleButtonOK.Location = New System.Drawing.Point(319, 138)
        Me.SimpleButtonOK.Name = "SimpleButtonOK"
        Me.SimpleButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonOK.TabIndex = 9
        Me.SimpleButtonOK.Text = "&OK"
        '
        'TextEditDomaene
        '
        Me.TextEditDomaene.EnterMoveNextControl = True
        Me.TextEditDomaene.Location = New System.Drawing.Point(217, 18)
        Me.TextEditDomaene.Name = "TextEditDomaene"
        Me.TextEditDomaene.Size = New System.Drawing.Size(177, 20)
        Me.TextEditDomaene.TabIndex = 6
        Me.TextEditDomaene.Tag = "ddd"
        '
        'ADCredentialsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 170)
        Me.Controls.Add(Me.LabelControlStatus)
        Me.Controls.Add(Me.TextEditUser)
        Me.Controls.Add(Me.TextEditPasswort)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.SimpleButtonAbbruch)
        Me.Controls.Add(Me.SimpleButtonOK)
        Me.Controls.Add(Me.TextEditDomaene)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ADCredentialsForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bitte geben Sie Ihr ActiveDirectory Login ein"
        CType(Me.TextEditUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditPasswort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditDomaene.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelControlStatus As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEditPasswort As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButtonAbbruch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextEditDomaene As DevExpress.XtraEditors.TextEdit
End Class
