<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileBrowserForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileBrowserForm))
        Me.mainMenuStrip = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_NewFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Login = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFile_UploadDownload = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Fax = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Properties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Rename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFile_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEdit_CheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools_Options = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp_Tips = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp_ContactSupport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelp_WebSite = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelp_About = New System.Windows.Forms.ToolStripMenuItem
        Me.mainToolStrip = New System.Windows.Forms.ToolStrip
        Me.newFolderToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.renameToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.deleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.propertiesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PropertiesRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RenameRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PasteRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CutRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.newFolderRToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.downloadButton = New System.Windows.Forms.Button
        Me.uploadButton = New System.Windows.Forms.Button
        Me.imgLocalStorage = New System.Windows.Forms.PictureBox
        Me.imgWebStorage = New System.Windows.Forms.PictureBox
        Me.btn_refresh = New System.Windows.Forms.Button
        Me.localFileBrowserControl = New LocalFileBrowserControl
        Me.remoteFileBrowserControl = New RemoteFileBrowserControl
        Me.mainMenuStrip.SuspendLayout()
        Me.mainToolStrip.SuspendLayout()
        CType(Me.imgLocalStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWebStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainMenuStrip
        '
        Me.mainMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTools, Me.mnuHelp})
        Me.mainMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.mainMenuStrip.Name = "mainMenuStrip"
        Me.mainMenuStrip.Size = New System.Drawing.Size(920, 24)
        Me.mainMenuStrip.TabIndex = 0
        Me.mainMenuStrip.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_NewFolder, Me.mnuFile_Login, Me.mnuFile_Separator1, Me.mnuFile_UploadDownload, Me.mnuFile_Open, Me.mnuFile_Fax, Me.mnuFile_Properties, Me.mnuFile_Rename, Me.mnuFile_Delete, Me.mnuFile_Separator2, Me.mnuFile_Exit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFile_NewFolder
        '
        Me.mnuFile_NewFolder.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconNEW
        Me.mnuFile_NewFolder.Name = "mnuFile_NewFolder"
        Me.mnuFile_NewFolder.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFile_NewFolder.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_NewFolder.Text = "&New folder..."
        '
        'mnuFile_Login
        '
        Me.mnuFile_Login.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconLOGIN
        Me.mnuFile_Login.Name = "mnuFile_Login"
        Me.mnuFile_Login.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_Login.Text = "&Login..."
        '
        'mnuFile_Separator1
        '
        Me.mnuFile_Separator1.Name = "mnuFile_Separator1"
        Me.mnuFile_Separator1.Size = New System.Drawing.Size(185, 6)
        '
        'mnuFile_UploadDownload
        '
        Me.mnuFile_UploadDownload.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconDOWNLOAD
        Me.mnuFile_UploadDownload.Name = "mnuFile_UploadDownload"
        Me.mnuFile_UploadDownload.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuFile_UploadDownload.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_UploadDownload.Text = "&Upload"
        Me.mnuFile_UploadDownload.Visible = False
        '
        'mnuFile_Open
        '
        Me.mnuFile_Open.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconOPEN
        Me.mnuFile_Open.Name = "mnuFile_Open"
        Me.mnuFile_Open.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFile_Open.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_Open.Text = "&Open"
        '
        'mnuFile_Fax
        '
        Me.mnuFile_Fax.Image = CType(resources.GetObject("mnuFile_Fax.Image"), System.Drawing.Image)
        Me.mnuFile_Fax.Name = "mnuFile_Fax"
        Me.mnuFile_Fax.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_Fax.Text = "&Fax"
        '
        'mnuFile_Properties
        '
        Me.mnuFile_Properties.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconPROPERTIES
        Me.mnuFile_Properties.Name = "mnuFile_Properties"
        Me.mnuFile_Properties.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_Properties.Text = "&Properties"
        '
        'mnuFile_Rename
        '
        Me.mnuFile_Rename.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconRENAME
        Me.mnuFile_Rename.Name = "mnuFile_Rename"
        Me.mnuFile_Rename.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuFile_Rename.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_Rename.Text = "&Rename"
        '
        'mnuFile_Delete
        '
        Me.mnuFile_Delete.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconDELETE
        Me.mnuFile_Delete.Name = "mnuFile_Delete"
        Me.mnuFile_Delete.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_Delete.Text = "&Delete"
        '
        'mnuFile_Separator2
        '
        Me.mnuFile_Separator2.Name = "mnuFile_Separator2"
        Me.mnuFile_Separator2.Size = New System.Drawing.Size(185, 6)
        '
        'mnuFile_Exit
        '
        Me.mnuFile_Exit.Name = "mnuFile_Exit"
        Me.mnuFile_Exit.Size = New System.Drawing.Size(188, 22)
        Me.mnuFile_Exit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit_Cut, Me.mnuEdit_Copy, Me.mnuEdit_Paste, Me.mnuEdit_Separator1, Me.mnuEdit_CheckAll})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(37, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEdit_Cut
        '
        Me.mnuEdit_Cut.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconCUT
        Me.mnuEdit_Cut.Name = "mnuEdit_Cut"
        Me.mnuEdit_Cut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuEdit_Cut.Size = New System.Drawing.Size(166, 22)
        Me.mnuEdit_Cut.Text = "Cu&t"
        '
        'mnuEdit_Copy
        '
        Me.mnuEdit_Copy.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconCOPY
        Me.mnuEdit_Copy.Name = "mnuEdit_Copy"
        Me.mnuEdit_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEdit_Copy.Size = New System.Drawing.Size(166, 22)
        Me.mnuEdit_Copy.Text = "&Copy"
        '
        'mnuEdit_Paste
        '
        Me.mnuEdit_Paste.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconPASTE
        Me.mnuEdit_Paste.Name = "mnuEdit_Paste"
        Me.mnuEdit_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuEdit_Paste.Size = New System.Drawing.Size(166, 22)
        Me.mnuEdit_Paste.Text = "&Paste"
        '
        'mnuEdit_Separator1
        '
        Me.mnuEdit_Separator1.Name = "mnuEdit_Separator1"
        Me.mnuEdit_Separator1.Size = New System.Drawing.Size(163, 6)
        '
        'mnuEdit_CheckAll
        '
        Me.mnuEdit_CheckAll.Name = "mnuEdit_CheckAll"
        Me.mnuEdit_CheckAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuEdit_CheckAll.Size = New System.Drawing.Size(166, 22)
        Me.mnuEdit_CheckAll.Text = "Check &all"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTools_Options, Me.mnuTools_Refresh})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(44, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuTools_Options
        '
        Me.mnuTools_Options.Enabled = False
        Me.mnuTools_Options.Name = "mnuTools_Options"
        Me.mnuTools_Options.Size = New System.Drawing.Size(142, 22)
        Me.mnuTools_Options.Text = "&Options..."
        Me.mnuTools_Options.Visible = False
        '
        'mnuTools_Refresh
        '
        Me.mnuTools_Refresh.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.FileBrowserResources.MenuIconREFRESH
        Me.mnuTools_Refresh.Name = "mnuTools_Refresh"
        Me.mnuTools_Refresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuTools_Refresh.Size = New System.Drawing.Size(142, 22)
        Me.mnuTools_Refresh.Text = "&Refresh"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_Tips, Me.mnuHelp_ContactSupport, Me.ToolStripSeparator1, Me.mnuHelp_WebSite, Me.mnuHelp_Separator1, Me.mnuHelp_About})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelp_Tips
        '
        Me.mnuHelp_Tips.Name = "mnuHelp_Tips"
        Me.mnuHelp_Tips.Size = New System.Drawing.Size(243, 22)
        Me.mnuHelp_Tips.Text = "&RenvaTia Desktop Help Tips"
        '
        'mnuHelp_ContactSupport
        '
        Me.mnuHelp_ContactSupport.Name = "mnuHelp_ContactSupport"
        Me.mnuHelp_ContactSupport.Size = New System.Drawing.Size(243, 22)
        Me.mnuHelp_ContactSupport.Text = "&Contact Support"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(240, 6)
        '
        'mnuHelp_WebSite
        '
        Me.mnuHelp_WebSite.Name = "mnuHelp_WebSite"
        Me.mnuHelp_WebSite.Size = New System.Drawing.Size(243, 22)
        Me.mnuHelp_WebSite.Text = "&Open www.RenvaTia.example"
        '
        'mnuHelp_Separator1
        '
        Me.mnuHelp_Separator1.Name = "mnuHelp_Separator1"
        Me.mnuHelp_Separator1.Size = New System.Drawing.Size(240, 6)
        '
        'mnuHelp_About
        '
        Me.mnuHelp_About.Name = "mnuHelp_About"
        Me.mnuHelp_About.Size = New System.Drawing.Size(243, 22)
        Me.mnuHelp_About.Text = "About FA Desktop"
        '
        'mainToolStrip
        '
        Me.mainToolStrip.AutoSize = False
        Me.mainToolStrip.ImageScalingSize = New System.Drawing.Size(51, 33)
        Me.mainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.newFolderToolStripButton, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.renameToolStripButton, Me.deleteToolStripButton, Me.propertiesToolStripButton, Me.OpenToolStripButton, Me.OpenRToolStripButton, Me.PropertiesRToolStripButton, Me.DeleteRToolStripButton, Me.RenameRToolStripButton, Me.PasteRToolStripButton, Me.CopyRToolStripButton, Me.CutRToolStripButton, Me.newFolderRToolStripButton})
        Me.mainToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.mainToolStrip.Name = "mainToolStrip"
        Me.mainToolStrip.Size = New System.Drawing.Size(920, 40)
        Me.mainToolStrip.Stretch = True
        Me.mainToolStrip.TabIndex = 1
        Me.mainToolStrip.Text = "ToolStrip1"
        '
        'newFolderToolStripButton
        '
        Me.newFolderToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.newFolderToolStripButton.Image = CType(resources.GetObject("newFolderToolStripButton.Image"), System.Drawing.Image)
        Me.newFolderToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.newFolderToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.newFolderToolStripButton.Name = "newFolderToolStripButton"
        Me.newFolderToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.newFolderToolStripButton.Text = "New Folder"
        Me.newFolderToolStripButton.ToolTipText = "New folder"
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.CutToolStripButton.Text = "ToolStripButton2"
        Me.CutToolStripButton.ToolTipText = "Cut"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.CopyToolStripButton.Text = "ToolStripButton3"
        Me.CopyToolStripButton.ToolTipText = "Copy"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.PasteToolStripButton.Text = "ToolStripButton4"
        Me.PasteToolStripButton.ToolTipText = "Paste"
        '
        'renameToolStripButton
        '
        Me.renameToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.renameToolStripButton.Image = CType(resources.GetObject("renameToolStripButton.Image"), System.Drawing.Image)
        Me.renameToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.renameToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.renameToolStripButton.Name = "renameToolStripButton"
        Me.renameToolStripButton.Size = New System.Drawing.Size(55, 37)
        Me.renameToolStripButton.Text = "ToolStripButton5"
        Me.renameToolStripButton.ToolTipText = "Rename"
        '
        'deleteToolStripButton
        '
        Me.deleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.deleteToolStripButton.Image = CType(resources.GetObject("deleteToolStripButton.Image"), System.Drawing.Image)
        Me.deleteToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.deleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.deleteToolStripButton.Name = "deleteToolStripButton"
        Me.deleteToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.deleteToolStripButton.Text = "ToolStripButton6"
        Me.deleteToolStripButton.ToolTipText = "Delete"
        '
        'propertiesToolStripButton
        '
        Me.propertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.propertiesToolStripButton.Image = CType(resources.GetObject("propertiesToolStripButton.Image"), System.Drawing.Image)
        Me.propertiesToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.propertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.propertiesToolStripButton.Name = "propertiesToolStripButton"
        Me.propertiesToolStripButton.Size = New System.Drawing.Size(66, 37)
        Me.propertiesToolStripButton.Text = "ToolStripButton7"
        Me.propertiesToolStripButton.ToolTipText = "Properties"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.OpenToolStripButton.Text = "ToolStripButton8"
        Me.OpenToolStripButton.ToolTipText = "Open"
        '
        'OpenRToolStripButton
        '
        Me.OpenRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.OpenRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenRToolStripButton.Image = CType(resources.GetObject("OpenRToolStripButton.Image"), System.Drawing.Image)
        Me.OpenRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenRToolStripButton.Name = "OpenRToolStripButton"
        Me.OpenRToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.OpenRToolStripButton.Text = "ToolStripButton8"
        Me.OpenRToolStripButton.ToolTipText = "Open"
        '
        'PropertiesRToolStripButton
        '
        Me.PropertiesRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PropertiesRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PropertiesRToolStripButton.Image = CType(resources.GetObject("PropertiesRToolStripButton.Image"), System.Drawing.Image)
        Me.PropertiesRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PropertiesRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PropertiesRToolStripButton.Name = "PropertiesRToolStripButton"
        Me.PropertiesRToolStripButton.Size = New System.Drawing.Size(66, 37)
        Me.PropertiesRToolStripButton.Text = "ToolStripButton7"
        Me.PropertiesRToolStripButton.ToolTipText = "Properties"
        '
        'DeleteRToolStripButton
        '
        Me.DeleteRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DeleteRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteRToolStripButton.Image = CType(resources.GetObject("DeleteRToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteRToolStripButton.Name = "DeleteRToolStripButton"
        Me.DeleteRToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.DeleteRToolStripButton.Text = "ToolStripButton6"
        Me.DeleteRToolStripButton.ToolTipText = "Delete"
        '
        'RenameRToolStripButton
        '
        Me.RenameRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RenameRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RenameRToolStripButton.Image = CType(resources.GetObject("RenameRToolStripButton.Image"), System.Drawing.Image)
        Me.RenameRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RenameRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RenameRToolStripButton.Name = "RenameRToolStripButton"
        Me.RenameRToolStripButton.Size = New System.Drawing.Size(55, 37)
        Me.RenameRToolStripButton.Text = "ToolStripButton5"
        Me.RenameRToolStripButton.ToolTipText = "Rename"
        '
        'PasteRToolStripButton
        '
        Me.PasteRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PasteRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteRToolStripButton.Image = CType(resources.GetObject("PasteRToolStripButton.Image"), System.Drawing.Image)
        Me.PasteRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PasteRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteRToolStripButton.Name = "PasteRToolStripButton"
        Me.PasteRToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.PasteRToolStripButton.Text = "ToolStripButton4"
        Me.PasteRToolStripButton.ToolTipText = "Paste"
        '
        'CopyRToolStripButton
        '
        Me.CopyRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CopyRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyRToolStripButton.Image = CType(resources.GetObject("CopyRToolStripButton.Image"), System.Drawing.Image)
        Me.CopyRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CopyRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyRToolStripButton.Name = "CopyRToolStripButton"
        Me.CopyRToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.CopyRToolStripButton.Text = "ToolStripButton3"
        Me.CopyRToolStripButton.ToolTipText = "Copy"
        '
        'CutRToolStripButton
        '
        Me.CutRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CutRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutRToolStripButton.Image = CType(resources.GetObject("CutRToolStripButton.Image"), System.Drawing.Image)
        Me.CutRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CutRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutRToolStripButton.Name = "CutRToolStripButton"
        Me.CutRToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.CutRToolStripButton.Text = "ToolStripButton2"
        Me.CutRToolStripButton.ToolTipText = "Cut"
        '
        'newFolderRToolStripButton
        '
        Me.newFolderRToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.newFolderRToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.newFolderRToolStripButton.Image = CType(resources.GetObject("newFolderRToolStripButton.Image"), System.Drawing.Image)
        Me.newFolderRToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.newFolderRToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.newFolderRToolStripButton.Name = "newFolderRToolStripButton"
        Me.newFolderRToolStripButton.Size = New System.Drawing.Size(48, 37)
        Me.newFolderRToolStripButton.Text = "New Folder"
        Me.newFolderRToolStripButton.ToolTipText = "New folder"
        '
        'downloadButton
        '
        Me.downloadButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.downloadButton.Image = CType(resources.GetObject("downloadButton.Image"), System.Drawing.Image)
        Me.downloadButton.Location = New System.Drawing.Point(415, 192)
        Me.downloadButton.MinimumSize = New System.Drawing.Size(100, 0)
        Me.downloadButton.Name = "downloadButton"
        Me.downloadButton.Size = New System.Drawing.Size(100, 33)
        Me.downloadButton.TabIndex = 0
        Me.downloadButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.downloadButton.UseVisualStyleBackColor = True
        '
        'uploadButton
        '
        Me.uploadButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.uploadButton.Image = CType(resources.GetObject("uploadButton.Image"), System.Drawing.Image)
        Me.uploadButton.Location = New System.Drawing.Point(415, 137)
        Me.uploadButton.MinimumSize = New System.Drawing.Size(100, 0)
        Me.uploadButton.Name = "uploadButton"
        Me.uploadButton.Size = New System.Drawing.Size(100, 33)
        Me.uploadButton.TabIndex = 0
        Me.uploadButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.uploadButton.UseVisualStyleBackColor = True
        '
        'imgLocalStorage
        '
        Me.imgLocalStorage.Image = CType(resources.GetObject("imgLocalStorage.Image"), System.Drawing.Image)
        Me.imgLocalStorage.InitialImage = CType(resources.GetObject("imgLocalStorage.InitialImage"), System.Drawing.Image)
        Me.imgLocalStorage.Location = New System.Drawing.Point(0, 64)
        Me.imgLocalStorage.Name = "imgLocalStorage"
        Me.imgLocalStorage.Size = New System.Drawing.Size(406, 18)
        Me.imgLocalStorage.TabIndex = 3
        Me.imgLocalStorage.TabStop = False
        '
        'imgWebStorage
        '
        Me.imgWebStorage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.imgWebStorage.Image = CType(resources.GetObject("imgWebStorage.Image"), System.Drawing.Image)
        Me.imgWebStorage.InitialImage = CType(resources.GetObject("imgWebStorage.InitialImage"), System.Drawing.Image)
        Me.imgWebStorage.Location = New System.Drawing.Point(524, 64)
        Me.imgWebStorage.Name = "imgWebStorage"
        Me.imgWebStorage.Size = New System.Drawing.Size(416, 18)
        Me.imgWebStorage.TabIndex = 4
        Me.imgWebStorage.TabStop = False
        '
        'btn_refresh
        '
        Me.btn_refresh.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_refresh.Image = CType(resources.GetObject("btn_refresh.Image"), System.Drawing.Image)
        Me.btn_refresh.Location = New System.Drawing.Point(415, 321)
        Me.btn_refresh.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btn_refresh.Name = "btn_refresh"
        Me.btn_refresh.Size = New System.Drawing.Size(100, 33)
        Me.btn_refresh.TabIndex = 5
        Me.btn_refresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_refresh.UseVisualStyleBackColor = True
        '
        'localFileBrowserControl
        '
        Me.localFileBrowserControl.AllowDrop = True
        Me.localFileBrowserControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.localFileBrowserControl.AutoSize = True
        Me.localFileBrowserControl.HasCheckBoxes = False
        Me.localFileBrowserControl.Location = New System.Drawing.Point(0, 81)
        Me.localFileBrowserControl.MinimumSize = New System.Drawing.Size(406, 0)
        Me.localFileBrowserControl.Name = "localFileBrowserControl"
        Me.localFileBrowserControl.Size = New System.Drawing.Size(406, 296)
        Me.localFileBrowserControl.TabIndex = 0
        '
        'remoteFileBrowserControl
        '
        Me.remoteFileBrowserControl.AllowDrop = True
        Me.remoteFileBrowserControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.remoteFileBrowserControl.AutoSize = True
        Me.remoteFileBrowserControl.HasCheckBoxes = False
        Me.remoteFileBrowserControl.Location = New System.Drawing.Point(524, 81)
        Me.remoteFileBrowserControl.MinimumSize = New System.Drawing.Size(399, 0)
        Me.remoteFileBrowserControl.Name = "remoteFileBrowserControl"
        Me.remoteFileBrowserControl.Size = New System.Drawing.Size(399, 296)
        Me.remoteFileBrowserControl.TabIndex = 0
        '
        'FileBrowserForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(920, 376)
        Me.Controls.Add(Me.btn_refresh)
        Me.Controls.Add(Me.downloadButton)
        Me.Controls.Add(Me.uploadButton)
        Me.Controls.Add(Me.imgWebStorage)
        Me.Controls.Add(Me.imgLocalStorage)
        Me.Controls.Add(Me.localFileBrowserControl)
        Me.Controls.Add(Me.remoteFileBrowserControl)
        Me.Controls.Add(Me.mainToolStrip)
        Me.Controls.Add(Me.mainMenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(928, 350)
        Me.Name = "FileBrowserForm"
        Me.Text = "RenvaTia Desktop Explorer"
        Me.mainMenuStrip.ResumeLayout(False)
        Me.mainMenuStrip.PerformLayout()
        Me.mainToolStrip.ResumeLayout(False)
        Me.mainToolStrip.PerformLayout()
        CType(Me.imgLocalStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWebStorage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mainMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents localFileBrowserControl As LocalFileBrowserControl
    Friend WithEvents remoteFileBrowserControl As RemoteFileBrowserControl
    Friend WithEvents newFolderToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents renameToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents deleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents propertiesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_NewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Login As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFile_UploadDownload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFile_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit_CheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools_Options As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Tips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_ContactSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelp_WebSite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents uploadButton As System.Windows.Forms.Button
    Friend WithEvents downloadButton As System.Windows.Forms.Button
    Friend WithEvents mnuFile_Fax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents newFolderRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CutRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RenameRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PropertiesRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenRToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents imgLocalStorage As System.Windows.Forms.PictureBox
    Friend WithEvents imgWebStorage As System.Windows.Forms.PictureBox
    Friend WithEvents mnuHelp_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_refresh As System.Windows.Forms.Button

End Class
