<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUpdate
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
        Me.txtDownloadStatus = New System.Windows.Forms.TextBox()
        Me.ctlProgressBar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'txtDownloadStatus
        '
        Me.txtDownloadStatus.BackColor = System.Drawing.SystemColors.Control
        Me.txtDownloadStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDownloadStatus.Location = New System.Drawing.Point(12, 12)
        Me.txtDownloadStatus.Multiline = True
        Me.txtDownloadStatus.Name = "txtDownloadStatus"
        Me.txtDownloadStatus.ReadOnly = True
        Me.txtDownloadStatus.Size = New System.Drawing.Size(282, 31)
        Me.txtDownloadStatus.TabIndex = 0
        Me.txtDownloadStatus.TabStop = False
        Me.txtDownloadStatus.Text = "Checking for a new version ..."
        Me.txtDownloadStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ctlProgressBar
        '
        Me.ctlProgressBar.Location = New System.Drawing.Point(12, 59)
        Me.ctlProgressBar.Name = "ctlProgressBar"
        Me.ctlProgressBar.Size = New System.Drawing.Size(282, 23)
        Me.ctlProgressBar.TabIndex = 1
        '
        'dlgUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 94)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDownloadStatus)
        Me.Controls.Add(Me.ctlProgressBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgUpdate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Software Update"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDownloadStatus As System.Windows.Forms.TextBox
    Friend WithEvents ctlProgressBar As System.Windows.Forms.ProgressBar
End Class
