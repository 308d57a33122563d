<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemoteFileBrowserControl
    Inherits RenvaTia.Desktop.AldaNia.FileBrowserControl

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
        Me.rctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rctxMenu_Download = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilesTree_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.rctxMenu_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_Fax = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_CreateLink = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_SendLink = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilesTree_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.rctxMenu_NewFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilesTree_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.rctxMenu_CheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilesTree_Separator4 = New System.Windows.Forms.ToolStripSeparator
        Me.rctxMenu_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_Rename = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilesTree_Separator5 = New System.Windows.Forms.ToolStripSeparator
        Me.rctxMenu_Properties = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.rctxMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'rctxMenu
        '
        Me.rctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rctxMenu_Download, Me.mnuFilesTree_Separator1, Me.rctxMenu_Cut, Me.rctxMenu_Copy, Me.rctxMenu_Fax, Me.rctxMenu_Paste, Me.rctxMenu_CreateLink, Me.rctxMenu_SendLink, Me.mnuFilesTree_Separator2, Me.rctxMenu_NewFolder, Me.mnuFilesTree_Separator3, Me.rctxMenu_CheckAll, Me.mnuFilesTree_Separator4, Me.rctxMenu_Open, Me.rctxMenu_Rename, Me.rctxMenu_Delete, Me.mnuFilesTree_Separator5, Me.rctxMenu_Properties, Me.rctxMenu_Refresh})
        Me.rctxMenu.Name = "mnuFilesTree"
        Me.rctxMenu.Size = New System.Drawing.Size(140, 342)
        '
        'rctxMenu_Download
        '
        Me.rctxMenu_Download.Name = "rctxMenu_Download"
        Me.rctxMenu_Download.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Download.Text = "Download"
        '
        'mnuFilesTree_Separator1
        '
        Me.mnuFilesTree_Separator1.Name = "mnuFilesTree_Separator1"
        Me.mnuFilesTree_Separator1.Size = New System.Drawing.Size(136, 6)
        '
        'rctxMenu_Cut
        '
        Me.rctxMenu_Cut.Name = "rctxMenu_Cut"
        Me.rctxMenu_Cut.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Cut.Text = "Cut"
        '
        'rctxMenu_Copy
        '
        Me.rctxMenu_Copy.Name = "rctxMenu_Copy"
        Me.rctxMenu_Copy.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Copy.Text = "Copy"
        '
        'rctxMenu_Fax
        '
        Me.rctxMenu_Fax.Name = "rctxMenu_Fax"
        Me.rctxMenu_Fax.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Fax.Text = "Fax"
        '
        'rctxMenu_Paste
        '
        Me.rctxMenu_Paste.Name = "rctxMenu_Paste"
        Me.rctxMenu_Paste.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Paste.Text = "Paste"
        '
        'rctxMenu_CreateLink
        '
        Me.rctxMenu_CreateLink.Name = "rctxMenu_CreateLink"
        Me.rctxMenu_CreateLink.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_CreateLink.Text = "Create Link"
        Me.rctxMenu_CreateLink.Visible = False
        '
        'rctxMenu_SendLink
        '
        Me.rctxMenu_SendLink.Name = "rctxMenu_SendLink"
        Me.rctxMenu_SendLink.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_SendLink.Text = "Send Link"
        Me.rctxMenu_SendLink.Visible = False
        '
        'mnuFilesTree_Separator2
        '
        Me.mnuFilesTree_Separator2.Name = "mnuFilesTree_Separator2"
        Me.mnuFilesTree_Separator2.Size = New System.Drawing.Size(136, 6)
        '
        'rctxMenu_NewFolder
        '
        Me.rctxMenu_NewFolder.Name = "rctxMenu_NewFolder"
        Me.rctxMenu_NewFolder.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_NewFolder.Text = "New folder"
        '
        'mnuFilesTree_Separator3
        '
        Me.mnuFilesTree_Separator3.Name = "mnuFilesTree_Separator3"
        Me.mnuFilesTree_Separator3.Size = New System.Drawing.Size(136, 6)
        '
        'rctxMenu_CheckAll
        '
        Me.rctxMenu_CheckAll.Name = "rctxMenu_CheckAll"
        Me.rctxMenu_CheckAll.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_CheckAll.Text = "Check all"
        '
        'mnuFilesTree_Separator4
        '
        Me.mnuFilesTree_Separator4.Name = "mnuFilesTree_Separator4"
        Me.mnuFilesTree_Separator4.Size = New System.Drawing.Size(136, 6)
        '
        'rctxMenu_Open
        '
        Me.rctxMenu_Open.Name = "rctxMenu_Open"
        Me.rctxMenu_Open.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Open.Text = "Open"
        '
        'rctxMenu_Rename
        '
        Me.rctxMenu_Rename.Name = "rctxMenu_Rename"
        Me.rctxMenu_Rename.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Rename.Text = "Rename"
        '
        'rctxMenu_Delete
        '
        Me.rctxMenu_Delete.Name = "rctxMenu_Delete"
        Me.rctxMenu_Delete.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Delete.Text = "Delete"
        '
        'mnuFilesTree_Separator5
        '
        Me.mnuFilesTree_Separator5.Name = "mnuFilesTree_Separator5"
        Me.mnuFilesTree_Separator5.Size = New System.Drawing.Size(136, 6)
        '
        'rctxMenu_Properties
        '
        Me.rctxMenu_Properties.Name = "rctxMenu_Properties"
        Me.rctxMenu_Properties.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Properties.Text = "Properties"
        '
        'rctxMenu_Refresh
        '
        Me.rctxMenu_Refresh.Name = "rctxMenu_Refresh"
        Me.rctxMenu_Refresh.Size = New System.Drawing.Size(139, 22)
        Me.rctxMenu_Refresh.Text = "Refresh"
        '
        'RemoteFileBrowserControl
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "RemoteFileBrowserControl"
        Me.Size = New System.Drawing.Size(393, 504)
        Me.rctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents rctxMenu_Download As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilesTree_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rctxMenu_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilesTree_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rctxMenu_NewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilesTree_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rctxMenu_CheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilesTree_Separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rctxMenu_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilesTree_Separator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rctxMenu_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_Fax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_CreateLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_SendLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rctxMenu_Refresh As System.Windows.Forms.ToolStripMenuItem

End Class
