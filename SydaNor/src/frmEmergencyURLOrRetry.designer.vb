<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmergencyURLOrRetry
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
        Me.btnRetry = New System.Windows.Forms.Button()
        Me.btnEmergency = New System.Windows.Forms.Button()
        Me.txtText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnRetry
        '
        Me.btnRetry.Location = New System.Drawing.Point(355, 144)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(75, 23)
        Me.btnRetry.TabIndex = 1
        Me.btnRetry.Text = "Retry"
        Me.btnRetry.UseVisualStyleBackColor = True
        '
        'btnEmergency
        '
        Me.btnEmergency.Location = New System.Drawing.Point(274, 144)
        Me.btnEmergency.Name = "btnEmergency"
        Me.btnEmergency.Size = New System.Drawing.Size(75, 23)
        Me.btnEmergency.TabIndex = 1
        Me.btnEmergency.Text = "Emergency"
        Me.btnEmergency.UseVisualStyleBackColor = True
        '
        'txtText
        '
        Me.txtText.AutoSize = True
        Me.txtText.Location = New System.Drawing.Point(12, 9)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(405, 26)
        Me.txtText.TabIndex = 2
        Me.txtText.Text = "We were unable to connect to preview1.example." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Pl" & _
        "ease check that the address and your internet connection are valid before retryin" & _
        "g." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmEmergencyURLOrRetry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 184)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.btnEmergency)
        Me.Controls.Add(Me.btnRetry)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEmergencyURLOrRetry"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRetry As System.Windows.Forms.Button
    Friend WithEvents btnEmergency As System.Windows.Forms.Button
    Friend WithEvents txtText As System.Windows.Forms.Label
End Class
