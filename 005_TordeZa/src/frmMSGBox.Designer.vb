Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMSGBox
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMSGBox))
        Me.lblMsg = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButtonOK = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonSendMail = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(10, 10)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(40, 13)
        Me.lblMsg.TabIndex = 0
        Me.lblMsg.Text = "Meldung"
        '
        'SimpleButtonOK
        '
        Me.SimpleButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SimpleButtonOK.Location = New System.Drawing.Point(290, 93)
        Me.SimpleButtonOK.Name = "SimpleButtonOK"
        Me.SimpleButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonOK.TabIndex = 1
        Me.SimpleButtonOK.Text = "&OK"
        '
        'SimpleButtonSendMail
        '
        Me.SimpleButtonSendMail.Location = New System.Drawing.Point(10, 93)
        Me.SimpleButtonSendMail.Name = "SimpleButtonSendMail"
        Me.SimpleButtonSendMail.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonSendMail.TabIndex = 2
        Me.SimpleButtonSendMail.Text = "Supportmail"
        '
        'frmMSGBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(377, 128)
        Me.Controls.Add(Me.SimpleButtonSendMail)
        Me.Controls.Add(Me.SimpleButtonOK)
        Me.Controls.Add(Me.lblMsg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMSGBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TordeZa"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblMsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButtonOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonSendMail As SimpleButton
End Class
