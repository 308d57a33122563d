<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrowseRemoteFolder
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BrowseRemoteFolder))
        Me.tvwFolders = New System.Windows.Forms.TreeView
        Me.imlSmallIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnCreateNew = New System.Windows.Forms.Button
        Me.btnRememberFolder = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'tvwFolders
        '
        Me.tvwFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvwFolders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwFolders.ImageIndex = 0
        Me.tvwFolders.ImageList = Me.imlSmallIcons
        Me.tvwFolders.Location = New System.Drawing.Point(12, 12)
        Me.tvwFolders.Name = "tvwFolders"
        Me.tvwFolders.SelectedImageIndex = 0
        Me.tvwFolders.Size = New System.Drawing.Size(265, 236)
        Me.tvwFolders.TabIndex = 0
        '
        'imlSmallIcons
        '
        Me.imlSmallIcons.ImageStream = CType(resources.GetObject("imlSmallIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlSmallIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlSmallIcons.Images.SetKeyName(0, "folderopen.ico")
        Me.imlSmallIcons.Images.SetKeyName(1, "Folder.png")
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Enabled = False
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(158, 289)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(119, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(100, 289)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(52, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnCreateNew
        '
        Me.btnCreateNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCreateNew.Enabled = False
        Me.btnCreateNew.Location = New System.Drawing.Point(12, 289)
        Me.btnCreateNew.Name = "btnCreateNew"
        Me.btnCreateNew.Size = New System.Drawing.Size(82, 23)
        Me.btnCreateNew.TabIndex = 1
        Me.btnCreateNew.Text = "New Folder..."
        Me.btnCreateNew.UseVisualStyleBackColor = True
        '
        'btnRememberFolder
        '
        Me.btnRememberFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRememberFolder.AutoSize = True
        Me.btnRememberFolder.Location = New System.Drawing.Point(13, 255)
        Me.btnRememberFolder.Name = "btnRememberFolder"
        Me.btnRememberFolder.Size = New System.Drawing.Size(136, 17)
        Me.btnRememberFolder.TabIndex = 2
        Me.btnRememberFolder.Text = "Always Use This Folder"
        Me.btnRememberFolder.UseVisualStyleBackColor = True
        '
        'BrowseRemoteFolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(289, 324)
        Me.Controls.Add(Me.btnRememberFolder)
        Me.Controls.Add(Me.btnCreateNew)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tvwFolders)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BrowseRemoteFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Upload To Folder"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents tvwFolders As System.Windows.Forms.TreeView
    Private WithEvents btnOk As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnCreateNew As System.Windows.Forms.Button
    Private WithEvents imlSmallIcons As System.Windows.Forms.ImageList
    Friend WithEvents btnRememberFolder As System.Windows.Forms.CheckBox
End Class
