<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressForm))
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblUploading = New System.Windows.Forms.Label
        Me.lblUploadingValue = New System.Windows.Forms.Label
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblProgressValue = New System.Windows.Forms.Label
        Me.lblElapsed = New System.Windows.Forms.Label
        Me.lblElapsedValue = New System.Windows.Forms.Label
        Me.lblTimeLeft = New System.Windows.Forms.Label
        Me.lblTimeLeftValue = New System.Windows.Forms.Label
        Me.pbarCurrent = New System.Windows.Forms.ProgressBar
        Me.lblCurrentProgressValue = New System.Windows.Forms.Label
        Me.lblUploaded = New System.Windows.Forms.Label
        Me.lblUploadedValue = New System.Windows.Forms.Label
        Me.lblUploadSpeed = New System.Windows.Forms.Label
        Me.lblUploadSpeedValue = New System.Windows.Forms.Label
        Me.btnCancelUpload = New System.Windows.Forms.Button
        Me.pbarTotal = New System.Windows.Forms.ProgressBar
        Me.lblTotalProgressValue = New System.Windows.Forms.Label
        Me.lblCurrentProgress = New System.Windows.Forms.Label
        Me.lblTotalProgress = New System.Windows.Forms.Label
        Me.headerTitlePicture = New System.Windows.Forms.PictureBox
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.headerTitlePicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(24, 79)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(58, 52)
        Me.picLogo.TabIndex = 14
        Me.picLogo.TabStop = False
        '
        'lblUploading
        '
        Me.lblUploading.AutoSize = True
        Me.lblUploading.Location = New System.Drawing.Point(105, 56)
        Me.lblUploading.Name = "lblUploading"
        Me.lblUploading.Size = New System.Drawing.Size(63, 13)
        Me.lblUploading.TabIndex = 17
        Me.lblUploading.Text = "Transfering:"
        '
        'lblUploadingValue
        '
        Me.lblUploadingValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUploadingValue.Location = New System.Drawing.Point(177, 56)
        Me.lblUploadingValue.Name = "lblUploadingValue"
        Me.lblUploadingValue.Size = New System.Drawing.Size(394, 44)
        Me.lblUploadingValue.TabIndex = 17
        Me.lblUploadingValue.Text = "Label1"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(107, 100)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(51, 13)
        Me.lblProgress.TabIndex = 17
        Me.lblProgress.Text = "Progress:"
        '
        'lblProgressValue
        '
        Me.lblProgressValue.AutoSize = True
        Me.lblProgressValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblProgressValue.Location = New System.Drawing.Point(177, 100)
        Me.lblProgressValue.Name = "lblProgressValue"
        Me.lblProgressValue.Size = New System.Drawing.Size(45, 13)
        Me.lblProgressValue.TabIndex = 17
        Me.lblProgressValue.Text = "Label1"
        '
        'lblElapsed
        '
        Me.lblElapsed.AutoSize = True
        Me.lblElapsed.Location = New System.Drawing.Point(107, 121)
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.Size = New System.Drawing.Size(48, 13)
        Me.lblElapsed.TabIndex = 17
        Me.lblElapsed.Text = "Elapsed:"
        '
        'lblElapsedValue
        '
        Me.lblElapsedValue.AutoSize = True
        Me.lblElapsedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblElapsedValue.Location = New System.Drawing.Point(177, 121)
        Me.lblElapsedValue.Name = "lblElapsedValue"
        Me.lblElapsedValue.Size = New System.Drawing.Size(45, 13)
        Me.lblElapsedValue.TabIndex = 17
        Me.lblElapsedValue.Text = "Label1"
        '
        'lblTimeLeft
        '
        Me.lblTimeLeft.AutoSize = True
        Me.lblTimeLeft.Location = New System.Drawing.Point(106, 141)
        Me.lblTimeLeft.Name = "lblTimeLeft"
        Me.lblTimeLeft.Size = New System.Drawing.Size(50, 13)
        Me.lblTimeLeft.TabIndex = 17
        Me.lblTimeLeft.Text = "Time left:"
        '
        'lblTimeLeftValue
        '
        Me.lblTimeLeftValue.AutoSize = True
        Me.lblTimeLeftValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTimeLeftValue.Location = New System.Drawing.Point(177, 141)
        Me.lblTimeLeftValue.Name = "lblTimeLeftValue"
        Me.lblTimeLeftValue.Size = New System.Drawing.Size(45, 13)
        Me.lblTimeLeftValue.TabIndex = 17
        Me.lblTimeLeftValue.Text = "Label1"
        '
        'pbarCurrent
        '
        Me.pbarCurrent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbarCurrent.Location = New System.Drawing.Point(108, 185)
        Me.pbarCurrent.Name = "pbarCurrent"
        Me.pbarCurrent.Size = New System.Drawing.Size(373, 23)
        Me.pbarCurrent.TabIndex = 18
        '
        'lblCurrentProgressValue
        '
        Me.lblCurrentProgressValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentProgressValue.AutoSize = True
        Me.lblCurrentProgressValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCurrentProgressValue.Location = New System.Drawing.Point(488, 190)
        Me.lblCurrentProgressValue.Name = "lblCurrentProgressValue"
        Me.lblCurrentProgressValue.Size = New System.Drawing.Size(45, 13)
        Me.lblCurrentProgressValue.TabIndex = 19
        Me.lblCurrentProgressValue.Text = "Label9"
        '
        'lblUploaded
        '
        Me.lblUploaded.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUploaded.AutoSize = True
        Me.lblUploaded.Location = New System.Drawing.Point(105, 265)
        Me.lblUploaded.Name = "lblUploaded"
        Me.lblUploaded.Size = New System.Drawing.Size(64, 13)
        Me.lblUploaded.TabIndex = 17
        Me.lblUploaded.Text = "Transferred:"
        '
        'lblUploadedValue
        '
        Me.lblUploadedValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUploadedValue.AutoSize = True
        Me.lblUploadedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUploadedValue.Location = New System.Drawing.Point(177, 265)
        Me.lblUploadedValue.Name = "lblUploadedValue"
        Me.lblUploadedValue.Size = New System.Drawing.Size(45, 13)
        Me.lblUploadedValue.TabIndex = 17
        Me.lblUploadedValue.Text = "Label1"
        '
        'lblUploadSpeed
        '
        Me.lblUploadSpeed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUploadSpeed.AutoSize = True
        Me.lblUploadSpeed.Location = New System.Drawing.Point(318, 265)
        Me.lblUploadSpeed.Name = "lblUploadSpeed"
        Me.lblUploadSpeed.Size = New System.Drawing.Size(81, 13)
        Me.lblUploadSpeed.TabIndex = 17
        Me.lblUploadSpeed.Text = "Transfer speed:"
        '
        'lblUploadSpeedValue
        '
        Me.lblUploadSpeedValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUploadSpeedValue.AutoSize = True
        Me.lblUploadSpeedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUploadSpeedValue.Location = New System.Drawing.Point(402, 265)
        Me.lblUploadSpeedValue.Name = "lblUploadSpeedValue"
        Me.lblUploadSpeedValue.Size = New System.Drawing.Size(45, 13)
        Me.lblUploadSpeedValue.TabIndex = 17
        Me.lblUploadSpeedValue.Text = "Label1"
        '
        'btnCancelUpload
        '
        Me.btnCancelUpload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelUpload.Location = New System.Drawing.Point(216, 311)
        Me.btnCancelUpload.Name = "btnCancelUpload"
        Me.btnCancelUpload.Size = New System.Drawing.Size(144, 23)
        Me.btnCancelUpload.TabIndex = 20
        Me.btnCancelUpload.Text = "Cancel Transfer"
        Me.btnCancelUpload.UseVisualStyleBackColor = True
        '
        'pbarTotal
        '
        Me.pbarTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbarTotal.Location = New System.Drawing.Point(108, 230)
        Me.pbarTotal.Name = "pbarTotal"
        Me.pbarTotal.Size = New System.Drawing.Size(373, 23)
        Me.pbarTotal.TabIndex = 18
        '
        'lblTotalProgressValue
        '
        Me.lblTotalProgressValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalProgressValue.AutoSize = True
        Me.lblTotalProgressValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTotalProgressValue.Location = New System.Drawing.Point(488, 235)
        Me.lblTotalProgressValue.Name = "lblTotalProgressValue"
        Me.lblTotalProgressValue.Size = New System.Drawing.Size(45, 13)
        Me.lblTotalProgressValue.TabIndex = 19
        Me.lblTotalProgressValue.Text = "Label9"
        '
        'lblCurrentProgress
        '
        Me.lblCurrentProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentProgress.AutoSize = True
        Me.lblCurrentProgress.Location = New System.Drawing.Point(108, 166)
        Me.lblCurrentProgress.Name = "lblCurrentProgress"
        Me.lblCurrentProgress.Size = New System.Drawing.Size(107, 13)
        Me.lblCurrentProgress.TabIndex = 21
        Me.lblCurrentProgress.Text = "Current File Progress:"
        '
        'lblTotalProgress
        '
        Me.lblTotalProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalProgress.AutoSize = True
        Me.lblTotalProgress.Location = New System.Drawing.Point(108, 214)
        Me.lblTotalProgress.Name = "lblTotalProgress"
        Me.lblTotalProgress.Size = New System.Drawing.Size(78, 13)
        Me.lblTotalProgress.TabIndex = 21
        Me.lblTotalProgress.Text = "Total Progress:"
        '
        'headerTitlePicture
        '
        Me.headerTitlePicture.Dock = System.Windows.Forms.DockStyle.Top
        Me.headerTitlePicture.Image = My.Resources.Resources.AldaNia_TitleBar_Wide2
        Me.headerTitlePicture.Location = New System.Drawing.Point(0, 0)
        Me.headerTitlePicture.Name = "headerTitlePicture"
        Me.headerTitlePicture.Size = New System.Drawing.Size(577, 44)
        Me.headerTitlePicture.TabIndex = 22
        Me.headerTitlePicture.TabStop = False
        '
        'ProgressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(577, 357)
        Me.Controls.Add(Me.headerTitlePicture)
        Me.Controls.Add(Me.pbarTotal)
        Me.Controls.Add(Me.lblTotalProgress)
        Me.Controls.Add(Me.lblCurrentProgress)
        Me.Controls.Add(Me.btnCancelUpload)
        Me.Controls.Add(Me.lblTotalProgressValue)
        Me.Controls.Add(Me.lblCurrentProgressValue)
        Me.Controls.Add(Me.pbarCurrent)
        Me.Controls.Add(Me.lblUploadSpeedValue)
        Me.Controls.Add(Me.lblUploadedValue)
        Me.Controls.Add(Me.lblTimeLeftValue)
        Me.Controls.Add(Me.lblElapsedValue)
        Me.Controls.Add(Me.lblProgressValue)
        Me.Controls.Add(Me.lblUploadSpeed)
        Me.Controls.Add(Me.lblUploaded)
        Me.Controls.Add(Me.lblUploadingValue)
        Me.Controls.Add(Me.lblTimeLeft)
        Me.Controls.Add(Me.lblElapsed)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.lblUploading)
        Me.Controls.Add(Me.picLogo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(585, 391)
        Me.Name = "ProgressForm"
        Me.Text = "ProgressForm"
        Me.TopMost = True
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.headerTitlePicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents picLogo As System.Windows.Forms.PictureBox
    Protected WithEvents lblUploading As System.Windows.Forms.Label
    Protected WithEvents lblUploadingValue As System.Windows.Forms.Label
    Protected WithEvents lblProgress As System.Windows.Forms.Label
    Protected WithEvents lblProgressValue As System.Windows.Forms.Label
    Protected WithEvents lblElapsed As System.Windows.Forms.Label
    Protected WithEvents lblElapsedValue As System.Windows.Forms.Label
    Protected WithEvents lblTimeLeft As System.Windows.Forms.Label
    Protected WithEvents lblTimeLeftValue As System.Windows.Forms.Label
    Protected WithEvents pbarCurrent As System.Windows.Forms.ProgressBar
    Protected WithEvents lblCurrentProgressValue As System.Windows.Forms.Label
    Protected WithEvents lblUploaded As System.Windows.Forms.Label
    Protected WithEvents lblUploadedValue As System.Windows.Forms.Label
    Protected WithEvents lblUploadSpeed As System.Windows.Forms.Label
    Protected WithEvents lblUploadSpeedValue As System.Windows.Forms.Label
    Protected WithEvents btnCancelUpload As System.Windows.Forms.Button
    Protected WithEvents pbarTotal As System.Windows.Forms.ProgressBar
    Protected WithEvents lblTotalProgressValue As System.Windows.Forms.Label
    Protected WithEvents lblCurrentProgress As System.Windows.Forms.Label
    Protected WithEvents lblTotalProgress As System.Windows.Forms.Label
    Friend WithEvents headerTitlePicture As System.Windows.Forms.PictureBox
End Class
