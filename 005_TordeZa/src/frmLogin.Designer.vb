<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAbort = New DevExpress.XtraEditors.SimpleButton()
        Me.txtUser = New DevExpress.XtraEditors.TextEdit()
        Me.lblUser = New DevExpress.XtraEditors.LabelControl()
        Me.lblPasswort = New DevExpress.XtraEditors.LabelControl()
        Me.txtPasswort = New DevExpress.XtraEditors.TextEdit()
        Me.lblMain = New DevExpress.XtraEditors.LabelControl()
        Me.lblErrorMessage = New System.Windows.Forms.Label()
        Me.lblExtension = New DevExpress.XtraEditors.LabelControl()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.cbAlternateFritzBox = New DevExpress.XtraEditors.CheckEdit()
        Me.btnRefreshExtensionList = New DevExpress.XtraEditors.SimpleButton()
        Me.cboExtension = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.txtUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPasswort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbAlternateFritzBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExtension.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(175, 155)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        '
        'btnAbort
        '
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnAbort.Location = New System.Drawing.Point(256, 155)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(75, 23)
        Me.btnAbort.TabIndex = 5
        Me.btnAbort.Text = "&Abbruch"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(105, 58)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(228, 20)
        Me.txtUser.TabIndex = 1
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(26, 61)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(26, 13)
        Me.lblUser.TabIndex = 3
        Me.lblUser.Text = "User:"
        '
        'lblPasswort
        '
        Me.lblPasswort.Location = New System.Drawing.Point(26, 87)
        Me.lblPasswort.Name = "lblPasswort"
        Me.lblPasswort.Size = New System.Drawing.Size(50, 13)
        Me.lblPasswort.TabIndex = 5
        Me.lblPasswort.Text = "Password:"
        '
        'txtPasswort
        '
        Me.txtPasswort.Location = New System.Drawing.Point(105, 84)
        Me.txtPasswort.Name = "txtPasswort"
        Me.txtPasswort.Properties.Mask.PlaceHolder = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswort.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswort.Size = New System.Drawing.Size(228, 20)
        Me.txtPasswort.TabIndex = 2
        '
        'lblMain
        '
        Me.lblMain.Location = New System.Drawing.Point(91, 7)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(0, 13)
        Me.lblMain.TabIndex = 6
        '
        'lblErrorMessage
        '
        Me.lblErrorMessage.Location = New System.Drawing.Point(21, 195)
        Me.lblErrorMessage.Name = "lblErrorMessage"
        Me.lblErrorMessage.Size = New System.Drawing.Size(310, 37)
        Me.lblErrorMessage.TabIndex = 7
        '
        'lblExtension
        '
        Me.lblExtension.Location = New System.Drawing.Point(26, 114)
        Me.lblExtension.MaximumSize = New System.Drawing.Size(60, 13)
        Me.lblExtension.MinimumSize = New System.Drawing.Size(60, 13)
        Me.lblExtension.Name = "lblExtension"
        Me.lblExtension.Size = New System.Drawing.Size(60, 13)
        Me.lblExtension.TabIndex = 9
        Me.lblExtension.Text = "Extension:"
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(9, 9)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(345, 46)
        Me.lblInfo.TabIndex = 10
        Me.lblInfo.Text = "Please enter your login details for your PBX." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you use the FRITZ! Box you don´t need " & _
            "to enter extension." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "More information can be found in the manual."
        '
        'cbAlternateFritzBox
        '
        Me.cbAlternateFritzBox.Location = New System.Drawing.Point(105, 133)
        Me.cbAlternateFritzBox.Name = "cbAlternateFritzBox"
        Me.cbAlternateFritzBox.Properties.Caption = "Use alternate FRITZ!Box-Login"
        Me.cbAlternateFritzBox.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        Me.cbAlternateFritzBox.Size = New System.Drawing.Size(228, 19)
        ToolTipItem2.Text = "Bei Login-Problemen ist diese Option zu aktivieren."
        SuperToolTip1.Items.Add(ToolTipItem2)
        Me.cbAlternateFritzBox.SuperTip = SuperToolTip1
        Me.cbAlternateFritzBox.TabIndex = 11
        Me.cbAlternateFritzBox.Visible = False
        '
        'btnRefreshExtensionList
        '
        Me.btnRefreshExtensionList.Image = My.Resources.Resources.search_icon16
        Me.btnRefreshExtensionList.Location = New System.Drawing.Point(336, 111)
        Me.btnRefreshExtensionList.Name = "btnRefreshExtensionList"
        Me.btnRefreshExtensionList.Size = New System.Drawing.Size(25, 20)
        Me.btnRefreshExtensionList.TabIndex = 12
        Me.btnRefreshExtensionList.ToolTip = "Read Extensions from PABX"
        Me.btnRefreshExtensionList.Visible = False
        '
        'cboExtension
        '
        Me.cboExtension.EditValue = "[optional]"
        Me.cboExtension.Location = New System.Drawing.Point(106, 111)
        Me.cboExtension.Name = "cboExtension"
        Me.cboExtension.Properties.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.cboExtension.Properties.Appearance.Options.UseForeColor = True
        Me.cboExtension.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboExtension.Properties.Sorted = True
        Me.cboExtension.Size = New System.Drawing.Size(227, 20)
        Me.cboExtension.TabIndex = 3
        Me.cboExtension.ToolTip = "Enter the Extension-Number of your telephn, not your MSN"
        '
        'frmLogin
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbort
        Me.ClientSize = New System.Drawing.Size(365, 242)
        Me.Controls.Add(Me.btnRefreshExtensionList)
        Me.Controls.Add(Me.cbAlternateFritzBox)
        Me.Controls.Add(Me.lblExtension)
        Me.Controls.Add(Me.lblMain)
        Me.Controls.Add(Me.lblPasswort)
        Me.Controls.Add(Me.txtPasswort)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblErrorMessage)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.cboExtension)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TordeZa - Login"
        Me.TopMost = True
        CType(Me.txtUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPasswort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbAlternateFritzBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExtension.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAbort As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPasswort As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPasswort As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblMain As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblErrorMessage As System.Windows.Forms.Label
    Friend WithEvents lblExtension As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents cbAlternateFritzBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnRefreshExtensionList As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cboExtension As DevExpress.XtraEditors.ComboBoxEdit
End Class
