<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSpeex
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.chkDecodeEnhance = New System.Windows.Forms.CheckBox()
        Me.chkVBR = New System.Windows.Forms.CheckBox()
        Me.lblQuality = New System.Windows.Forms.Label()
        Me.nudQuality = New System.Windows.Forms.NumericUpDown()
        Me.lblComplexity = New System.Windows.Forms.Label()
        Me.nudComplexity = New System.Windows.Forms.NumericUpDown()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.nudQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudComplexity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDecodeEnhance
        '
        Me.chkDecodeEnhance.AutoSize = True
        Me.chkDecodeEnhance.Location = New System.Drawing.Point(12, 12)
        Me.chkDecodeEnhance.Name = "chkDecodeEnhance"
        Me.chkDecodeEnhance.Size = New System.Drawing.Size(128, 17)
        Me.chkDecodeEnhance.TabIndex = 0
        Me.chkDecodeEnhance.Text = "Decoder enhancement"
        Me.chkDecodeEnhance.UseVisualStyleBackColor = True
        '
        'chkVBR
        '
        Me.chkVBR.AutoSize = True
        Me.chkVBR.Location = New System.Drawing.Point(12, 35)
        Me.chkVBR.Name = "chkVBR"
        Me.chkVBR.Size = New System.Drawing.Size(116, 17)
        Me.chkVBR.TabIndex = 1
        Me.chkVBR.Text = "Variable bit rate"
        Me.chkVBR.UseVisualStyleBackColor = True
        '
        'lblQuality
        '
        Me.lblQuality.AutoSize = True
        Me.lblQuality.Location = New System.Drawing.Point(12, 64)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.Size = New System.Drawing.Size(76, 13)
        Me.lblQuality.TabIndex = 2
        Me.lblQuality.Text = "Quality (0 - 10)"
        '
        'nudQuality
        '
        Me.nudQuality.DecimalPlaces = 1
        Me.nudQuality.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudQuality.Location = New System.Drawing.Point(130, 62)
        Me.nudQuality.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudQuality.Name = "nudQuality"
        Me.nudQuality.Size = New System.Drawing.Size(60, 20)
        Me.nudQuality.TabIndex = 3
        '
        'lblComplexity
        '
        Me.lblComplexity.AutoSize = True
        Me.lblComplexity.Location = New System.Drawing.Point(12, 90)
        Me.lblComplexity.Name = "lblComplexity"
        Me.lblComplexity.Size = New System.Drawing.Size(94, 13)
        Me.lblComplexity.TabIndex = 4
        Me.lblComplexity.Text = "Complexity (1 - 10)"
        '
        'nudComplexity
        '
        Me.nudComplexity.Location = New System.Drawing.Point(130, 88)
        Me.nudComplexity.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudComplexity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudComplexity.Name = "nudComplexity"
        Me.nudComplexity.Size = New System.Drawing.Size(60, 20)
        Me.nudComplexity.TabIndex = 5
        Me.nudComplexity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(34, 122)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 6
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(115, 122)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 7
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'dlgSpeex
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(224, 157)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.nudComplexity)
        Me.Controls.Add(Me.lblComplexity)
        Me.Controls.Add(Me.nudQuality)
        Me.Controls.Add(Me.lblQuality)
        Me.Controls.Add(Me.chkVBR)
        Me.Controls.Add(Me.chkDecodeEnhance)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSpeex"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Speex Settings"
        CType(Me.nudQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudComplexity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkDecodeEnhance As System.Windows.Forms.CheckBox
    Friend WithEvents chkVBR As System.Windows.Forms.CheckBox
    Friend WithEvents lblQuality As System.Windows.Forms.Label
    Friend WithEvents nudQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblComplexity As System.Windows.Forms.Label
    Friend WithEvents nudComplexity As System.Windows.Forms.NumericUpDown
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
