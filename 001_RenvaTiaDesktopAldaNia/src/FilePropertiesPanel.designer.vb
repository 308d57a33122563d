<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilePropertiesPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilePropertiesPanel))
        Me.pctFileImage = New System.Windows.Forms.PictureBox
        Me.lblFilename = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.txtFolderPath = New System.Windows.Forms.TextBox
        Me.lblFolderPath = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtSize = New System.Windows.Forms.TextBox
        Me.lblSize = New System.Windows.Forms.Label
        Me.txtCreated = New System.Windows.Forms.TextBox
        Me.lblCreated = New System.Windows.Forms.Label
        Me.txtUpdated = New System.Windows.Forms.TextBox
        Me.lblUpdated = New System.Windows.Forms.Label
        CType(Me.pctFileImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pctFileImage
        '
        Me.pctFileImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctFileImage.Location = New System.Drawing.Point(99, 29)
        Me.pctFileImage.Name = "pctFileImage"
        Me.pctFileImage.Size = New System.Drawing.Size(30, 30)
        Me.pctFileImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pctFileImage.TabIndex = 0
        Me.pctFileImage.TabStop = False
        '
        'lblFilename
        '
        Me.lblFilename.AutoSize = True
        Me.lblFilename.Location = New System.Drawing.Point(42, 72)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(57, 13)
        Me.lblFilename.TabIndex = 1
        Me.lblFilename.Text = "File Name:"
        '
        'txtFileName
        '
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileName.Location = New System.Drawing.Point(99, 69)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(285, 20)
        Me.txtFileName.TabIndex = 2
        '
        'txtFolderPath
        '
        Me.txtFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFolderPath.Location = New System.Drawing.Point(99, 95)
        Me.txtFolderPath.Name = "txtFolderPath"
        Me.txtFolderPath.ReadOnly = True
        Me.txtFolderPath.Size = New System.Drawing.Size(285, 20)
        Me.txtFolderPath.TabIndex = 4
        '
        'lblFolderPath
        '
        Me.lblFolderPath.AutoSize = True
        Me.lblFolderPath.Location = New System.Drawing.Point(35, 98)
        Me.lblFolderPath.Name = "lblFolderPath"
        Me.lblFolderPath.Size = New System.Drawing.Size(64, 13)
        Me.lblFolderPath.TabIndex = 3
        Me.lblFolderPath.Text = "Folder Path:"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(309, 171)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtSize
        '
        Me.txtSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSize.Location = New System.Drawing.Point(99, 121)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.ReadOnly = True
        Me.txtSize.Size = New System.Drawing.Size(185, 20)
        Me.txtSize.TabIndex = 7
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(49, 124)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(49, 13)
        Me.lblSize.TabIndex = 6
        Me.lblSize.Text = "File Size:"
        '
        'txtCreated
        '
        Me.txtCreated.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCreated.Location = New System.Drawing.Point(99, 147)
        Me.txtCreated.Name = "txtCreated"
        Me.txtCreated.ReadOnly = True
        Me.txtCreated.Size = New System.Drawing.Size(185, 20)
        Me.txtCreated.TabIndex = 9
        '
        'lblCreated
        '
        Me.lblCreated.AutoSize = True
        Me.lblCreated.Location = New System.Drawing.Point(49, 150)
        Me.lblCreated.Name = "lblCreated"
        Me.lblCreated.Size = New System.Drawing.Size(47, 13)
        Me.lblCreated.TabIndex = 8
        Me.lblCreated.Text = "Created:"
        '
        'txtUpdated
        '
        Me.txtUpdated.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUpdated.Location = New System.Drawing.Point(99, 173)
        Me.txtUpdated.Name = "txtUpdated"
        Me.txtUpdated.ReadOnly = True
        Me.txtUpdated.Size = New System.Drawing.Size(185, 20)
        Me.txtUpdated.TabIndex = 11
        '
        'lblUpdated
        '
        Me.lblUpdated.AutoSize = True
        Me.lblUpdated.Location = New System.Drawing.Point(49, 176)
        Me.lblUpdated.Name = "lblUpdated"
        Me.lblUpdated.Size = New System.Drawing.Size(51, 13)
        Me.lblUpdated.TabIndex = 10
        Me.lblUpdated.Text = "Updated:"
        '
        'FilePropertiesPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 216)
        Me.Controls.Add(Me.txtUpdated)
        Me.Controls.Add(Me.lblUpdated)
        Me.Controls.Add(Me.txtCreated)
        Me.Controls.Add(Me.lblCreated)
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtFolderPath)
        Me.Controls.Add(Me.lblFolderPath)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.lblFilename)
        Me.Controls.Add(Me.pctFileImage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FilePropertiesPanel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Properties"
        CType(Me.pctFileImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pctFileImage As System.Windows.Forms.PictureBox
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents lblFolderPath As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtSize As System.Windows.Forms.TextBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents txtCreated As System.Windows.Forms.TextBox
    Friend WithEvents lblCreated As System.Windows.Forms.Label
    Friend WithEvents txtUpdated As System.Windows.Forms.TextBox
    Friend WithEvents lblUpdated As System.Windows.Forms.Label
End Class
