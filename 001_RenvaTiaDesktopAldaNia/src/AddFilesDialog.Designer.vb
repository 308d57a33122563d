<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddFilesDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddFilesDialog))
        Me.picDesignImage = New System.Windows.Forms.PictureBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.lstSelectedFiles = New System.Windows.Forms.ListBox()
        Me.btnAddFiles = New System.Windows.Forms.Button()
        Me.btnUploadNow = New System.Windows.Forms.Button()
        Me.btnRemoveFiles = New System.Windows.Forms.Button()
        Me.btnClearList = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblSelectedFiles = New System.Windows.Forms.Label()
        Me.lblTotalSize = New System.Windows.Forms.Label()
        Me.picSSL = New System.Windows.Forms.PictureBox()
        Me.lnkHowToUse = New System.Windows.Forms.LinkLabel()
        Me.lnkLoginAs = New System.Windows.Forms.LinkLabel()
        Me.txtSelectedFiles = New System.Windows.Forms.TextBox()
        Me.txtTotalSize = New System.Windows.Forms.TextBox()
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog()
        CType(Me.picDesignImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSSL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picDesignImage
        '
        Me.picDesignImage.BackColor = System.Drawing.Color.Transparent
        Me.picDesignImage.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.AddFilesAlpha
        Me.picDesignImage.Location = New System.Drawing.Point(2, 40)
        Me.picDesignImage.Name = "picDesignImage"
        Me.picDesignImage.Size = New System.Drawing.Size(117, 119)
        Me.picDesignImage.TabIndex = 1
        Me.picDesignImage.TabStop = False
        '
        'lblComment
        '
        Me.lblComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(112, 9)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(330, 26)
        Me.lblComment.TabIndex = 0
        Me.lblComment.Text = "Click ""Add Files"" to choose files you want to upload and Send as link" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You may drag and drop entire" & _
            " folders (upload only)"
        '
        'lstSelectedFiles
        '
        Me.lstSelectedFiles.AllowDrop = True
        Me.lstSelectedFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSelectedFiles.FormattingEnabled = True
        Me.lstSelectedFiles.HorizontalScrollbar = True
        Me.lstSelectedFiles.Location = New System.Drawing.Point(115, 40)
        Me.lstSelectedFiles.Name = "lstSelectedFiles"
        Me.lstSelectedFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelectedFiles.Size = New System.Drawing.Size(287, 199)
        Me.lstSelectedFiles.TabIndex = 1
        '
        'btnAddFiles
        '
        Me.btnAddFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFiles.Location = New System.Drawing.Point(408, 40)
        Me.btnAddFiles.Name = "btnAddFiles"
        Me.btnAddFiles.Size = New System.Drawing.Size(130, 23)
        Me.btnAddFiles.TabIndex = 10
        Me.btnAddFiles.Text = "Add Files..."
        Me.btnAddFiles.UseVisualStyleBackColor = True
        '
        'btnUploadNow
        '
        Me.btnUploadNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUploadNow.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.btnUploadNow.Enabled = False
        Me.btnUploadNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUploadNow.ForeColor = System.Drawing.Color.Black
        Me.btnUploadNow.Image = CType(resources.GetObject("btnUploadNow.Image"), System.Drawing.Image)
        Me.btnUploadNow.Location = New System.Drawing.Point(408, 69)
        Me.btnUploadNow.Name = "btnUploadNow"
        Me.btnUploadNow.Size = New System.Drawing.Size(130, 36)
        Me.btnUploadNow.TabIndex = 12
        Me.btnUploadNow.UseVisualStyleBackColor = False
        '
        'btnRemoveFiles
        '
        Me.btnRemoveFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveFiles.Enabled = False
        Me.btnRemoveFiles.Location = New System.Drawing.Point(408, 147)
        Me.btnRemoveFiles.Name = "btnRemoveFiles"
        Me.btnRemoveFiles.Size = New System.Drawing.Size(130, 23)
        Me.btnRemoveFiles.TabIndex = 11
        Me.btnRemoveFiles.Text = "Remove"
        Me.btnRemoveFiles.UseVisualStyleBackColor = True
        '
        'btnClearList
        '
        Me.btnClearList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearList.Enabled = False
        Me.btnClearList.Location = New System.Drawing.Point(408, 179)
        Me.btnClearList.Name = "btnClearList"
        Me.btnClearList.Size = New System.Drawing.Size(130, 23)
        Me.btnClearList.TabIndex = 13
        Me.btnClearList.Text = "Clear List"
        Me.btnClearList.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(408, 219)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(130, 23)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblSelectedFiles
        '
        Me.lblSelectedFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSelectedFiles.AutoSize = True
        Me.lblSelectedFiles.Location = New System.Drawing.Point(112, 252)
        Me.lblSelectedFiles.Name = "lblSelectedFiles"
        Me.lblSelectedFiles.Size = New System.Drawing.Size(74, 13)
        Me.lblSelectedFiles.TabIndex = 2
        Me.lblSelectedFiles.Text = "Selected files:"
        '
        'lblTotalSize
        '
        Me.lblTotalSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalSize.AutoSize = True
        Me.lblTotalSize.Location = New System.Drawing.Point(217, 252)
        Me.lblTotalSize.Name = "lblTotalSize"
        Me.lblTotalSize.Size = New System.Drawing.Size(104, 13)
        Me.lblTotalSize.TabIndex = 4
        Me.lblTotalSize.Text = "Total size of upload:"
        '
        'picSSL
        '
        Me.picSSL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picSSL.BackColor = System.Drawing.Color.Transparent
        Me.picSSL.Image = CType(resources.GetObject("picSSL.Image"), System.Drawing.Image)
        Me.picSSL.Location = New System.Drawing.Point(425, 257)
        Me.picSSL.Name = "picSSL"
        Me.picSSL.Size = New System.Drawing.Size(110, 25)
        Me.picSSL.TabIndex = 11
        Me.picSSL.TabStop = False
        '
        'lnkHowToUse
        '
        Me.lnkHowToUse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkHowToUse.AutoSize = True
        Me.lnkHowToUse.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkHowToUse.Location = New System.Drawing.Point(16, 201)
        Me.lnkHowToUse.Name = "lnkHowToUse"
        Me.lnkHowToUse.Size = New System.Drawing.Size(62, 13)
        Me.lnkHowToUse.TabIndex = 15
        Me.lnkHowToUse.TabStop = True
        Me.lnkHowToUse.Text = "How to Use"
        '
        'lnkLoginAs
        '
        Me.lnkLoginAs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkLoginAs.AutoSize = True
        Me.lnkLoginAs.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkLoginAs.Location = New System.Drawing.Point(16, 216)
        Me.lnkLoginAs.Name = "lnkLoginAs"
        Me.lnkLoginAs.Size = New System.Drawing.Size(58, 13)
        Me.lnkLoginAs.TabIndex = 16
        Me.lnkLoginAs.TabStop = True
        Me.lnkLoginAs.Text = "Login as..."
        '
        'txtSelectedFiles
        '
        Me.txtSelectedFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSelectedFiles.BackColor = System.Drawing.SystemColors.Control
        Me.txtSelectedFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSelectedFiles.Location = New System.Drawing.Point(184, 252)
        Me.txtSelectedFiles.Name = "txtSelectedFiles"
        Me.txtSelectedFiles.ReadOnly = True
        Me.txtSelectedFiles.Size = New System.Drawing.Size(27, 14)
        Me.txtSelectedFiles.TabIndex = 3
        Me.txtSelectedFiles.TabStop = False
        Me.txtSelectedFiles.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalSize
        '
        Me.txtTotalSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalSize.BackColor = System.Drawing.SystemColors.Control
        Me.txtTotalSize.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTotalSize.Location = New System.Drawing.Point(320, 252)
        Me.txtTotalSize.Name = "txtTotalSize"
        Me.txtTotalSize.ReadOnly = True
        Me.txtTotalSize.Size = New System.Drawing.Size(80, 14)
        Me.txtTotalSize.TabIndex = 5
        Me.txtTotalSize.TabStop = False
        Me.txtTotalSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'openFileDialog
        '
        Me.openFileDialog.Filter = "All files|*.*"
        Me.openFileDialog.Multiselect = True
        Me.openFileDialog.Title = "Select files to upload"
        '
        'AddFilesDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 302)
        Me.Controls.Add(Me.txtTotalSize)
        Me.Controls.Add(Me.txtSelectedFiles)
        Me.Controls.Add(Me.lnkLoginAs)
        Me.Controls.Add(Me.lnkHowToUse)
        Me.Controls.Add(Me.picSSL)
        Me.Controls.Add(Me.lblTotalSize)
        Me.Controls.Add(Me.lblSelectedFiles)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnClearList)
        Me.Controls.Add(Me.btnRemoveFiles)
        Me.Controls.Add(Me.btnUploadNow)
        Me.Controls.Add(Me.btnAddFiles)
        Me.Controls.Add(Me.lstSelectedFiles)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.picDesignImage)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddFilesDialog"
        Me.Text = "Select Local Files"
        CType(Me.picDesignImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSSL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents picDesignImage As System.Windows.Forms.PictureBox
    Private WithEvents lblComment As System.Windows.Forms.Label
    Private WithEvents lstSelectedFiles As System.Windows.Forms.ListBox
    Private WithEvents btnAddFiles As System.Windows.Forms.Button
    Private WithEvents btnUploadNow As System.Windows.Forms.Button
    Private WithEvents btnRemoveFiles As System.Windows.Forms.Button
    Private WithEvents btnClearList As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents lblSelectedFiles As System.Windows.Forms.Label
    Private WithEvents lblTotalSize As System.Windows.Forms.Label
    Private WithEvents picSSL As System.Windows.Forms.PictureBox
    Private WithEvents lnkHowToUse As System.Windows.Forms.LinkLabel
    Private WithEvents lnkLoginAs As System.Windows.Forms.LinkLabel
    Private WithEvents txtSelectedFiles As System.Windows.Forms.TextBox
    Private WithEvents txtTotalSize As System.Windows.Forms.TextBox
    Private WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog
End Class
