<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetLinkResultDialog
    Inherits AldaNia.ResultDialog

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
        Me.txtSendLinkUrl = New System.Windows.Forms.TextBox()
        Me.lblFileShareLink = New System.Windows.Forms.Label()
        Me.lblLinkCopied = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(179, 8)
        '
        'mainTitleLabel
        '
        Me.mainTitleLabel.Size = New System.Drawing.Size(238, 25)
        Me.mainTitleLabel.Text = ""
        '
        'txtSendLinkUrl
        '
        Me.txtSendLinkUrl.BackColor = System.Drawing.SystemColors.Info
        Me.txtSendLinkUrl.Location = New System.Drawing.Point(16, 241)
        Me.txtSendLinkUrl.Name = "txtSendLinkUrl"
        Me.txtSendLinkUrl.ReadOnly = True
        Me.txtSendLinkUrl.Size = New System.Drawing.Size(409, 21)
        Me.txtSendLinkUrl.TabIndex = 9
        '
        'lblFileShareLink
        '
        Me.lblFileShareLink.AutoSize = True
        Me.lblFileShareLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileShareLink.Location = New System.Drawing.Point(12, 225)
        Me.lblFileShareLink.Name = "lblFileShareLink"
        Me.lblFileShareLink.Size = New System.Drawing.Size(88, 13)
        Me.lblFileShareLink.TabIndex = 8
        Me.lblFileShareLink.Text = "FileShare link:"
        '
        'lblLinkCopied
        '
        Me.lblLinkCopied.AutoSize = True
        Me.lblLinkCopied.BackColor = System.Drawing.Color.Transparent
        Me.lblLinkCopied.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.lblLinkCopied.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblLinkCopied.Location = New System.Drawing.Point(12, 264)
        Me.lblLinkCopied.Name = "lblLinkCopied"
        Me.lblLinkCopied.Size = New System.Drawing.Size(415, 12)
        Me.lblLinkCopied.TabIndex = 7
        Me.lblLinkCopied.Text = "This link is already copied to your clipboard. You can paste this into emails, do" & _
            "cuments, etc."
        '
        'GetLinkResultDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(437, 328)
        Me.Controls.Add(Me.txtSendLinkUrl)
        Me.Controls.Add(Me.lblFileShareLink)
        Me.Controls.Add(Me.lblLinkCopied)
        Me.Name = "GetLinkResultDialog"
        Me.Controls.SetChildIndex(Me.lblErr1, 0)
        Me.Controls.SetChildIndex(Me.lblErr2, 0)
        Me.Controls.SetChildIndex(Me.mainTitleLabel, 0)
        Me.Controls.SetChildIndex(Me.lblNumberOfFiles, 0)
        Me.Controls.SetChildIndex(Me.lblTotalBytes, 0)
        Me.Controls.SetChildIndex(Me.lblTotalTime, 0)
        Me.Controls.SetChildIndex(Me.lblAverageSpeed, 0)
        Me.Controls.SetChildIndex(Me.lblNumberOfFilesValue, 0)
        Me.Controls.SetChildIndex(Me.lblTotalBytesValue, 0)
        Me.Controls.SetChildIndex(Me.lblTotalTimeValue, 0)
        Me.Controls.SetChildIndex(Me.lblAverageSpeedValue, 0)
        Me.Controls.SetChildIndex(Me.lblLinkCopied, 0)
        Me.Controls.SetChildIndex(Me.lblFileShareLink, 0)
        Me.Controls.SetChildIndex(Me.txtSendLinkUrl, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents txtSendLinkUrl As System.Windows.Forms.TextBox
    Protected WithEvents lblFileShareLink As System.Windows.Forms.Label
    Protected WithEvents lblLinkCopied As System.Windows.Forms.Label

End Class
