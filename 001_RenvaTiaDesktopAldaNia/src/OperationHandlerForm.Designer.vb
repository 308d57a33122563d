Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OperationHandlerForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OperationHandlerForm))
        Me.notifyContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DownloadFilesFoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EmailAWebLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetAWebLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadFilesFoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FaxStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowProgressWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteFilesFromClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowDesktopUploaderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomaticLoginToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenvaTiacomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpTipsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dumpDBMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DropTargetPictureBox = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.notifyContextMenuStrip.SuspendLayout()
        CType(Me.DropTargetPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'notifyContextMenuStrip
        '
        Me.notifyContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DownloadFilesFoldersToolStripMenuItem, Me.ToolStripSeparator5, Me.EmailAWebLinkToolStripMenuItem, Me.GetAWebLinkToolStripMenuItem, Me.UploadFilesFoldersToolStripMenuItem, Me.FaxStripMenuItem, Me.ToolStripSeparator1, Me.ShowProgressWindowToolStripMenuItem, Me.PasteFilesFromClipboardToolStripMenuItem, Me.ToolStripSeparator2, Me.ShowDesktopUploaderToolStripMenuItem, Me.AutomaticLoginToolStripMenuItem, Me.PreferencesToolStripMenuItem, Me.ToolStripSeparator3, Me.RenvaTiacomToolStripMenuItem, Me.HelpTipsToolStripMenuItem, Me.AboutMenu, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem, Me.dumpDBMenu})
        Me.notifyContextMenuStrip.Name = "notifyContextMenuStrip"
        Me.notifyContextMenuStrip.Size = New System.Drawing.Size(220, 364)
        '
        'DownloadFilesFoldersToolStripMenuItem
        '
        Me.DownloadFilesFoldersToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownloadFilesFoldersToolStripMenuItem.Name = "DownloadFilesFoldersToolStripMenuItem"
        Me.DownloadFilesFoldersToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.DownloadFilesFoldersToolStripMenuItem.Text = "RenvaTia Explorer"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(216, 6)
        '
        'EmailAWebLinkToolStripMenuItem
        '
        Me.EmailAWebLinkToolStripMenuItem.Name = "EmailAWebLinkToolStripMenuItem"
        Me.EmailAWebLinkToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.EmailAWebLinkToolStripMenuItem.Text = "Email a Web Link to Files…"
        '
        'GetAWebLinkToolStripMenuItem
        '
        Me.GetAWebLinkToolStripMenuItem.Name = "GetAWebLinkToolStripMenuItem"
        Me.GetAWebLinkToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.GetAWebLinkToolStripMenuItem.Text = "Create a Web Link to Files…"
        '
        'UploadFilesFoldersToolStripMenuItem
        '
        Me.UploadFilesFoldersToolStripMenuItem.Name = "UploadFilesFoldersToolStripMenuItem"
        Me.UploadFilesFoldersToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.UploadFilesFoldersToolStripMenuItem.Text = "Upload Files/Folders..."
        '
        'FaxStripMenuItem
        '
        Me.FaxStripMenuItem.Name = "FaxStripMenuItem"
        Me.FaxStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.FaxStripMenuItem.Text = "Send Fax..."
        Me.FaxStripMenuItem.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(216, 6)
        '
        'ShowProgressWindowToolStripMenuItem
        '
        Me.ShowProgressWindowToolStripMenuItem.Name = "ShowProgressWindowToolStripMenuItem"
        Me.ShowProgressWindowToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ShowProgressWindowToolStripMenuItem.Text = "Show Progress Window"
        '
        'PasteFilesFromClipboardToolStripMenuItem
        '
        Me.PasteFilesFromClipboardToolStripMenuItem.Name = "PasteFilesFromClipboardToolStripMenuItem"
        Me.PasteFilesFromClipboardToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.PasteFilesFromClipboardToolStripMenuItem.Text = "Paste Files from Clipboard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(216, 6)
        '
        'ShowDesktopUploaderToolStripMenuItem
        '
        Me.ShowDesktopUploaderToolStripMenuItem.Name = "ShowDesktopUploaderToolStripMenuItem"
        Me.ShowDesktopUploaderToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ShowDesktopUploaderToolStripMenuItem.Text = "Show Desktop Uploader"
        '
        'AutomaticLoginToolStripMenuItem
        '
        Me.AutomaticLoginToolStripMenuItem.Name = "AutomaticLoginToolStripMenuItem"
        Me.AutomaticLoginToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.AutomaticLoginToolStripMenuItem.Text = "Automatic Login..."
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.PreferencesToolStripMenuItem.Text = "Preferences..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(216, 6)
        '
        'RenvaTiacomToolStripMenuItem
        '
        Me.RenvaTiacomToolStripMenuItem.Name = "RenvaTiacomToolStripMenuItem"
        Me.RenvaTiacomToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.RenvaTiacomToolStripMenuItem.Text = "RenvaTia.com..."
        '
        'HelpTipsToolStripMenuItem
        '
        Me.HelpTipsToolStripMenuItem.Name = "HelpTipsToolStripMenuItem"
        Me.HelpTipsToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.HelpTipsToolStripMenuItem.Text = "Help Tips..."
        '
        'AboutMenu
        '
        Me.AboutMenu.Name = "AboutMenu"
        Me.AboutMenu.Size = New System.Drawing.Size(219, 22)
        Me.AboutMenu.Text = "About..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(216, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ExitToolStripMenuItem.Text = "Exit RenvaTia Desktop"
        '
        'dumpDBMenu
        '
        Me.dumpDBMenu.Name = "dumpDBMenu"
        Me.dumpDBMenu.Size = New System.Drawing.Size(219, 22)
        Me.dumpDBMenu.Text = "debug - Dump Upload DB"
        Me.dumpDBMenu.Visible = False
        '
        'DropTargetPictureBox
        '
        Me.DropTargetPictureBox.BackColor = System.Drawing.Color.White
        Me.DropTargetPictureBox.Location = New System.Drawing.Point(12, 32)
        Me.DropTargetPictureBox.Name = "DropTargetPictureBox"
        Me.DropTargetPictureBox.Size = New System.Drawing.Size(138, 76)
        Me.DropTargetPictureBox.TabIndex = 1
        Me.DropTargetPictureBox.TabStop = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(50, 156)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 23)
        Me.ProgressBar1.TabIndex = 2
        Me.ProgressBar1.Value = 50
        '
        'OperationHandlerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.DropTargetPictureBox)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "OperationHandlerForm"
        Me.Text = "OperationHandlerForm"
        Me.notifyContextMenuStrip.ResumeLayout(False)
        CType(Me.DropTargetPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents notifyContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GetAWebLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadFilesFoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadFilesFoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasteFilesFromClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowDesktopUploaderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticLoginToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenvaTiacomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpTipsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DropTargetPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents EmailAWebLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dumpDBMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FaxStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowProgressWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
