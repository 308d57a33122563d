' Shows a two-pane file browser, a local pane and a remote pane with transfer buttons between
' them, and sends menu and toolbar commands to the right pane. The active pane is recorded through
' SetActiveBrowserControl, and the shared menu commands go to it, while each pane's own toolbar
' row always targets that pane. A copy or cut is stored as one unit in the form's fields through
' SetCopySelection and exposed through read-only properties. Upload and download each re-read both
' panes' selections through GetSelectionList, check the source and destination, build an item list
' and hand it to FAGlobalStore, calling UpdateToolbar before and after the call. UpdateToolbar
' works out the enabled state of the menus, toolbars and transfer buttons from the selection
' counts, the active pane and the global HasCurrentOp flag.
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports RenvaTia.Desktop.AlneTro
Imports Infralution.Controls.VirtualTree

Partial Public Class FileBrowserForm

    ' FileBrowserForm local data

    Private _copiedLocalSelection As String()
    ''' <summary>
    ''' Together with the local array above, these fields hold the last copy or cut. They are
    ''' written only in SetCopySelection, ClearCopySelections and the constructor. Either array may
    ''' be Nothing, and the count properties treat that as zero items.
    ''' </summary>
    Private _copiedRemoteSelection As AlneTro.MelraTo.Item()
    Private _copiedSelectionIsCut As Boolean
    ''' <summary>
    ''' Pane the copy or cut was made from, exposed through CopiedBrowserControl; Nothing when no
    ''' selection is stored.
    ''' </summary>
    Private _copiedBrowserControl As FileBrowserControl
    Private _copiedBrowserNodes As IBrowserTreeItem()

    ''' <summary>
    ''' Holds the FAWindowIPC instance created in the constructor. It is typed as Object and no
    ''' member of it is called in this file, so the field only keeps that instance referenced for as
    ''' long as the form lives.
    ''' </summary>
    Private _windowIPC As Object ' FAWindowIPC object

    ''' <summary>
    ''' Pane that the shared menu commands act on; Nothing until SetActiveBrowserControl is called,
    ''' after which each change also redraws the toolbar and menus.
    ''' </summary>
    Private _activeBrowserControl As FileBrowserControl

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WM_ENDSESSION; a zero wParam means the session goes on (a shutdown was cancelled)
        If m.Msg = 22 AndAlso m.WParam <> IntPtr.Zero Then
            ' The application context is told first so it can wind down before this form closes,
            ' and the message still goes on to the base handler afterwards so its default
            ' processing is kept.
            FAAppContext.CurrentContext.AppWillTerminate()
            Close()
        End If
        MyBase.WndProc(m)
    End Sub

