<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicense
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicense))
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.LabellicCode = New System.Windows.Forms.Label
        Me.LabelLicName = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton
        Me.lblLicInfo = New System.Windows.Forms.Label
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton
        Me.lblStatus = New DevExpress.XtraEditors.LabelControl
        Me.SuspendLayout()
        '
        'LinkLabel1
        '
        Me.LinkLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(15, 9)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(507, 100)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Text1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Text2"
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'LabellicCode
        '
        Me.LabellicCode.AutoSize = True
        Me.LabellicCode.Location = New System.Drawing.Point(9, 154)
        Me.LabellicCode.Name = "LabellicCode"
        Me.LabellicCode.Size = New System.Drawing.Size(72, 13)
        Me.LabellicCode.TabIndex = 15
        Me.LabellicCode.Text = "License code:"
        '
        'LabelLicName
        '
        Me.LabelLicName.AutoSize = True
        Me.LabelLicName.Location = New System.Drawing.Point(9, 125)
        Me.LabelLicName.Name = "LabelLicName"
        Me.LabelLicName.Size = New System.Drawing.Size(75, 13)
        Me.LabelLicName.TabIndex = 14
        Me.LabelLicName.Text = "License name:"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(90, 146)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(429, 21)
        Me.TextBox2.TabIndex = 13
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(90, 122)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(429, 21)
        Me.TextBox1.TabIndex = 12
        '
        'SimpleButton1
        '
        Me.SimpleButton1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SimpleButton1.Location = New System.Drawing.Point(444, 220)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButton1.TabIndex = 16
        Me.SimpleButton1.Text = "&OK"
        '
        'lblLicInfo
        '
        Me.lblLicInfo.AutoSize = True
        Me.lblLicInfo.Location = New System.Drawing.Point(12, 182)
        Me.lblLicInfo.Name = "lblLicInfo"
        Me.lblLicInfo.Size = New System.Drawing.Size(517, 26)
        Me.lblLicInfo.TabIndex = 17
        Me.lblLicInfo.Text = "To use the freeware version or use the test license please leave the license code " & _
            "and license name empty." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This wil reset the Configuration if y" & _
            "ou don´t use a network-configuration."
        '
        'SimpleButton2
        '
        Me.SimpleButton2.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.SimpleButton2.Location = New System.Drawing.Point(12, 220)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(167, 23)
        Me.SimpleButton2.TabIndex = 18
        Me.SimpleButton2.Text = "Close TordeZa"
        Me.SimpleButton2.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(18, 11)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(31, 13)
        Me.lblStatus.TabIndex = 19
        Me.lblStatus.Text = "Status"
        Me.lblStatus.Visible = False
        '
        'frmLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 255)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.SimpleButton2)
        Me.Controls.Add(Me.lblLicInfo)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.LabellicCode)
        Me.Controls.Add(Me.LabelLicName)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MinimumSize = New System.Drawing.Size(390, 250)
        Me.Name = "frmLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TordeZa"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Public WithEvents LabellicCode As System.Windows.Forms.Label
    Public WithEvents LabelLicName As System.Windows.Forms.Label
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents lblLicInfo As System.Windows.Forms.Label
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblStatus As DevExpress.XtraEditors.LabelControl
End Class
