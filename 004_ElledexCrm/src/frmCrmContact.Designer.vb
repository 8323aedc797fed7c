<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCrmContact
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCrmContact))
        Me.lblFullname = New DevExpress.XtraEditors.LabelControl()
        Me.txtLastname = New DevExpress.XtraEditors.TextEdit()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAbort = New DevExpress.XtraEditors.SimpleButton()
        Me.lblCompany = New DevExpress.XtraEditors.LabelControl()
        Me.txtCompany = New DevExpress.XtraEditors.TextEdit()
        Me.lblNumber = New DevExpress.XtraEditors.LabelControl()
        Me.txtNumber = New DevExpress.XtraEditors.TextEdit()
        Me.lblFirstname = New DevExpress.XtraEditors.LabelControl()
        Me.txtFirstname = New DevExpress.XtraEditors.TextEdit()
        CType(Me.txtLastname.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCompany.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumber.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirstname.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFullname
        '
        Me.lblFullname.Location = New System.Drawing.Point(12, 30)
        Me.lblFullname.Name = "lblFullname"
        Me.lblFullname.Size = New System.Drawing.Size(185, 13)
        Me.lblFullname.TabIndex = 6
        Me.lblFullname.Text = "Nachname: (muss angegeben werden)"
        '
        'txtLastname
        '
        Me.txtLastname.Location = New System.Drawing.Point(12, 49)
        Me.txtLastname.Name = "txtLastname"
        Me.txtLastname.Size = New System.Drawing.Size(260, 20)
        Me.txtLastname.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(91, 227)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        '
        'btnAbort
        '
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnAbort.Location = New System.Drawing.Point(188, 227)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(75, 23)
        Me.btnAbort.TabIndex = 5
        Me.btnAbort.Text = "&Abbruch"
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(12, 114)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(30, 13)
        Me.lblCompany.TabIndex = 9
        Me.lblCompany.Text = "Firma:"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(12, 133)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(260, 20)
        Me.txtCompany.TabIndex = 2
        '
        'lblNumber
        '
        Me.lblNumber.Location = New System.Drawing.Point(12, 161)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(78, 13)
        Me.lblNumber.TabIndex = 11
        Me.lblNumber.Text = "Telefonnummer:"
        '
        'txtNumber
        '
        Me.txtNumber.Location = New System.Drawing.Point(12, 180)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(260, 20)
        Me.txtNumber.TabIndex = 3
        '
        'lblFirstname
        '
        Me.lblFirstname.Location = New System.Drawing.Point(12, 69)
        Me.lblFirstname.Name = "lblFirstname"
        Me.lblFirstname.Size = New System.Drawing.Size(46, 13)
        Me.lblFirstname.TabIndex = 13
        Me.lblFirstname.Text = "Vorname:"
        '
        'txtFirstname
        '
        Me.txtFirstname.Location = New System.Drawing.Point(12, 88)
        Me.txtFirstname.Name = "txtFirstname"
        Me.txtFirstname.Size = New System.Drawing.Size(260, 20)
        Me.txtFirstname.TabIndex = 1
        '
        'frmCrmContact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbort
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.lblFirstname)
        Me.Controls.Add(Me.txtFirstname)
        Me.Controls.Add(Me.lblNumber)
        Me.Controls.Add(Me.txtNumber)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.lblFullname)
        Me.Controls.Add(Me.txtLastname)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmCrmContact"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CRM-Kontakt anlegen"
        CType(Me.txtLastname.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCompany.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumber.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirstname.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFullname As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtLastname As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAbort As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblCompany As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCompany As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblNumber As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtNumber As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblFirstname As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFirstname As DevExpress.XtraEditors.TextEdit
End Class
