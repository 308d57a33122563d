<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultDialog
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultDialog))
		Me.lblNumberOfFiles = New System.Windows.Forms.Label
		Me.lblTotalBytes = New System.Windows.Forms.Label
		Me.lblTotalTime = New System.Windows.Forms.Label
		Me.lblAverageSpeed = New System.Windows.Forms.Label
		Me.lblNumberOfFilesValue = New System.Windows.Forms.Label
		Me.lblTotalBytesValue = New System.Windows.Forms.Label
		Me.lblTotalTimeValue = New System.Windows.Forms.Label
		Me.lblAverageSpeedValue = New System.Windows.Forms.Label
		Me.btnOk = New System.Windows.Forms.Button
		Me.headerTitlePicture = New System.Windows.Forms.PictureBox
		Me.mainTitleLabel = New System.Windows.Forms.Label
		Me.subTitleLabel = New System.Windows.Forms.Label
		Me.buttonPanel = New System.Windows.Forms.Panel
		Me.lblErr1 = New System.Windows.Forms.Label
		Me.lnkError = New System.Windows.Forms.LinkLabel
		Me.lblErr2 = New System.Windows.Forms.Label
		CType(Me.headerTitlePicture, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.buttonPanel.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblNumberOfFiles
		'
		Me.lblNumberOfFiles.AutoSize = True
		Me.lblNumberOfFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNumberOfFiles.Location = New System.Drawing.Point(107, 120)
		Me.lblNumberOfFiles.Name = "lblNumberOfFiles"
		Me.lblNumberOfFiles.Size = New System.Drawing.Size(133, 13)
		Me.lblNumberOfFiles.TabIndex = 0
		Me.lblNumberOfFiles.Text = "Number of Files Uploaded:"
		'
		'lblTotalBytes
		'
		Me.lblTotalBytes.AutoSize = True
		Me.lblTotalBytes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalBytes.Location = New System.Drawing.Point(107, 143)
		Me.lblTotalBytes.Name = "lblTotalBytes"
		Me.lblTotalBytes.Size = New System.Drawing.Size(141, 13)
		Me.lblTotalBytes.TabIndex = 0
		Me.lblTotalBytes.Text = "Total Kilobytes Transferred:"
		'
		'lblTotalTime
		'
		Me.lblTotalTime.AutoSize = True
		Me.lblTotalTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalTime.Location = New System.Drawing.Point(108, 166)
		Me.lblTotalTime.Name = "lblTotalTime"
		Me.lblTotalTime.Size = New System.Drawing.Size(123, 13)
		Me.lblTotalTime.TabIndex = 0
		Me.lblTotalTime.Text = "Elapsed Time (min, sec):"
		'
		'lblAverageSpeed
		'
		Me.lblAverageSpeed.AutoSize = True
		Me.lblAverageSpeed.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAverageSpeed.Location = New System.Drawing.Point(108, 188)
		Me.lblAverageSpeed.Name = "lblAverageSpeed"
		Me.lblAverageSpeed.Size = New System.Drawing.Size(135, 13)
		Me.lblAverageSpeed.TabIndex = 0
		Me.lblAverageSpeed.Text = "Your Actual Upload Speed:"
		'
		'lblNumberOfFilesValue
		'
		Me.lblNumberOfFilesValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblNumberOfFilesValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNumberOfFilesValue.Location = New System.Drawing.Point(258, 120)
		Me.lblNumberOfFilesValue.Name = "lblNumberOfFilesValue"
		Me.lblNumberOfFilesValue.Size = New System.Drawing.Size(119, 13)
		Me.lblNumberOfFilesValue.TabIndex = 1
		Me.lblNumberOfFilesValue.Text = "Label5"
		Me.lblNumberOfFilesValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblTotalBytesValue
		'
		Me.lblTotalBytesValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTotalBytesValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalBytesValue.Location = New System.Drawing.Point(262, 143)
		Me.lblTotalBytesValue.Name = "lblTotalBytesValue"
		Me.lblTotalBytesValue.Size = New System.Drawing.Size(116, 13)
		Me.lblTotalBytesValue.TabIndex = 1
		Me.lblTotalBytesValue.Text = "Label5"
		Me.lblTotalBytesValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblTotalTimeValue
		'
		Me.lblTotalTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTotalTimeValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalTimeValue.Location = New System.Drawing.Point(259, 165)
		Me.lblTotalTimeValue.Name = "lblTotalTimeValue"
		Me.lblTotalTimeValue.Size = New System.Drawing.Size(119, 13)
		Me.lblTotalTimeValue.TabIndex = 1
		Me.lblTotalTimeValue.Text = "Label5"
		Me.lblTotalTimeValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblAverageSpeedValue
		'
		Me.lblAverageSpeedValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblAverageSpeedValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAverageSpeedValue.Location = New System.Drawing.Point(256, 187)
		Me.lblAverageSpeedValue.Name = "lblAverageSpeedValue"
		Me.lblAverageSpeedValue.Size = New System.Drawing.Size(122, 13)
		Me.lblAverageSpeedValue.TabIndex = 1
		Me.lblAverageSpeedValue.Text = "Label5"
		Me.lblAverageSpeedValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnOk
		'
		Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.btnOk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOk.Location = New System.Drawing.Point(135, 7)
		Me.btnOk.Name = "btnOk"
		Me.btnOk.Size = New System.Drawing.Size(132, 28)
		Me.btnOk.TabIndex = 2
		Me.btnOk.Text = "OK"
		Me.btnOk.UseVisualStyleBackColor = True
		'
		'headerTitlePicture
		'
		Me.headerTitlePicture.Dock = System.Windows.Forms.DockStyle.Top
		Me.headerTitlePicture.Image = My.Resources.Resources.AldaNia_TitleBar_Wide2
		Me.headerTitlePicture.Location = New System.Drawing.Point(0, 0)
		Me.headerTitlePicture.Name = "headerTitlePicture"
		Me.headerTitlePicture.Size = New System.Drawing.Size(414, 47)
		Me.headerTitlePicture.TabIndex = 3
		Me.headerTitlePicture.TabStop = False
		'
		'mainTitleLabel
		'
		Me.mainTitleLabel.AutoSize = True
		Me.mainTitleLabel.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mainTitleLabel.Location = New System.Drawing.Point(6, 59)
		Me.mainTitleLabel.Name = "mainTitleLabel"
		Me.mainTitleLabel.Size = New System.Drawing.Size(0, 25)
		Me.mainTitleLabel.TabIndex = 4
		'
		'subTitleLabel
		'
		Me.subTitleLabel.AutoSize = True
		Me.subTitleLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.subTitleLabel.Location = New System.Drawing.Point(10, 94)
		Me.subTitleLabel.Name = "subTitleLabel"
		Me.subTitleLabel.Size = New System.Drawing.Size(100, 13)
		Me.subTitleLabel.TabIndex = 5
		Me.subTitleLabel.Text = "Transfer Results"
		'
		'buttonPanel
		'
		Me.buttonPanel.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.buttonPanel.Controls.Add(Me.btnOk)
		Me.buttonPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.buttonPanel.Location = New System.Drawing.Point(0, 239)
		Me.buttonPanel.Name = "buttonPanel"
		Me.buttonPanel.Size = New System.Drawing.Size(414, 42)
		Me.buttonPanel.TabIndex = 6
		'
		'lblErr1
		'
		Me.lblErr1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblErr1.AutoSize = True
		Me.lblErr1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblErr1.Location = New System.Drawing.Point(107, 216)
		Me.lblErr1.Name = "lblErr1"
		Me.lblErr1.Size = New System.Drawing.Size(65, 13)
		Me.lblErr1.TabIndex = 7
		Me.lblErr1.Text = "There were "
		'
		'lnkError
		'
		Me.lnkError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lnkError.AutoSize = True
		Me.lnkError.Location = New System.Drawing.Point(167, 216)
		Me.lnkError.Name = "lnkError"
		Me.lnkError.Size = New System.Drawing.Size(36, 13)
		Me.lnkError.TabIndex = 8
		Me.lnkError.TabStop = True
		Me.lnkError.Text = "errors"
		'
		'lblErr2
		'
		Me.lblErr2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblErr2.AutoSize = True
		Me.lblErr2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblErr2.Location = New System.Drawing.Point(203, 216)
		Me.lblErr2.Name = "lblErr2"
		Me.lblErr2.Size = New System.Drawing.Size(87, 13)
		Me.lblErr2.TabIndex = 9
		Me.lblErr2.Text = "during transfer.."
		'
		'ResultDialog
		'
		Me.AcceptButton = Me.btnOk
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(414, 281)
		Me.Controls.Add(Me.lblErr2)
		Me.Controls.Add(Me.lnkError)
		Me.Controls.Add(Me.lblErr1)
		Me.Controls.Add(Me.buttonPanel)
		Me.Controls.Add(Me.subTitleLabel)
		Me.Controls.Add(Me.mainTitleLabel)
		Me.Controls.Add(Me.headerTitlePicture)
		Me.Controls.Add(Me.lblAverageSpeedValue)
		Me.Controls.Add(Me.lblTotalTimeValue)
		Me.Controls.Add(Me.lblTotalBytesValue)
		Me.Controls.Add(Me.lblNumberOfFilesValue)
		Me.Controls.Add(Me.lblAverageSpeed)
		Me.Controls.Add(Me.lblTotalTime)
		Me.Controls.Add(Me.lblTotalBytes)
		Me.Controls.Add(Me.lblNumberOfFiles)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(420, 306)
		Me.Name = "ResultDialog"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Transfer complete"
		Me.TopMost = True
		CType(Me.headerTitlePicture, System.ComponentModel.ISupportInitialize).EndInit()
		Me.buttonPanel.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Protected WithEvents lblNumberOfFiles As System.Windows.Forms.Label
    Protected WithEvents lblTotalBytes As System.Windows.Forms.Label
    Protected WithEvents lblTotalTime As System.Windows.Forms.Label
    Protected WithEvents lblAverageSpeed As System.Windows.Forms.Label
	Protected WithEvents lblNumberOfFilesValue As System.Windows.Forms.Label
	Protected WithEvents lblTotalBytesValue As System.Windows.Forms.Label
	Protected WithEvents lblTotalTimeValue As System.Windows.Forms.Label
	Protected WithEvents lblAverageSpeedValue As System.Windows.Forms.Label
	Protected WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents headerTitlePicture As System.Windows.Forms.PictureBox
	Friend WithEvents subTitleLabel As System.Windows.Forms.Label
    Friend WithEvents buttonPanel As System.Windows.Forms.Panel
	Protected WithEvents mainTitleLabel As System.Windows.Forms.Label
	Protected WithEvents lblErr1 As System.Windows.Forms.Label
	Friend WithEvents lnkError As System.Windows.Forms.LinkLabel
	Protected WithEvents lblErr2 As System.Windows.Forms.Label

End Class