#Region "Copy/Cut/Paste Action Marker Methods"

    ''' <summary>
    ''' Records a copy or cut as one unit and replaces any earlier one. The arrays are stored as
    ''' references, so a caller that later changes their elements changes the stored selection too.
    ''' The toolbar and menus are then redrawn from the new state.
    ''' </summary>
    Public Sub SetCopySelection(ByVal active As FileBrowserControl, ByVal localFilesList() As String, ByVal remoteFilesList() As AlneTro.MelraTo.Item, ByVal nodes() As IBrowserTreeItem, ByVal isCut As Boolean)
        _copiedLocalSelection = localFilesList
        _copiedRemoteSelection = remoteFilesList
        _copiedSelectionIsCut = isCut
        _copiedBrowserControl = active
        _copiedBrowserNodes = nodes
        UpdateToolbar()
    End Sub

    ''' <summary>
    ''' Resets all five fields to the same empty state the constructor sets. Unlike SetCopySelection
    ''' it does not call UpdateToolbar, so a caller that needs the controls redrawn must call it.
    ''' </summary>
    Public Sub ClearCopySelections()
        _copiedLocalSelection = Nothing
        _copiedRemoteSelection = Nothing
        _copiedSelectionIsCut = False
        _copiedBrowserControl = Nothing
        _copiedBrowserNodes = Nothing
    End Sub

    ''' <summary>
    ''' The getter reads only the local pane, while the setter writes both panes and repaints, so
    ''' the two panes stay in step only when changed through this setter.
    ''' </summary>
    Public Overridable Property HasCheckBoxes As Boolean
        Get
            Return localFileBrowserControl.checkColumn.Active
        End Get
        Set(ByVal value As Boolean)
            localFileBrowserControl.checkColumn.Active = value
            remoteFileBrowserControl.checkColumn.Active = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The Copied* properties return the fields as stored: the same arrays and control given to
    ''' SetCopySelection, or Nothing when no selection is stored.
    ''' </summary>
    Public ReadOnly Property CopiedBrowserNodes() As IBrowserTreeItem()
        Get
            Return _copiedBrowserNodes
        End Get
    End Property

    Public ReadOnly Property CopiedBrowserControl() As FileBrowserControl
        Get
            Return _copiedBrowserControl
        End Get
    End Property

    Public ReadOnly Property CopiedSelectionIsCut() As Boolean
        Get
            Return _copiedSelectionIsCut
        End Get
    End Property

    Public ReadOnly Property CopiedLocalSelection() As String()
        Get
            Return _copiedLocalSelection
        End Get
    End Property

    Public ReadOnly Property CopiedRemoteSelection() As AlneTro.MelraTo.Item()
        Get
            Return _copiedRemoteSelection
        End Get
    End Property

    ''' <summary>
    ''' True when either side holds at least one item; one remote item and no local selection gives
    ''' 1 + 0 &gt; 0. A stored empty array counts the same as nothing copied.
    ''' </summary>
    Public ReadOnly Property HasCopiedItems() As Boolean
        Get
            Return Me.NumberOfCopiedRemoteItems + Me.NumberOfCopiedLocalItems > 0
        End Get
    End Property

    ''' <summary>
    ''' A Nothing array is reported as zero, so HasCopiedItems can add the two counts without null
    ''' checks.
    ''' </summary>
    Public ReadOnly Property NumberOfCopiedRemoteItems() As Integer
        Get
            If _copiedRemoteSelection IsNot Nothing Then
                Return _copiedRemoteSelection.Length
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property NumberOfCopiedLocalItems() As Integer
        Get
            If _copiedLocalSelection IsNot Nothing Then
                Return _copiedLocalSelection.Length
            Else
                Return 0
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Splits the client width into two equal panes with a narrow gutter in the middle for the
    ''' transfer and refresh buttons. For a 1000-pixel client and an 80-pixel button, y = 500 - 40 -
    ''' 2 = 458 is each pane's width, the remote pane starts at x = 458 + 80 + 4 = 542 and ends at
    ''' 1000, and the buttons sit at z = 460, leaving 2 pixels on each side.
    ''' </summary>
    Private Sub FileBrowserForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A client width below 1 is skipped, so the panes are never given a negative width; with
        ' an 80-pixel button, y would come to 0 - 40 - 2 = -42.
        If Me.ClientSize.Width < 1 Then
            Exit Sub
        End If
        Dim w As Integer = uploadButton.Width
        Dim y As Integer = CInt(((Me.ClientSize.Width / 2) - (w / 2)) - 2)
        Dim x As Integer = y + w + 4
        Dim z As Integer = y + 2

        Me.localFileBrowserControl.Width = y
        Me.localFileBrowserControl.Left = 0

        Me.remoteFileBrowserControl.Width = y
        Me.remoteFileBrowserControl.Left = x

        Me.uploadButton.Left = z

        Me.downloadButton.Left = z

        Me.btn_refresh.Left = z

        Me.imgLocalStorage.Left = 0
        Me.imgLocalStorage.Width = y

        Me.imgWebStorage.Left = x
        Me.imgWebStorage.Width = y + 10
    End Sub

    Private Sub uploadButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uploadButton.Click
        UploadSelectedFiles()
    End Sub
    ''' <summary>
    ''' Uploads the local selection into one remote folder. If the focused remote item is a folder,
    ''' it is the destination. Otherwise the only selected remote item is the destination, and it
    ''' must be a folder. Every node in the local selection list becomes an UploadFileItem built
    ''' from its path.
    ''' </summary>
    Public Sub UploadSelectedFiles()
        Dim selectedNode As IBrowserTreeItem = Me.remoteFileBrowserControl.SelectedItem

        Dim localSelectedFileCount As Integer = 0
        Dim localSelectedFolderCount As Integer = 0
        Dim remoteSelectedFileCount As Integer = 0
        Dim remoteSelectedFolderCount As Integer = 0
        Dim targetFolderPath As String = Nothing
        Dim localSelectionCount As Integer = 0
        Dim localTotalFolders As Integer = 0
        Dim remoteSelectionCount As Integer = 0
        Dim isSameFolder As Boolean = False


        'SelectedItems
        Dim activeControl As FileBrowserControl = ActiveBrowserControl()
        Dim localFileCount As Integer = 0
        Dim localFolderCount As Integer = 0
        Dim remoteFileCount As Integer = 0
        Dim remoteFolderCount As Integer = 0
        ' The counters are passed ByRef and filled by GetSelectionList. The folder counts it
        ' returns decide the destination checks below.
        Dim localNodes As List(Of IBrowserTreeItem) = Me.localFileBrowserControl.GetSelectionList("", localFileCount, localFolderCount, localSelectedFileCount, localSelectedFolderCount, isSameFolder, True, False)

        If localNodes IsNot Nothing Then
            localSelectionCount = localNodes.Count
        End If
        Dim remoteNodes As List(Of IBrowserTreeItem) = Me.remoteFileBrowserControl.GetSelectionList("", remoteFileCount, remoteFolderCount, remoteSelectedFileCount, remoteSelectedFolderCount, isSameFolder, True, False)
        If remoteNodes IsNot Nothing Then
            remoteSelectionCount = remoteNodes.Count
        End If

        ' With no local selection there is nothing to send, so the method stops before any
        ' destination is looked at.
        If (localSelectionCount < 1) Then
            MessageBox.Show("You must select files to upload!")
            Exit Sub
        End If

        ' One protected node, such as a drive, rejects the whole upload rather than being skipped.
        For Each closeItem As IBrowserTreeItem In localNodes
            If closeItem.IsProtectedItem Then
                MessageBox.Show("Drives cannot be uploaded. Please change the selection and try again!")
                Exit Sub
            End If
        Next

        ' A focused remote folder is the destination even when other remote items are selected.
        ' When the remote pane counts more than one folder, the user must confirm with OK. For
        ' example, three selected folders prompt, but a single folder does not.
        If ((selectedNode IsNot Nothing) AndAlso selectedNode.IsFolder) Then
            ' case a) destination is a remote folder
            If (remoteFolderCount > 1) Then
                Dim verifyUpload As String = "Do you want to upload the selected files into " & selectedNode.Path & "?"
                Dim res As DialogResult = MessageBox.Show(verifyUpload, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                If res <> DialogResult.OK Then
                    Exit Sub
                End If
            End If
            targetFolderPath = selectedNode.Path
        Else
            ' Without a focused folder, exactly one remote item must be selected and exactly one
            ' folder counted. Two selected folders, or one selected file, fail here.
            If (remoteSelectionCount <> 1) Or (remoteFolderCount <> 1) Then
                MessageBox.Show("You must select a single folder as the upload destination!")
                Exit Sub
            End If
            targetFolderPath = remoteNodes(0).Path
        End If

        If (localSelectionCount < 1) Then
            MessageBox.Show("You must select files to upload!")
            Exit Sub
        End If

        ' Each local node, file or folder, is passed on only as its Path.
        Dim itemList As New List(Of UploadFileItem)

        For Each curItem As IBrowserTreeItem In localNodes
            itemList.Add(New UploadFileItem(curItem.Path))
        Next

        ' HasCurrentOp is set before UploadFiles, so the next UpdateToolbar takes its early branch
        ' and disables the transfer and edit controls. UploadFiles receives a new progress form
        ' and the remote pane, and the toolbar is redrawn again once the call returns.
        FAGlobalStore.HasCurrentOp = True
        UpdateToolbar()
        FAGlobalStore.UploadFiles(itemList.ToArray(), targetFolderPath, New UploadProgressForm(), remoteFileBrowserControl, False, Nothing)
        UpdateToolbar()

    End Sub


    Private Sub downloadButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles downloadButton.Click
        DownloadSelectedFiles()
    End Sub
    ''' <summary>
    ''' Downloads the remote selection into one local folder, using the same rules as
    ''' UploadSelectedFiles with the panes' roles swapped. The destination is a focused local
    ''' folder, or else the only selected local item, which must be a folder. Its path is turned
    ''' into a DirectoryInfo before the remote nodes are listed.
    ''' </summary>
    Public Sub DownloadSelectedFiles()
        Dim selectedNode As IBrowserTreeItem = Me.localFileBrowserControl.SelectedItem

        Dim localSelectedFileCount As Integer = 0
        Dim localSelectedFolderCount As Integer = 0
        Dim remoteSelectedFileCount As Integer = 0
        Dim remoteSelectedFolderCount As Integer = 0
        Dim targetFolder As DirectoryInfo = Nothing
        Dim localSelectionCount As Integer = 0
        Dim localTotalFolders As Integer = 0
        Dim remoteSelectionCount As Integer = 0
        Dim isSameFolder As Boolean = False

        ' SelectedItems
        Dim activeControl As FileBrowserControl = ActiveBrowserControl()
        Dim localFileCount As Integer = 0
        Dim localFolderCount As Integer = 0
        Dim remoteFileCount As Integer = 0
        Dim remoteFolderCount As Integer = 0
        Dim localNodes As List(Of IBrowserTreeItem) = Me.localFileBrowserControl.GetSelectionList("", localFileCount, localFolderCount, localSelectedFileCount, localSelectedFolderCount, isSameFolder, True, False)

        If localNodes IsNot Nothing Then
            localSelectionCount = localNodes.Count
        End If
        Dim remoteNodes As List(Of IBrowserTreeItem) = Me.remoteFileBrowserControl.GetSelectionList("", remoteFileCount, remoteFolderCount, remoteSelectedFileCount, remoteSelectedFolderCount, isSameFolder, True, False)
        If remoteNodes IsNot Nothing Then
            remoteSelectionCount = remoteNodes.Count
        End If

        ' One protected remote node, such as a user volume, rejects the whole download.
        For Each CloseItem As IBrowserTreeItem In remoteNodes
            If CloseItem.IsProtectedItem Then
                MessageBox.Show("UserVolumes cannot be downloaded. Please change the selection and try again!")
                Exit Sub
            End If
        Next

        targetFolder = Nothing

        ' A folder chosen in the local pane is the destination, and it needs confirmation when
        ' more than one remote folder is chosen.
        If ((selectedNode IsNot Nothing) AndAlso selectedNode.IsFolder) Then
            ' case a) destination is a local folder
            If (remoteFolderCount > 1) Then
                Dim verifyDownload As String = "Do you want to download the selected files into " & selectedNode.Path & "?"
                Dim res As DialogResult = MessageBox.Show(verifyDownload, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                If res <> DialogResult.OK Then
                    Exit Sub
                End If
            End If
            ' If a DirectoryInfo cannot be built, targetFolder stays Nothing. That failure is
            ' reported only by the check after the item list is built.
            Try
                targetFolder = New System.IO.DirectoryInfo(selectedNode.Path)
            Catch ex As Exception
            End Try
        Else
            ' Without a focused local folder, exactly one local item must be selected and exactly
            ' one local folder counted.
            If (localSelectionCount <> 1) Or (localFolderCount <> 1) Then
                MessageBox.Show("You must select a single local folder as the download destination!")
                Exit Sub
            End If
            Try
                targetFolder = New System.IO.DirectoryInfo(localNodes(0).Path)
            Catch ex As Exception
            End Try
        End If

        ' Unlike the upload path, the check for an empty source comes after the destination has
        ' been chosen.
        If (remoteSelectionCount < 1) Then
            MessageBox.Show("You must select files to download!")
            Exit Sub
        End If

        Dim itemList As New List(Of DownloadFileItem)

        ' RemoteFolderTreeItem nodes pass their UserVolume along with the item; other node types
        ' pass Nothing.
        For Each curItem As IBrowserTreeItem In remoteNodes
            Dim uv As MelraTo.UserVolume = Nothing
            If TypeOf curItem Is RemoteFolderTreeItem Then
                uv = CType(curItem, RemoteFolderTreeItem).UserVolume
            End If
            itemList.Add(New DownloadFileItem(curItem.MelratoItem, uv))
        Next

        If targetFolder Is Nothing Then
            ' The message names the node the destination was taken from: the focused folder if
            ' there was one, otherwise the first local selection.
            MessageBox.Show("Could not open destination folder " & If((selectedNode IsNot Nothing) AndAlso selectedNode.IsFolder, selectedNode, localNodes(0)).Path & "!")
            Exit Sub
        End If

        ' Same sequence as the upload: the flag is set and the toolbar redrawn before
        ' DownloadFiles, which receives the local pane, and the toolbar is redrawn once the call
        ' returns.
        FAGlobalStore.HasCurrentOp = True
        UpdateToolbar()
        FAGlobalStore.DownloadFiles(itemList.ToArray(), targetFolder, New DownloadProgressForm(), localFileBrowserControl, False, False, Nothing)
        UpdateToolbar()

    End Sub
    ''' <summary>
    ''' Works out control state afresh on each call. While FAGlobalStore.HasCurrentOp is set, it
    ''' disables the edit and file menu items, both pane toolbars and both transfer buttons, then
    ''' returns without reading any selection. Otherwise it reads both selections, sets the transfer
    ''' buttons from the folder and node counts, copies the menu state from the active pane, and
    ''' sets each toolbar row from its own pane.
    ''' </summary>
    Public Sub UpdateToolbar()
        Dim localNodeCount As Integer = 0
        Dim remoteFileCount As Integer = 0
        Dim remoteSelectedFileCount As Integer = 0
        Dim remoteFolderCount As Integer = 0
        Dim activeFolderCount As Integer = 0
        Dim activeFileCount As Integer = 0
        Dim activeSelectCount As Integer = 0
        Dim activeSelectedFolderCount As Integer = 0
        Dim activeSelectedFileCount As Integer = 0
        Dim isSameFolder As Boolean = False
        Dim remoteSelectedFolderCount As Integer = 0
        Dim remoteNodeCount As Integer = 0

        ' SelectedItems
        Dim activeControl As FileBrowserControl = ActiveBrowserControl()
        Dim localFileCount As Integer = 0
        Dim localFolderCount As Integer = 0
        Dim localSelectedFileCount As Integer = 0
        Dim localSelectedFolderCount As Integer = 0
        Dim remoteNodes As List(Of IBrowserTreeItem)

        ' This branch leaves mnuEdit_CheckAll as it was and does not ask the panes anything.
        If FAGlobalStore.HasCurrentOp Then
            Me.mnuFile_Delete.Enabled = False
            Me.mnuEdit_Copy.Enabled = False
            Me.mnuEdit_Cut.Enabled = False
            Me.mnuEdit_Paste.Enabled = False
            Me.mnuFile_Open.Enabled = False
            Me.mnuFile_NewFolder.Enabled = False
            Me.mnuFile_Fax.Enabled = False
            Me.mnuFile_Properties.Enabled = False
            Me.mnuFile_Rename.Enabled = False

            Me.deleteToolStripButton.Enabled = False
            Me.CopyToolStripButton.Enabled = False
            Me.CutToolStripButton.Enabled = False
            Me.PasteToolStripButton.Enabled = False
            Me.OpenToolStripButton.Enabled = False
            Me.newFolderToolStripButton.Enabled = False
            Me.propertiesToolStripButton.Enabled = False
            Me.renameToolStripButton.Enabled = False

            Me.DeleteRToolStripButton.Enabled = False
            Me.CopyRToolStripButton.Enabled = False
            Me.CutRToolStripButton.Enabled = False
            Me.PasteRToolStripButton.Enabled = False
            Me.OpenRToolStripButton.Enabled = False
            Me.newFolderRToolStripButton.Enabled = False
            Me.PropertiesRToolStripButton.Enabled = False
            Me.RenameRToolStripButton.Enabled = False

            Me.uploadButton.Enabled = False
            Me.downloadButton.Enabled = False

            Me.mnuFile_UploadDownload.Visible = False

            ' Update repaints at once, so the disabled state shows before control returns to the
            ' caller.
            Me.Update()
            Exit Sub
        End If

        Dim localNodes As List(Of IBrowserTreeItem) = Me.localFileBrowserControl.GetSelectionList("", localFileCount, localFolderCount, localSelectedFileCount, localSelectedFolderCount, isSameFolder, True, False)
        If localNodes IsNot Nothing Then
            localNodeCount = localNodes.Count
        End If

        remoteNodes = Me.remoteFileBrowserControl.GetSelectionList("", remoteFileCount, remoteFolderCount, remoteSelectedFileCount, remoteSelectedFolderCount, isSameFolder, True, False)
        If (remoteNodes IsNot Nothing) Then
            remoteNodeCount = remoteNodes.Count
        End If

        Dim totalSelectCount As Integer = remoteNodeCount + localNodeCount
        ' Upload needs at least one remote folder counted and a local selection. For example, 2
        ' local nodes and 1 remote folder enable it, while 0 remote folders disable it however
        ' much is selected locally. Download applies the same rule the other way round. Any
        ' exception while asking the panes is shown to the user and leaves the later controls as
        ' they were.
        Try
            ' upload needs a remote destination and a local selection
            Me.uploadButton.Enabled = Not (remoteFolderCount < 1 OrElse localNodeCount <= 0)

            ' download needs a local destination and a remote selection
            Me.downloadButton.Enabled = Not (localFolderCount < 1 OrElse remoteNodeCount <= 0)

            ' double click support
            Me.mnuFile_UploadDownload.Visible = False

            ' The active* counters copy the counts of whichever pane is active, and Check All is
            ' enabled only while the remote pane is active.
            If activeControl IsNot Nothing Then
                If activeControl Is remoteFileBrowserControl Then
                    ' upload
                    activeSelectCount = remoteNodeCount
                    activeFolderCount = remoteFolderCount
                    activeFileCount = remoteFileCount
                    activeSelectedFolderCount = remoteSelectedFolderCount
                    activeSelectedFileCount = remoteSelectedFileCount
                    mnuEdit_CheckAll.Enabled = True
                Else
                    ' download, local selection is selected
                    activeSelectCount = localNodeCount
                    activeFolderCount = localFolderCount
                    activeFileCount = localFileCount
                    activeSelectedFolderCount = localSelectedFolderCount
                    activeSelectedFileCount = localSelectedFileCount
                    mnuEdit_CheckAll.Enabled = False
                End If
            End If

            ' The active pane redraws its own toolbar first, then the shared menu copies that
            ' pane's Is*Enabled answers. With no active pane, these nine menu items are all
            ' disabled.
            If activeControl IsNot Nothing Then
                activeControl.UpdateToolbar()

                Me.mnuFile_Delete.Enabled = activeControl.IsDeleteEnabled()
                Me.mnuEdit_Copy.Enabled = activeControl.IsCopyEnabled()
                Me.mnuEdit_Cut.Enabled = activeControl.IsCutEnabled()
                Me.mnuEdit_Paste.Enabled = activeControl.IsPasteEnabled()
                Me.mnuFile_Open.Enabled = activeControl.IsOpenEnabled()
                Me.mnuFile_NewFolder.Enabled = activeControl.IsNewFolderEnabled()
                Me.mnuFile_Fax.Enabled = activeControl.IsFaxEnabled()
                Me.mnuFile_Properties.Enabled = activeControl.IsPropertiesEnabled()
                Me.mnuFile_Rename.Enabled = activeControl.IsRenameEnabled()
            Else
                Me.mnuFile_Delete.Enabled = False
                Me.mnuEdit_Copy.Enabled = False
                Me.mnuEdit_Cut.Enabled = False
                Me.mnuEdit_Paste.Enabled = False
                Me.mnuFile_Open.Enabled = False
                Me.mnuFile_NewFolder.Enabled = False
                Me.mnuFile_Fax.Enabled = False
                Me.mnuFile_Properties.Enabled = False
                Me.mnuFile_Rename.Enabled = False

            End If

            ' Each toolbar row follows its own pane, whichever pane is active, so both rows can be
            ' enabled at once.
            Me.deleteToolStripButton.Enabled = localFileBrowserControl.IsDeleteEnabled()
            Me.CopyToolStripButton.Enabled = localFileBrowserControl.IsCopyEnabled()
            Me.CutToolStripButton.Enabled = localFileBrowserControl.IsCutEnabled()
            Me.PasteToolStripButton.Enabled = localFileBrowserControl.IsPasteEnabled()
            Me.OpenToolStripButton.Enabled = localFileBrowserControl.IsOpenEnabled()
            Me.newFolderToolStripButton.Enabled = localFileBrowserControl.IsNewFolderEnabled()
            Me.propertiesToolStripButton.Enabled = localFileBrowserControl.IsPropertiesEnabled()
            Me.renameToolStripButton.Enabled = localFileBrowserControl.IsRenameEnabled()

            Me.DeleteRToolStripButton.Enabled = remoteFileBrowserControl.IsDeleteEnabled()
            Me.CopyRToolStripButton.Enabled = remoteFileBrowserControl.IsCopyEnabled()
            Me.CutRToolStripButton.Enabled = remoteFileBrowserControl.IsCutEnabled()
            Me.PasteRToolStripButton.Enabled = remoteFileBrowserControl.IsPasteEnabled()
            Me.OpenRToolStripButton.Enabled = remoteFileBrowserControl.IsOpenEnabled()
            Me.newFolderRToolStripButton.Enabled = remoteFileBrowserControl.IsNewFolderEnabled()
            Me.PropertiesRToolStripButton.Enabled = remoteFileBrowserControl.IsPropertiesEnabled()
            Me.RenameRToolStripButton.Enabled = remoteFileBrowserControl.IsRenameEnabled()

            Me.Update()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    Public Sub UpdateTransferButtons()
    End Sub
    Public Sub UpdateInterface()
        Me.UpdateToolbar()
        Me.UpdateTransferButtons()
    End Sub
    ''' <summary>
    ''' Each change of active pane redraws the toolbar and menus, because the shared menu state is
    ''' taken from the active pane.
    ''' </summary>
    Public Sub SetActiveBrowserControl(ByVal aControl As FileBrowserControl)
        _activeBrowserControl = aControl
        UpdateToolbar()
    End Sub

    Public Function ActiveBrowserControl() As FileBrowserControl
        Return _activeBrowserControl
    End Function

    Public Sub New()
        MyBase.New()

        _copiedLocalSelection = Nothing
        _copiedRemoteSelection = Nothing
        _copiedSelectionIsCut = False
        _copiedBrowserControl = Nothing
        _copiedBrowserNodes = Nothing
        _windowIPC = Nothing
        _activeBrowserControl = Nothing

        'This call is needed by the Windows Form Designer.
        InitializeComponent()

        ' Created only after InitializeComponent, once the designer's controls exist.
        _windowIPC = New FAWindowIPC(True)

        ' Sizes the window to three quarters of the working-area width and half its height. For a
        ' 1600x900 working area, x = 200 and y = 225, giving a 1200x450 window at (200, 225).
        Dim rect As Rectangle = Screen.GetWorkingArea(Me)

        Dim x As Integer = CInt(rect.Width / 8)
        Dim y As Integer = CInt(rect.Height / 4)
        Dim w As Integer = rect.Width - (x * 2)
        Dim h As Integer = rect.Height - (y * 2)
        Me.Location = New Point(x, y)
        Me.Size = New Size(w, h)

        Me.Text = "Renvatia Desktop Explorer - " + AlneTro.FAGlobalStore.gsUserName
    End Sub

    ''' <summary>
    ''' returns true if the download button i enabled
    ''' </summary>
    Public Function IsDownloadEnabled() As Boolean
        Return downloadButton.Enabled
    End Function

    ''' <summary>
    ''' Like IsDownloadEnabled, this returns the state UpdateToolbar last set rather than working it
    ''' out again, so it reflects the selection as of the last refresh.
    ''' </summary>
    Public Function IsUploadEnabled() As Boolean
        Return uploadButton.Enabled
    End Function

    '----------------------
    '-- Windows Menu

    Private Sub mnuFile_NewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_NewFolder.Click
        ' The shared menu commands act on the active pane and do nothing when no pane is active.
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.CreateNewFolderInSelectedNode()
        End If
    End Sub

    Private Sub mnuFile_Login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Login.Click
        FAAppContext.CurrentContext.Login()
    End Sub

    ''' <summary>
    ''' Calls the download or upload handler according to the menu item's Tag, but only while the
    ''' matching transfer button is enabled. That way it is held to the same checks UpdateToolbar
    ''' applied.
    ''' </summary>
    Private Sub mnuFile_UploadDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_UploadDownload.Click
        ' mnuFile_UploadDownload set tag = 1 -> can download, tag = 2 -> can upload
        ' this is a double click support function
        If CType(sender, ToolStripMenuItem).Tag = 1 AndAlso downloadButton.Enabled = True Then
            downloadButton_Click(Me.downloadButton, e)
        End If
        If CType(sender, ToolStripMenuItem).Tag = 2 AndAlso uploadButton.Enabled = True Then
            uploadButton_Click(Me.uploadButton, e)
        End If
    End Sub

    Private Sub mnuFile_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Open.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.OpenSelectedNodes()
        End If
    End Sub

    Private Sub mnuFile_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Properties.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.GetFilePropertiesPanel()
        End If
    End Sub

    Private Sub mnuFile_Rename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Rename.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.Rename_Selected_Node()
        End If
    End Sub

    Private Sub mnuFile_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Delete.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.Toolbar_Delete_Clicked()
        End If
    End Sub

    ''' <summary>
    ''' Exit only hides the window, as a user close does in FormClosing, so the form and its stored
    ''' copy selection are kept.
    ''' </summary>
    Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
        Visible = False
    End Sub

    Private Sub mnuTools_Options_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTools_Options.Click
    End Sub

    ''' <summary>
    ''' The wait cursor is set on the form and on the local pane separately, and both are reset once
    ''' RefreshViewer returns.
    ''' </summary>
    Private Sub mnuTools_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTools_Refresh.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()

        ' Winform Cursor.Is not a singleton and the mouse in not active if i put it in the MainForum.
        ' a) i need to sed the Cursor in every ctrl 
        Me.Cursor = Cursors.WaitCursor
        localFileBrowserControl.Cursor = Cursors.WaitCursor

        If currentNodeControl IsNot Nothing Then
            currentNodeControl.RefreshViewer()
        End If
        ' Winform Cursor.Is not a singleton and the mouse in not active if i put it in the MainForum.
        Me.Cursor = Cursors.Default
        localFileBrowserControl.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' CopySelectedNode's first argument is True for cut and False for copy. The menu passes True
    ''' as the second argument, as the remote toolbar does.
    ''' </summary>
    Private Sub mnuEdit_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.CopySelectedNode(True, True)
        End If

    End Sub

    Private Sub mnuEdit_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Copy.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.CopySelectedNode(False, True)
        End If

    End Sub

    Private Sub mnuEdit_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Paste.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.PasteToSelectedNode()
        End If
    End Sub

    Private Sub mnuEdit_CheckAll_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuEdit_CheckAll.Click
        Dim currentNodeControl As FileBrowserControl = ActiveBrowserControl()
        If currentNodeControl IsNot Nothing Then
            currentNodeControl.CheckAllNodes()
        End If
    End Sub

    Private Sub mnuHelp_Tips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_Tips.Click
        OperationHandlerForm.OpenHomeHelpPage()
    End Sub

    Private Sub mnuHelp_ContactSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_ContactSupport.Click
        OperationHandlerForm.OpenHelpDeskPage()
    End Sub

    Private Sub mnuHelp_WebSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_WebSite.Click
        OperationHandlerForm.OpenHomeWebsite()
    End Sub

    '----------------------
    '-- Toolbar Menu

    Private Sub newFolderToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles newFolderToolStripButton.Click
        localFileBrowserControl.CreateNewFolderInSelectedNode()
    End Sub

    ''' <summary>
    ''' Local toolbar commands always target the local pane, whichever pane is active, and pass
    ''' False as CopySelectedNode's second argument, unlike the menu.
    ''' </summary>
    Private Sub CutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutToolStripButton.Click
        localFileBrowserControl.CopySelectedNode(True, False)
    End Sub

    Private Sub CopyToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripButton.Click
        localFileBrowserControl.CopySelectedNode(False, False)
    End Sub

    Private Sub PasteToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripButton.Click
        localFileBrowserControl.PasteToSelectedNode()
    End Sub

    Private Sub renameToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles renameToolStripButton.Click
        localFileBrowserControl.Rename_Selected_Node()
    End Sub

    Private Sub propertiesToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles propertiesToolStripButton.Click
        localFileBrowserControl.GetFilePropertiesPanel()
    End Sub

    Private Sub OpenToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripButton.Click
        localFileBrowserControl.OpenSelectedNodes()
    End Sub

    Private Sub deleteToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles deleteToolStripButton.Click
        localFileBrowserControl.Toolbar_Delete_Clicked()
    End Sub

    ''' <summary>
    ''' A close by the user becomes a hide, so the form keeps its state and can be shown again;
    ''' closes for any other reason go ahead.
    ''' </summary>
    Private Sub FileBrowserForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Visible = False
        End If
    End Sub

    Private Sub refreshToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuTools_Refresh_Click(sender, e)
    End Sub

    Private Sub localFileBrowserControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetActiveBrowserControl(localFileBrowserControl)
    End Sub

    ''' <summary>
    ''' When the remote pane finishes loading it becomes the active pane, which also redraws the
    ''' toolbar.
    ''' </summary>
    Private Sub remoteFileBrowserControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles remoteFileBrowserControl.Load
        SetActiveBrowserControl(remoteFileBrowserControl)
    End Sub

    Private Sub mainToolStrip_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles mainToolStrip.ItemClicked

    End Sub

    ''' <summary>
    ''' Passes the fax command to the active pane's own handler by casting to its concrete pane
    ''' type. It then calls CopySelectedNode with the same arguments as the Cut menu command.
    ''' </summary>
    Private Sub mnuFile_Fax_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile_Fax.Click
        Dim currentBrowserControl As FileBrowserControl = ActiveBrowserControl()

        If currentBrowserControl Is localFileBrowserControl Then
            CType(currentBrowserControl, LocalFileBrowserControl).ctxMenu_Fax_Click(sender, e)
        Else
            CType(currentBrowserControl, RemoteFileBrowserControl).rctxMenu_Fax_Click(sender, e)
        End If

        If currentBrowserControl IsNot Nothing Then
            currentBrowserControl.CopySelectedNode(True, True)
        End If
    End Sub
    '----------------------
    '-- Remote Toolbar Menu

    Private Sub newFolderRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles newFolderRToolStripButton.Click
        ' Remote toolbar commands always target the remote pane, whichever pane is active.
        remoteFileBrowserControl.CreateNewFolderInSelectedNode()
    End Sub

    Private Sub CutRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutRToolStripButton.Click
        remoteFileBrowserControl.CopySelectedNode(True, True)
    End Sub

    Private Sub CopyRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyRToolStripButton.Click
        remoteFileBrowserControl.CopySelectedNode(False, True)
    End Sub

    Private Sub PasteRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteRToolStripButton.Click
        remoteFileBrowserControl.PasteToSelectedNode()
    End Sub

    Private Sub RenameRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RenameRToolStripButton.Click
        remoteFileBrowserControl.Rename_Selected_Node()
    End Sub

    Private Sub DeleteRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteRToolStripButton.Click
        remoteFileBrowserControl.Toolbar_Delete_Clicked()
    End Sub

    Private Sub PropertiesRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PropertiesRToolStripButton.Click
        remoteFileBrowserControl.GetFilePropertiesPanel()
    End Sub

    Private Sub OpenRToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenRToolStripButton.Click
        remoteFileBrowserControl.OpenSelectedNodes()
    End Sub

    Private Sub mnuHelp_About_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuHelp_About.Click
        ' Shown modally, so this handler waits until the About box is closed.
        Dim dlg As AboutForm = New AboutForm
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' The refresh button shares the menu refresh path, so it too refreshes only the active pane.
    ''' </summary>
    Private Sub btn_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_refresh.Click
        Me.mnuTools_Refresh_Click(sender, e)
    End Sub

End Class
