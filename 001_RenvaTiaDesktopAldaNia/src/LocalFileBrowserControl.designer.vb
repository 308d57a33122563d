<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LocalFileBrowserControl
    Inherits RenvaTia.Desktop.AldaNia.FileBrowserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxMenu_Upload = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileTree_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxMenu_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_CreateLink = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_SendLink = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_Fax = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileTree_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxMenu_NewFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileTree_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxMenu_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_Rename = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileTree_Separator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxMenu_Properties = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctxMenu
        '
        Me.ctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxMenu_Upload, Me.mnuFileTree_Separator1, Me.ctxMenu_Cut, Me.ctxMenu_Copy, Me.ctxMenu_Paste, Me.ctxMenu_CreateLink, Me.ctxMenu_SendLink, Me.ctxMenu_Fax, Me.mnuFileTree_Separator2, Me.ctxMenu_NewFolder, Me.mnuFileTree_Separator3, Me.ctxMenu_Edit, Me.ctxMenu_Open, Me.ctxMenu_Rename, Me.ctxMenu_Delete, Me.mnuFileTree_Separator5, Me.ctxMenu_Properties, Me.ctxMenu_Refresh})
        Me.ctxMenu.Name = "filesContextMun"
        Me.ctxMenu.Size = New System.Drawing.Size(186, 336)
        '
        'ctxMenu_Upload
        '
        Me.ctxMenu_Upload.Name = "ctxMenu_Upload"
        Me.ctxMenu_Upload.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Upload.Text = "Upload"
        '
        'mnuFileTree_Separator1
        '
        Me.mnuFileTree_Separator1.Name = "mnuFileTree_Separator1"
        Me.mnuFileTree_Separator1.Size = New System.Drawing.Size(182, 6)
        '
        'ctxMenu_Cut
        '
        Me.ctxMenu_Cut.Name = "ctxMenu_Cut"
        Me.ctxMenu_Cut.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Cut.Text = "Cut"
        '
        'ctxMenu_Copy
        '
        Me.ctxMenu_Copy.Name = "ctxMenu_Copy"
        Me.ctxMenu_Copy.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Copy.Text = "Copy"
        '
        'ctxMenu_Paste
        '
        Me.ctxMenu_Paste.Name = "ctxMenu_Paste"
        Me.ctxMenu_Paste.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Paste.Text = "Paste"
        '
        'ctxMenu_CreateLink
        '
        Me.ctxMenu_CreateLink.Name = "ctxMenu_CreateLink"
        Me.ctxMenu_CreateLink.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_CreateLink.Text = "Create Fileshare Link"
        '
        'ctxMenu_SendLink
        '
        Me.ctxMenu_SendLink.Name = "ctxMenu_SendLink"
        Me.ctxMenu_SendLink.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_SendLink.Text = "Email Fileshare Link"
        '
        'ctxMenu_Fax
        '
        Me.ctxMenu_Fax.Name = "ctxMenu_Fax"
        Me.ctxMenu_Fax.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Fax.Text = "Fax"
        '
        'mnuFileTree_Separator2
        '
        Me.mnuFileTree_Separator2.Name = "mnuFileTree_Separator2"
        Me.mnuFileTree_Separator2.Size = New System.Drawing.Size(182, 6)
        '
        'ctxMenu_NewFolder
        '
        Me.ctxMenu_NewFolder.Name = "ctxMenu_NewFolder"
        Me.ctxMenu_NewFolder.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_NewFolder.Text = "New folder"
        '
        'mnuFileTree_Separator3
        '
        Me.mnuFileTree_Separator3.Name = "mnuFileTree_Separator3"
        Me.mnuFileTree_Separator3.Size = New System.Drawing.Size(182, 6)
        '
        'ctxMenu_Edit
        '
        Me.ctxMenu_Edit.Name = "ctxMenu_Edit"
        Me.ctxMenu_Edit.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Edit.Text = "Edit"
        Me.ctxMenu_Edit.Visible = False
        '
        'ctxMenu_Open
        '
        Me.ctxMenu_Open.Name = "ctxMenu_Open"
        Me.ctxMenu_Open.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Open.Text = "Open"
        '
        'ctxMenu_Rename
        '
        Me.ctxMenu_Rename.Name = "ctxMenu_Rename"
        Me.ctxMenu_Rename.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Rename.Text = "Rename"
        '
        'ctxMenu_Delete
        '
        Me.ctxMenu_Delete.Name = "ctxMenu_Delete"
        Me.ctxMenu_Delete.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Delete.Text = "Delete"
        '
        'mnuFileTree_Separator5
        '
        Me.mnuFileTree_Separator5.Name = "mnuFileTree_Separator5"
        Me.mnuFileTree_Separator5.Size = New System.Drawing.Size(182, 6)
        '
        'ctxMenu_Properties
        '
        Me.ctxMenu_Properties.Name = "ctxMenu_Properties"
        Me.ctxMenu_Properties.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Properties.Text = "Properties"
        '
        'ctxMenu_Refresh
        '
        Me.ctxMenu_Refresh.Name = "ctxMenu_Refresh"
        Me.ctxMenu_Refresh.Size = New System.Drawing.Size(185, 22)
        Me.ctxMenu_Refresh.Text = "Refresh"
        '
        'LocalFileBrowserControl
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "LocalFileBrowserControl"
        Me.ctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxMenu_Upload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileTree_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxMenu_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileTree_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxMenu_NewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileTree_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxMenu_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileTree_Separator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxMenu_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_Fax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_CreateLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_SendLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMenu_Refresh As System.Windows.Forms.ToolStripMenuItem

End Class
