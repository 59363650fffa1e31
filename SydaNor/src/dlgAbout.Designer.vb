<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAbout
    Inherits System.Windows.Forms.Form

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
        Me.lblVersionCaption = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblVoIPVersionCaption = New System.Windows.Forms.Label()
        Me.lblVoIPVersion = New System.Windows.Forms.Label()
        Me.lblLoginSiteCaption = New System.Windows.Forms.Label()
        Me.lblLoginSite = New System.Windows.Forms.Label()
        Me.lblHelpCaption = New System.Windows.Forms.Label()
        Me.lnkURL = New System.Windows.Forms.LinkLabel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblVersionCaption
        '
        Me.lblVersionCaption.AutoSize = True
        Me.lblVersionCaption.Location = New System.Drawing.Point(12, 15)
        Me.lblVersionCaption.Name = "lblVersionCaption"
        Me.lblVersionCaption.Size = New System.Drawing.Size(45, 13)
        Me.lblVersionCaption.TabIndex = 0
        Me.lblVersionCaption.Text = "Version:"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(90, 15)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblVersion.TabIndex = 1
        '
        'lblVoIPVersionCaption
        '
        Me.lblVoIPVersionCaption.AutoSize = True
        Me.lblVoIPVersionCaption.Location = New System.Drawing.Point(12, 38)
        Me.lblVoIPVersionCaption.Name = "lblVoIPVersionCaption"
        Me.lblVoIPVersionCaption.Size = New System.Drawing.Size(70, 13)
        Me.lblVoIPVersionCaption.TabIndex = 2
        Me.lblVoIPVersionCaption.Text = "VoIP version:"
        '
        'lblVoIPVersion
        '
        Me.lblVoIPVersion.AutoSize = True
        Me.lblVoIPVersion.Location = New System.Drawing.Point(90, 38)
        Me.lblVoIPVersion.Name = "lblVoIPVersion"
        Me.lblVoIPVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblVoIPVersion.TabIndex = 3
        '
        'lblLoginSiteCaption
        '
        Me.lblLoginSiteCaption.AutoSize = True
        Me.lblLoginSiteCaption.Location = New System.Drawing.Point(12, 61)
        Me.lblLoginSiteCaption.Name = "lblLoginSiteCaption"
        Me.lblLoginSiteCaption.Size = New System.Drawing.Size(57, 13)
        Me.lblLoginSiteCaption.TabIndex = 4
        Me.lblLoginSiteCaption.Text = "Login site:"
        '
        'lblLoginSite
        '
        Me.lblLoginSite.AutoSize = True
        Me.lblLoginSite.Location = New System.Drawing.Point(90, 61)
        Me.lblLoginSite.Name = "lblLoginSite"
        Me.lblLoginSite.Size = New System.Drawing.Size(0, 13)
        Me.lblLoginSite.TabIndex = 5
        '
        'lblHelpCaption
        '
        Me.lblHelpCaption.AutoSize = True
        Me.lblHelpCaption.Location = New System.Drawing.Point(12, 100)
        Me.lblHelpCaption.Name = "lblHelpCaption"
        Me.lblHelpCaption.Size = New System.Drawing.Size(32, 13)
        Me.lblHelpCaption.TabIndex = 6
        Me.lblHelpCaption.Text = "Help:"
        '
        'lnkURL
        '
        Me.lnkURL.AutoSize = True
        Me.lnkURL.Location = New System.Drawing.Point(90, 100)
        Me.lnkURL.Name = "lnkURL"
        Me.lnkURL.Size = New System.Drawing.Size(0, 13)
        Me.lnkURL.TabIndex = 7
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(297, 130)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 8
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'dlgAbout
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(384, 165)
        Me.Controls.Add(Me.lblVersionCaption)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblVoIPVersionCaption)
        Me.Controls.Add(Me.lblVoIPVersion)
        Me.Controls.Add(Me.lblLoginSiteCaption)
        Me.Controls.Add(Me.lblLoginSite)
        Me.Controls.Add(Me.lblHelpCaption)
        Me.Controls.Add(Me.lnkURL)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About SydaNor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVersionCaption As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblVoIPVersionCaption As System.Windows.Forms.Label
    Friend WithEvents lblVoIPVersion As System.Windows.Forms.Label
    Friend WithEvents lblLoginSiteCaption As System.Windows.Forms.Label
    Friend WithEvents lblLoginSite As System.Windows.Forms.Label
    Friend WithEvents lblHelpCaption As System.Windows.Forms.Label
    Friend WithEvents lnkURL As System.Windows.Forms.LinkLabel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
End Class
