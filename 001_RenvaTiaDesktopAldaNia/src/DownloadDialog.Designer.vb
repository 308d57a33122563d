<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DownloadDialog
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
        Me.lvwRemoteFiles = New System.Windows.Forms.ListView()
        Me.chName = New System.Windows.Forms.ColumnHeader()
        Me.chSize = New System.Windows.Forms.ColumnHeader()
        Me.chDate = New System.Windows.Forms.ColumnHeader()
        Me.lstFilesToDownload = New System.Windows.Forms.ListBox()
        Me.txtLocalFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseLocal = New System.Windows.Forms.Button()
        Me.btnRemoveSelected = New System.Windows.Forms.Button()
        Me.btnClearList = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.txtRemoteFolder = New System.Windows.Forms.TextBox()
        Me.btnRemoteBrowse = New System.Windows.Forms.Button()
        Me.gbRemote = New System.Windows.Forms.GroupBox()
        Me.gbLocal = New System.Windows.Forms.GroupBox()
        Me.folderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.gbRemote.SuspendLayout()
        Me.gbLocal.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwRemoteFiles
        '
        Me.lvwRemoteFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwRemoteFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chSize, Me.chDate})
        Me.lvwRemoteFiles.FullRowSelect = True
        Me.lvwRemoteFiles.HideSelection = False
        Me.lvwRemoteFiles.Location = New System.Drawing.Point(6, 46)
        Me.lvwRemoteFiles.Name = "lvwRemoteFiles"
        Me.lvwRemoteFiles.Size = New System.Drawing.Size(451, 169)
        Me.lvwRemoteFiles.TabIndex = 0
        Me.lvwRemoteFiles.UseCompatibleStateImageBehavior = False
        Me.lvwRemoteFiles.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 230
        '
        'chSize
        '
        Me.chSize.Text = "Size"
        Me.chSize.Width = 80
        '
        'chDate
        '
        Me.chDate.Text = "Date"
        Me.chDate.Width = 120
        '
        'lstFilesToDownload
        '
        Me.lstFilesToDownload.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFilesToDownload.FormattingEnabled = True
        Me.lstFilesToDownload.HorizontalScrollbar = True
        Me.lstFilesToDownload.Location = New System.Drawing.Point(18, 287)
        Me.lstFilesToDownload.Name = "lstFilesToDownload"
        Me.lstFilesToDownload.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFilesToDownload.Size = New System.Drawing.Size(451, 69)
        Me.lstFilesToDownload.TabIndex = 2
        '
        'txtLocalFolder
        '
        Me.txtLocalFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalFolder.Location = New System.Drawing.Point(6, 19)
        Me.txtLocalFolder.Name = "txtLocalFolder"
        Me.txtLocalFolder.Size = New System.Drawing.Size(451, 20)
        Me.txtLocalFolder.TabIndex = 0
        '
        'btnBrowseLocal
        '
        Me.btnBrowseLocal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLocal.Location = New System.Drawing.Point(459, 17)
        Me.btnBrowseLocal.Name = "btnBrowseLocal"
        Me.btnBrowseLocal.Size = New System.Drawing.Size(87, 23)
        Me.btnBrowseLocal.TabIndex = 1
        Me.btnBrowseLocal.Text = "Browse..."
        Me.btnBrowseLocal.UseVisualStyleBackColor = True
        '
        'btnRemoveSelected
        '
        Me.btnRemoveSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveSelected.Enabled = False
        Me.btnRemoveSelected.Location = New System.Drawing.Point(459, 54)
        Me.btnRemoveSelected.Name = "btnRemoveSelected"
        Me.btnRemoveSelected.Size = New System.Drawing.Size(87, 23)
        Me.btnRemoveSelected.TabIndex = 2
        Me.btnRemoveSelected.Text = "Remove"
        Me.btnRemoveSelected.UseVisualStyleBackColor = True
        '
        'btnClearList
        '
        Me.btnClearList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearList.Enabled = False
        Me.btnClearList.Location = New System.Drawing.Point(459, 83)
        Me.btnClearList.Name = "btnClearList"
        Me.btnClearList.Size = New System.Drawing.Size(87, 23)
        Me.btnClearList.TabIndex = 3
        Me.btnClearList.Text = "Clear list"
        Me.btnClearList.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(382, 377)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(87, 23)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(477, 377)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Enabled = False
        Me.btnAdd.Location = New System.Drawing.Point(459, 46)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(87, 23)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Add selected"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'txtRemoteFolder
        '
        Me.txtRemoteFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemoteFolder.Location = New System.Drawing.Point(6, 19)
        Me.txtRemoteFolder.Name = "txtRemoteFolder"
        Me.txtRemoteFolder.Size = New System.Drawing.Size(451, 20)
        Me.txtRemoteFolder.TabIndex = 0
        '
        'btnRemoteBrowse
        '
        Me.btnRemoteBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoteBrowse.Location = New System.Drawing.Point(459, 17)
        Me.btnRemoteBrowse.Name = "btnRemoteBrowse"
        Me.btnRemoteBrowse.Size = New System.Drawing.Size(87, 23)
        Me.btnRemoteBrowse.TabIndex = 1
        Me.btnRemoteBrowse.Text = "Browse..."
        Me.btnRemoteBrowse.UseVisualStyleBackColor = True
        '
        'gbRemote
        '
        Me.gbRemote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRemote.Controls.Add(Me.btnRemoteBrowse)
        Me.gbRemote.Controls.Add(Me.txtRemoteFolder)
        Me.gbRemote.Controls.Add(Me.btnAdd)
        Me.gbRemote.Controls.Add(Me.lvwRemoteFiles)
        Me.gbRemote.Location = New System.Drawing.Point(12, 6)
        Me.gbRemote.Name = "gbRemote"
        Me.gbRemote.Size = New System.Drawing.Size(552, 221)
        Me.gbRemote.TabIndex = 0
        Me.gbRemote.TabStop = False
        Me.gbRemote.Text = "Select files or folders to download"
        '
        'gbLocal
        '
        Me.gbLocal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbLocal.Controls.Add(Me.txtLocalFolder)
        Me.gbLocal.Controls.Add(Me.btnClearList)
        Me.gbLocal.Controls.Add(Me.btnBrowseLocal)
        Me.gbLocal.Controls.Add(Me.btnRemoveSelected)
        Me.gbLocal.Location = New System.Drawing.Point(12, 233)
        Me.gbLocal.Name = "gbLocal"
        Me.gbLocal.Size = New System.Drawing.Size(552, 138)
        Me.gbLocal.TabIndex = 1
        Me.gbLocal.TabStop = False
        Me.gbLocal.Text = "Select local target and check the list of files to download"
        '
        'DownloadDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 412)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lstFilesToDownload)
        Me.Controls.Add(Me.gbRemote)
        Me.Controls.Add(Me.gbLocal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DownloadDialog"
        Me.Text = "DownloadDialog"
        Me.gbRemote.ResumeLayout(False)
        Me.gbRemote.PerformLayout()
        Me.gbLocal.ResumeLayout(False)
        Me.gbLocal.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lvwRemoteFiles As System.Windows.Forms.ListView
    Private WithEvents lstFilesToDownload As System.Windows.Forms.ListBox
    Private WithEvents txtLocalFolder As System.Windows.Forms.TextBox
    Private WithEvents btnBrowseLocal As System.Windows.Forms.Button
    Private WithEvents btnRemoveSelected As System.Windows.Forms.Button
    Private WithEvents btnClearList As System.Windows.Forms.Button
    Private WithEvents btnOk As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnAdd As System.Windows.Forms.Button
    Private WithEvents txtRemoteFolder As System.Windows.Forms.TextBox
    Private WithEvents btnRemoteBrowse As System.Windows.Forms.Button
    Private WithEvents gbRemote As System.Windows.Forms.GroupBox
    Private WithEvents gbLocal As System.Windows.Forms.GroupBox
    Private WithEvents chName As System.Windows.Forms.ColumnHeader
    Private WithEvents chSize As System.Windows.Forms.ColumnHeader
    Private WithEvents chDate As System.Windows.Forms.ColumnHeader
    Private WithEvents folderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
End Class
