<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginStuff
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblWebSite = New System.Windows.Forms.Label()
        Me.txtWebSite = New System.Windows.Forms.TextBox()
        Me.chkSecureServer = New System.Windows.Forms.CheckBox()
        Me.chkSaveDetails = New System.Windows.Forms.CheckBox()
        Me.chkAutoConnect = New System.Windows.Forms.CheckBox()
        Me.btnLogIn = New System.Windows.Forms.Button()
        Me.btnCancelLogin = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.timAutoLogin = New System.Windows.Forms.Timer(Me.components)
        Me.timUpdateStatus = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblUsername
        '
        Me.lblUsername.Location = New System.Drawing.Point(30, 43)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(100, 13)
        Me.lblUsername.TabIndex = 0
        Me.lblUsername.Text = "User name:"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(135, 40)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(190, 20)
        Me.txtUsername.TabIndex = 1
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(30, 73)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(100, 13)
        Me.lblPassword.TabIndex = 2
        Me.lblPassword.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(135, 70)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(190, 20)
        Me.txtPassword.TabIndex = 3
        '
        'lblWebSite
        '
        Me.lblWebSite.Location = New System.Drawing.Point(30, 103)
        Me.lblWebSite.Name = "lblWebSite"
        Me.lblWebSite.Size = New System.Drawing.Size(100, 13)
        Me.lblWebSite.TabIndex = 4
        Me.lblWebSite.Text = "Web site:"
        '
        'txtWebSite
        '
        Me.txtWebSite.Location = New System.Drawing.Point(135, 100)
        Me.txtWebSite.Name = "txtWebSite"
        Me.txtWebSite.Size = New System.Drawing.Size(190, 20)
        Me.txtWebSite.TabIndex = 5
        '
        'chkSecureServer
        '
        Me.chkSecureServer.Location = New System.Drawing.Point(135, 128)
        Me.chkSecureServer.Name = "chkSecureServer"
        Me.chkSecureServer.Size = New System.Drawing.Size(190, 20)
        Me.chkSecureServer.TabIndex = 6
        Me.chkSecureServer.Text = "Secure server (https)"
        '
        'chkSaveDetails
        '
        Me.chkSaveDetails.Location = New System.Drawing.Point(135, 150)
        Me.chkSaveDetails.Name = "chkSaveDetails"
        Me.chkSaveDetails.Size = New System.Drawing.Size(190, 20)
        Me.chkSaveDetails.TabIndex = 7
        Me.chkSaveDetails.Text = "Remember my details"
        '
        'chkAutoConnect
        '
        Me.chkAutoConnect.Location = New System.Drawing.Point(135, 172)
        Me.chkAutoConnect.Name = "chkAutoConnect"
        Me.chkAutoConnect.Size = New System.Drawing.Size(190, 20)
        Me.chkAutoConnect.TabIndex = 8
        Me.chkAutoConnect.Text = "Sign in automatically"
        '
        'btnLogIn
        '
        Me.btnLogIn.Location = New System.Drawing.Point(135, 200)
        Me.btnLogIn.Name = "btnLogIn"
        Me.btnLogIn.Size = New System.Drawing.Size(90, 25)
        Me.btnLogIn.TabIndex = 9
        Me.btnLogIn.Text = "Log In"
        Me.btnLogIn.UseVisualStyleBackColor = True
        '
        'btnCancelLogin
        '
        Me.btnCancelLogin.Enabled = False
        Me.btnCancelLogin.Location = New System.Drawing.Point(235, 200)
        Me.btnCancelLogin.Name = "btnCancelLogin"
        Me.btnCancelLogin.Size = New System.Drawing.Size(90, 25)
        Me.btnCancelLogin.TabIndex = 10
        Me.btnCancelLogin.Text = "Cancel"
        Me.btnCancelLogin.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(30, 233)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(295, 16)
        Me.lblStatus.TabIndex = 11
        '
        'lblError
        '
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(15, 255)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(315, 150)
        Me.lblError.TabIndex = 12
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblError.Visible = False
        '
        'timAutoLogin
        '
        Me.timAutoLogin.Interval = 1000
        '
        'timUpdateStatus
        '
        Me.timUpdateStatus.Interval = 1000
        '
        'LoginStuff
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnCancelLogin)
        Me.Controls.Add(Me.btnLogIn)
        Me.Controls.Add(Me.chkAutoConnect)
        Me.Controls.Add(Me.chkSaveDetails)
        Me.Controls.Add(Me.chkSecureServer)
        Me.Controls.Add(Me.txtWebSite)
        Me.Controls.Add(Me.lblWebSite)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblUsername)
        Me.Name = "LoginStuff"
        Me.Size = New System.Drawing.Size(400, 480)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblWebSite As System.Windows.Forms.Label
    Friend WithEvents txtWebSite As System.Windows.Forms.TextBox
    Friend WithEvents chkSecureServer As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoConnect As System.Windows.Forms.CheckBox
    Friend WithEvents btnLogIn As System.Windows.Forms.Button
    Friend WithEvents btnCancelLogin As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents timAutoLogin As System.Windows.Forms.Timer
    Friend WithEvents timUpdateStatus As System.Windows.Forms.Timer
End Class
