' Remote-store pane of a two-pane file browser: it turns context-menu and toolbar commands into
' server calls, then brings the tree and the hosting form back in line with the result. New
' folder, rename and delete go through FAGlobalStore. Copy and cut between remote folders use a
' MELRATO instance in two steps: CopyItems or CutItems marks the sources, then Paste carries them
' to a destination path. Pastes that come from the other pane become uploads, and opening files
' starts downloads. Deletes run in a nested DeleteWorker that flattens folders children-first,
' deletes item by item and posts one ItemDeleted event back, whose handler prunes the tree.
' UpdateToolbar derives the command items' Enabled flags from the current selection, and the
' Is...Enabled overrides read those flags back.
Imports RenvaTia.Desktop.AlneTro
Imports RenvaTia.Desktop.AlneTro.MelraTo
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports Infralution.Controls.VirtualTree
Imports System.Runtime.CompilerServices

''' <summary>
''' Browser pane for the remote store. Server operations go through FAGlobalStore or a MELRATO
''' instance, and those needing a token get it from VerifyCurrentToken; an empty token aborts the
''' operation. ParentForm is cast to FileBrowserForm throughout, so the control must be hosted on
''' one.
''' </summary>
Public Class RemoteFileBrowserControl
    Inherits FileBrowserControl

    ''' <summary>
    ''' Created lazily by LoadRootItem. WithEvents lets rootItem_CheckStateChanged receive its
    ''' check-state changes.
    ''' </summary>
    Private WithEvents rootItem As RemoteComputerTreeItem
    ''' <summary>
    ''' Builds the root once and returns the same instance on later calls. In design mode the field
    ''' stays Nothing, so the designer never constructs a RemoteComputerTreeItem. A later call at
    ''' run time still creates it, because the Nothing check runs again.
    ''' </summary>
    Protected Overrides Function LoadRootItem() As IBrowserTreeItem
        If rootItem Is Nothing Then
            If Me.DesignMode = False Then
                rootItem = New RemoteComputerTreeItem(Me)
            Else
                rootItem = Nothing
            End If
        End If
        Return rootItem
    End Function

    Private Sub rootItem_CheckStateChanged(ByVal sender As System.Object, ByVal e As CheckStateChangedEventArgs) Handles rootItem.CheckStateChanged
        ' Relay the event to those interested in the form
        Me.OnCheckedItemsChanged(EventArgs.Empty)
    End Sub

    Protected Overloads Overrides Sub filesTreeControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Ensure the base class handles the MouseUp so the node gets
        ' selected if the user has clicked over an item. We want to
        ' show the context menu using the current selection and NOT the
        ' item under the cursor
        MyBase.filesTreeControl_MouseUp(sender, e)

        ' e.Location is relative to the control that raised MouseUp, so passing that same control
        ' (the cast sender) places the menu at the pointer.
        If e.Button = MouseButtons.Right Then
            rctxMenu.Show(DirectCast(sender, Control), e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Returns the new child item, or Nothing in three cases: either argument is Nothing, the
    ''' server call reports failure, or the call throws (the exception is swallowed and opSucceeded
    ''' stays False). On success the parent is reloaded before the lookup, because until that
    ''' refresh the new folder exists only on the server.
    ''' </summary>
    Protected Overrides Function CreateNewFolderWithName(ByVal newFolderName As String, ByVal parentItem As IBrowserTreeItem) As IBrowserTreeItem
        Dim retVal As IBrowserTreeItem = Nothing
        Dim operationSucceeded As Boolean = False
        Dim errorMessage As String = Nothing

        If parentItem Is Nothing Then
            Trace.WriteLine("No parent item, cannot create folder!")
            Return Nothing
        End If
        If newFolderName Is Nothing Then
            Trace.WriteLine("No newFolderName, cannot create folder!")
            Return Nothing
        End If

        Dim newPath As String = IO.Path.Combine(parentItem.Path, newFolderName)

        ' Create the new Folder on the web server
        Dim opSucceeded As Boolean = False
        ' The wait cursor covers only the blocking server call, and the Finally restores it even
        ' if CreateNewFolder throws.
        Cursor = Cursors.WaitCursor
        Try
            opSucceeded = FAGlobalStore.CreateNewFolder(parentItem.Path, newFolderName)
        Catch ex As Exception

        Finally
            Cursor = Cursors.Default
        End Try

        ' Now that we have created the folder add it to our data store and to the
        ' tree display
        If opSucceeded = True Then
            parentItem.Refresh(True)
            ' ChildItemNamed looks for a Folder-type child with the given name. If the refreshed
            ' parent does not list it, retVal stays Nothing.
            retVal = parentItem.ChildItemNamed(newFolderName, ChildItemSearchType.Folder, True)
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Rename follows a message-string convention: FAGlobalStore.RenameItem returns an empty or
    ''' Nothing string on success and error text otherwise. An empty name, a Nothing item and an
    ''' item without a parent item are all rejected before any server call.
    ''' </summary>
    Public Overrides Function RenameItem(ByVal item As IBrowserTreeItem, ByVal newName As String) As Boolean
        If String.IsNullOrEmpty(newName) Then
            Return False
        End If

        If item Is Nothing Then
            Return False
        End If

        ' Remove the item from the parent
        If item.ParentItem Is Nothing Then
            Return False
        End If

        Dim operationSucceeded As Boolean = False
        Dim messageString As String = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim newPath As String = IO.Path.Combine(item.ParentItem.Path, newName)

            ' The server receives the item's current path, its MelratoItem.Type and only the new
            ' leaf name, not a full path.
            messageString = FAGlobalStore.RenameItem(item.Path, item.MelratoItem.Type, newName)
        Catch ex As Exception
            ' A thrown exception takes the same route as a server-reported failure: its message is
            ' shown and the method returns False.
            messageString = ex.Message
        Finally
            Me.Cursor = Cursors.Default
        End Try

        If String.IsNullOrEmpty(messageString) = False Then
            MessageBox.Show(messageString)
            Return False
        End If

        Return True
    End Function

    Public Overrides Function Toolbar_Delete_Clicked() As Boolean
        ' Handle the delete
        Dim myWorker As New DeleteWorker
        ' Each click gets a fresh DeleteWorker. The handler is attached before DeleteSelectedItems
        ' runs it, so the completion event posted at the end of PerformDelete reaches
        ' DeleteWorker_ItemDeleted. The method returns True whatever the delete's outcome.
        AddHandler myWorker.ItemDeleted, AddressOf DeleteWorker_ItemDeleted

        DeleteSelectedItems(myWorker)

        Return True
    End Function

    Public Overrides Function Toolbar_NewFolder_Clicked() As Boolean
        CreateNewFolderInSelectedNode()
    End Function

    ''' <summary>
    ''' Runs once a download started as a cut has finished locally. The remote sources recorded on
    ''' the DownloadWorker are then deleted from the server through the same DeleteWorker path a
    ''' toolbar delete uses, so the tree is pruned the same way.
    ''' </summary>
    Public Overrides Function CompleteCutOperation(ByVal worker As TransferWorker) As Boolean
        ' Local copy has completed, delete source files Now!
        Dim myWorker As DownloadWorker = CType(worker, DownloadWorker)
        If myWorker Is Nothing Or myWorker.SourceTreeNodes Is Nothing Then
            ' No source tree nodes, we're finished
            Return False
        End If

        Dim sourceDeleteWorker As New DeleteWorker
        AddHandler sourceDeleteWorker.ItemDeleted, AddressOf DeleteWorker_ItemDeleted
        DeleteItems(sourceDeleteWorker, myWorker.SourceTreeNodes, False)
        Return True
    End Function

    ''' <summary>
    ''' Handles the single completion event a DeleteWorker posts. Error_Message holds every failure
    ''' joined into one string, so a delete run shows at most one message box. Only items the server
    ''' actually deleted are removed from the tree, and then the form refreshes its interface.
    ''' </summary>
    Private Sub DeleteWorker_ItemDeleted(ByVal sender As Object, ByVal e As RemoteItemDeletedEventArgs)
        If String.IsNullOrEmpty(CStr(e.Error_Message)) = False Then
            MessageBox.Show(CStr(e.Error_Message))
        End If
        For Each deletedItem As Object In e.DeletedItems
            ' VERY IMPORTANT!
            ' We _substitute_ the class type for CType() here to that we call the RootItem for
            ' the appropriate class!
            CType(TreeControl.RootItem, RemoteComputerTreeItem).RemoveItem(CType(deletedItem, AlneTro.MelraTo.Item))
        Next
        ' Now that the items have been deleted update the toolbar icons
        CType(Me.ParentForm, FileBrowserForm).UpdateInterface()
    End Sub

    ' Flatten our tree to search (non-recursively) for existing entries
    Friend Shared Function ListContainsFileItem(ByVal listOfFiles As List(Of AlneTro.MelraTo.Item), _
                                                ByVal searchItem As AlneTro.MelraTo.Item) As Boolean

        ' Linear scan that matches on both Path and Name, so two items with the same name in
        ' different folders count as distinct. An empty list returns False.
        ' CollectFileSystemInfoEntries calls this before every Add, which keeps the collected list
        ' free of duplicates.
        Dim retVal As AlneTro.MelraTo.Item = Nothing
        For Each listFile As AlneTro.MelraTo.Item In listOfFiles
            If listFile.Path.Equals(searchItem.Path) And _
                listFile.Name.Equals(searchItem.Name) Then
                retVal = listFile
                Exit For
            End If
        Next
        Return retVal IsNot Nothing
    End Function

    ' Flatten our tree to recursively descend to children for existing entries
    Friend Shared Sub CollectFileSystemInfoEntries(ByVal folder As AlneTro.MelraTo.Item, _
                                                 ByVal listOfFileSystemInfo As List(Of AlneTro.MelraTo.Item), _
                                                 ByVal reverseDirection As Boolean)
        ' Appends folder and everything below it to listOfFileSystemInfo, skipping entries already
        ' present. With reverseDirection True the order is subfolder contents, then this folder's
        ' files, then the folder itself, so children come before their parents; DeleteWorker
        ' relies on that order. With False the folder comes first, then its files, then its
        ' subfolders. Example: folder A holds file f and subfolder B, and B holds file g; True
        ' yields g, B, f, A and False yields A, f, B, g.
        If folder Is Nothing Then
            Exit Sub
        End If
        ' A file has nothing to list and is added as it stands.
        If String.Compare(folder.Type, "file", True) = 0 Then
            If ListContainsFileItem(listOfFileSystemInfo, folder) = False Then
                listOfFileSystemInfo.Add(folder)
            End If
            Exit Sub
        End If

        Try
            ' Collect SubFolder contents FIRST
            Dim subFolders() As AlneTro.MelraTo.Item = FAGlobalStore.GetFolders( _
                            folder.Path & folder.Name, Nothing)
            ' Both server listings address the folder as Path & Name. Subfolders are listed up
            ' front in either direction because they are needed either first or last.
            If reverseDirection = True Then
                ' Add SubFolder contents FIRST
                For Each subFolder As AlneTro.MelraTo.Item In subFolders
                    CollectFileSystemInfoEntries(subFolder, listOfFileSystemInfo, reverseDirection)
                Next
            Else
                If ListContainsFileItem(listOfFileSystemInfo, folder) = False Then
                    listOfFileSystemInfo.Add(folder)
                End If
            End If

            ' Collect files contained in this folder 
            Dim containedFiles() As AlneTro.MelraTo.Item = FAGlobalStore.GetFiles( _
                                   folder.Path & folder.Name, Nothing)
            For Each containedFile As AlneTro.MelraTo.Item In containedFiles
                If ListContainsFileItem(listOfFileSystemInfo, containedFile) = False Then
                    listOfFileSystemInfo.Add(containedFile)
                End If
            Next
            If reverseDirection = True Then
                ' This should always be true as it's been enumerated by files first
                If ListContainsFileItem(listOfFileSystemInfo, folder) = False Then
                    listOfFileSystemInfo.Add(folder)
                End If
            Else
                ' Add SubFolder contents LAST
                For Each subFolder As AlneTro.MelraTo.Item In subFolders
                    CollectFileSystemInfoEntries(subFolder, listOfFileSystemInfo, reverseDirection)
                Next
            End If
        Catch ex As Exception
            ' Exception, probably access, so return self
            If ListContainsFileItem(listOfFileSystemInfo, folder) = False Then
                ' Entries collected before the failure stay in the list, and the folder is still
                ' added, so it remains a target even when its contents could not be listed.
                listOfFileSystemInfo.Add(folder)
            End If
        End Try
    End Sub

    Private Sub rctxMenu_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rctxMenu_Delete.Click
        ' Handle the delete by calling the Toolbar_Delete_Clicked procedure
        Toolbar_Delete_Clicked()
    End Sub

    Private Sub rctxMenu_Download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rctxMenu_Download.Click
        ' Handle the download by calling the handler on the form
        CType(Me.ParentForm, FileBrowserForm).DownloadSelectedFiles()
    End Sub

    ''' <summary>
    ''' The branch depends on which pane the clipboard came from. If this control made the copy, the
    ''' paste is a server-side copy or move through DoRemotePaste; otherwise the local paths cached
    ''' on the form are uploaded. The destination is SelectedItem when there is one; otherwise the
    ''' selection must hold exactly one folder and nothing else.
    ''' </summary>
    Public Overrides Function PasteToSelectedNode() As Boolean
        ' Get the CopiedBrowserControl from the form
        Dim copyBrowser As FileBrowserControl = CType(Me.ParentForm, FileBrowserForm).CopiedBrowserControl
        If copyBrowser Is Nothing Then
            Return False
        End If

        If copyBrowser.Equals(Me) Then
            Return DoRemotePaste()
        End If

        ' This is an upload - determine if the copiedBrowserControl provides
        ' local selection information
        Dim localSelection As String() = CType(Me.ParentForm, FileBrowserForm).CopiedLocalSelection
        ' A Nothing or empty local selection ends the paste before any prompt is shown.
        If localSelection Is Nothing OrElse localSelection.Length < 1 Then
            Return False
        End If

        ' Collect selected count for upload
        Dim selectedFileCount As Integer = 0
        Dim selectedFolderCount As Integer = 0
        Dim fileCount As Integer = 0
        Dim folderCount As Integer = 0
        Dim selectedVirtualItemCount As Integer = 0
        Dim isSameFolder As Boolean = False
        Dim destinationPath As String = Nothing

        If CType(Me.ParentForm, FileBrowserForm).CopiedBrowserControl Is Nothing Then
            Return False
        End If

        ' The paste operation is allowed to Upload to a selected folder or to the
        ' current open folder. Determine our destination and obtain confirmation
        Dim targetItem As IBrowserTreeItem = SelectedItem
        Dim targetSelection As List(Of IBrowserTreeItem) = GetSelectionList("", _
                  fileCount, _
                  folderCount, _
                  selectedFileCount, selectedFolderCount, _
                  isSameFolder, True, False)

        Dim uploadNames As New List(Of String)

        ' With exactly one local path, that full path appears in the prompt; several paths get a
        ' generic message. Choosing Cancel returns False and leaves the form's copy state
        ' untouched.
        If targetItem IsNot Nothing Then
            ' Make sure selection if just 1
            If folderCount > 1 Then
                Dim msgPrompt As String = String.Concat("Do you want to paste the contents of the clipboard into ", _
                                  targetItem.Path, "?")
                Dim dlgResult As DialogResult = MessageBox.Show(msgPrompt, _
                                                                FAGlobalStore.ApplicationTitle, _
                                                                 MessageBoxButtons.OKCancel, _
                                                                 MessageBoxIcon.Question)
                If dlgResult <> DialogResult.OK Then
                    Return False
                End If
            Else
                ' Upload - Confirm Upload of the selected files
                Dim msgPrompt As String = Nothing
                If localSelection.Length = 1 Then
                    msgPrompt = String.Concat("Do you want to upload ", localSelection(0), " to ", targetItem.Path, "?")
                Else
                    msgPrompt = String.Concat("Do you want to upload the copied files into ", targetItem.Path, "?")
                End If
                Dim dlgResult As DialogResult = MessageBox.Show(msgPrompt, _
                                                                FAGlobalStore.ApplicationTitle, _
                                                                 MessageBoxButtons.OKCancel, _
                                                                 MessageBoxIcon.Question)
                If dlgResult <> DialogResult.OK Then
                    Return False
                End If
            End If
            ' Set the destinationPath of the paste operation to be the selected item
            destinationPath = targetItem.Path
        Else
            ' Fails unless GetSelectionList reported exactly one folder and also returned a list
            ' of exactly one item.
            If folderCount <> 1 Or targetSelection.Count <> 1 Then
                MessageBox.Show("Paste operation requires a single target folder selection")
                Return False
            End If
            destinationPath = targetSelection(0).Path
        End If

        ' Create list of files to Upload first...
        Dim uploadFiles As New List(Of UploadFileItem)
        ' Each local path string becomes an UploadFileItem as it stands; files and folders are not
        ' told apart here.
        For Each localFile As String In localSelection
            uploadFiles.Add(New UploadFileItem(localFile))
        Next

        ' ...and the correct selected tree node
        ' Now start the upload operation with the selected UploadFileItems
        FAGlobalStore.UploadFiles(uploadFiles.ToArray, _
            destinationPath, _
            New UploadProgressForm, _
            Me, _
            CType(Me.ParentForm, FileBrowserForm).CopiedSelectionIsCut, _
            CType(Me.ParentForm, FileBrowserForm).CopiedBrowserNodes)
        ' The cut flag and the copied source nodes are handed to UploadFiles along with the files.
        ' Right after UploadFiles returns, the form's copy state and the local pane's selection
        ' are cleared, then the toolbar is updated to match.
        CType(Me.ParentForm, FileBrowserForm).ClearCopySelections()
        CType(Me.ParentForm, FileBrowserForm).localFileBrowserControl.ClearSelections(False, Nothing)
        ' This operation has destroyed any local selection
        CType(Me.ParentForm, FileBrowserForm).UpdateToolbar()
    End Function

    ''' <summary>
    ''' Performs the second step of a remote copy or move: the sources were marked on the server
    ''' earlier by CopyItems or CutItems, and Paste(token, destinationPath) now carries them over.
    ''' Target choice mirrors PasteToSelectedNode, except that SelectedItem must also be a folder;
    ''' otherwise exactly one folder must be selected.
    ''' </summary>
    Public Function DoRemotePaste() As Boolean
        Dim targetItem As IBrowserTreeItem = SelectedItem
        ' Collect selected count for upload
        Dim selectedFileCount As Integer = 0
        Dim selectedFolderCount As Integer = 0
        Dim fileCount As Integer = 0
        Dim folderCount As Integer = 0
        Dim selectedVirtualItemCount As Integer = 0
        Dim isSameFolder As Boolean = False
        Dim token As String
        Dim myMELRATO As New MELRATO
        Dim messageString As String = Nothing

        ' Used for cut/paste - inherit from original
        Dim isCut As Boolean = CType(Me.ParentForm, FileBrowserForm).CopiedSelectionIsCut

        Dim targetSelection As List(Of IBrowserTreeItem) = GetSelectionList("", _
          fileCount, _
          folderCount, _
          selectedFileCount, selectedFolderCount, _
          isSameFolder, True, False)

        Dim destinationPath As String = Nothing
        If targetItem IsNot Nothing AndAlso targetItem.IsFolder = True Then
            ' Make sure selection if just 1
            If folderCount > 1 Then
                Dim msgPrompt As String = String.Concat("Do you want to paste the contents of the clipboard into ", _
                                  targetItem.Path, "?")
                Dim dlgResult As DialogResult = MessageBox.Show(msgPrompt, _
                                                                FAGlobalStore.ApplicationTitle, _
                                                                 MessageBoxButtons.OKCancel, _
                                                                 MessageBoxIcon.Question)
                If dlgResult <> DialogResult.OK Then
                    Return True
                End If
            Else
                ' Confirm Copy/Move of the remote selected files
                Dim msgPrompt As String = Nothing
                ' Only the prompt wording changes here; whether the server copies or moves was
                ' fixed when the items were marked.
                Dim operationString As String = "copy"
                If isCut = True Then
                    operationString = "move"
                End If
                msgPrompt = String.Concat("Do you want to ", operationString, " the contents of the clipboard into ", _
                    targetItem.Path, "?")
                Dim dlgResult As DialogResult = MessageBox.Show(msgPrompt, _
                                                                FAGlobalStore.ApplicationTitle, _
                                                                 MessageBoxButtons.OKCancel, _
                                                                 MessageBoxIcon.Question)
                If dlgResult <> DialogResult.OK Then
                    Return False
                End If
            End If
        Else
            If folderCount <> 1 Or targetSelection.Count <> 1 Then
                MessageBox.Show("Paste operation requires a single target folder selection")
                Return False
            End If
            targetItem = targetSelection(0)
        End If

        ' From here targetItem is a confirmed folder, either the selected item or the single
        ' selected folder.
        destinationPath = targetItem.Path

        token = RenvaTia.Desktop.AlneTro.FAGlobalStore.VerifyCurrentToken()

        ' An empty token ends the paste silently, even after the user has confirmed.
        If String.IsNullOrEmpty(token) = True Then
            Return False
        End If

        ' Execute the move/copy operation
        Dim progressDialog As DeleteProgressDialog = New DeleteProgressDialog
        ' The dialog is modeless and owned by the parent form. Update plus DoEvents let it paint
        ' before Paste blocks the UI thread.
        progressDialog.Text = "Remote Paste is in progress, please wait..."
        progressDialog.Path = "Destination: " & destinationPath
        progressDialog.CurrentFile = "Pasting current selection"
        progressDialog.ProgressValue = -1
        progressDialog.TimeRemaining = ""
        progressDialog.Show(Me.ParentForm)
        progressDialog.Update()
        System.Windows.Forms.Application.DoEvents()

        Me.Cursor = Cursors.WaitCursor
        Dim moveResult As PasteResult = Nothing
        Try
            ' Runs synchronously on the UI thread. If it throws, the exception is swallowed and
            ' moveResult stays Nothing, so no message appears and only the cleanup below runs.
            moveResult = myMELRATO.Paste(token, destinationPath)
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' Be sure to clear the existing selections
        ClearSelections(False, Nothing)
        ' Selections and the form's copy state are cleared whether or not the paste succeeded.
        CType(Me.ParentForm, FileBrowserForm).ClearCopySelections()

        Application.DoEvents()

        If moveResult Is Nothing = False Then
            If String.IsNullOrEmpty(moveResult.ErrorMessage) = False Then
                MessageBox.Show(moveResult.ErrorMessage)
            Else
                ' If this is a "cut" operation, we now need to refresh the currentDir
                ' To "disable the icons" that are now copied and fell of the clipboard
                ' If it's a paste - cause a refresh of the destination folder
                If isCut = True Then
                    progressDialog.Text = "Remote Paste completed updating display..."
                    progressDialog.Update()
                    RefreshViewer()
                Else
                    progressDialog.Text = String.Concat("Remote Paste completed reloading ", destinationPath)
                    progressDialog.Update()
                    ' Refresh the destination folder
                    targetItem.Refresh(True)
                End If
            End If
        End If

        ' The dialog is hidden and closed on every path that got past the token check. The method
        ' returns True even when Paste reported an error.
        progressDialog.Visible = False
        progressDialog.Close()
        System.Windows.Forms.Application.DoEvents()

        Return True

    End Function

    ''' <summary>
    ''' Caches the selection on the form (source control, remote items, tree nodes and cut flag) so
    ''' a later paste in either pane knows what to use. A protected item anywhere in the selection
    ''' aborts before anything is cached. With doRemoteCopy, as the context menu passes, the items
    ''' are also marked on the server through CutItems or CopyItems, the first step that
    ''' DoRemotePaste completes.
    ''' </summary>
    Public Overrides Function CopySelectedNode(ByVal isCut As Boolean, Optional ByVal doRemoteCopy As Boolean = False) As Boolean
        Dim selectedFileCount As Integer = 0
        Dim selectedFolderCount As Integer = 0
        Dim fileCount As Integer = 0
        Dim folderCount As Integer = 0
        Dim selectedVirtualItemCount As Integer = 0
        Dim isSameFolder As Boolean = False
        Dim token As String
        Dim myMELRATO As New MELRATO

        Dim targetSelection As List(Of IBrowserTreeItem) = GetSelectionList("", _
                fileCount, _
                folderCount, _
                selectedFileCount, selectedFolderCount, _
                isSameFolder, True, False)

        Dim itemList As New List(Of AlneTro.MelraTo.Item)

        For Each targetNode As IBrowserTreeItem In targetSelection
            If targetNode.IsProtectedItem = True Then
                MessageBox.Show("The Copy/Cut operation is not valid for Drives or UserVolumes. Please change the selection and try again!")
                Return False
            End If
            itemList.Add(targetNode.MelratoItem)
        Next

        ' cache the copied or cut selection for paste boards
        CType(Me.ParentForm, FileBrowserForm).SetCopySelection(Me, Nothing, itemList.ToArray, targetSelection.ToArray, isCut)

        ' Without a token the form's cache stays set but no server marking happens, and False is
        ' returned.
        If doRemoteCopy = True Then
            token = FAGlobalStore.VerifyCurrentToken()
            If String.IsNullOrEmpty(token) = True Then
                Return False
            End If
            Dim messageString As String = Nothing

            ' Make the appropriate MELRATO call
            If isCut = True Then
                Dim itemsToCut As New List(Of AlneTro.MelraTo.ItemToCut)
                For Each targetNode As IBrowserTreeItem In targetSelection
                    Dim copySourceItem As New AlneTro.MelraTo.ItemToCut
                    ' The server path of each item is its MelratoItem Path followed directly by
                    ' its Name; Type is passed through unchanged.
                    copySourceItem.Path = targetNode.MelratoItem.Path & targetNode.MelratoItem.Name
                    copySourceItem.Type = targetNode.MelratoItem.Type
                    itemsToCut.Add(copySourceItem)
                Next
                Dim myResult As AlneTro.MelraTo.CutItemsResult = myMELRATO.CutItems(token, itemsToCut.ToArray)
                messageString = myResult.ErrorMessage
            Else
                Dim itemsToCopy As New List(Of AlneTro.MelraTo.ItemToCopy)
                For Each targetNode As IBrowserTreeItem In targetSelection
                    Dim copySourceItem As New AlneTro.MelraTo.ItemToCopy
                    copySourceItem.Path = targetNode.MelratoItem.Path & targetNode.MelratoItem.Name
                    copySourceItem.Type = targetNode.MelratoItem.Type
                    itemsToCopy.Add(copySourceItem)
                Next
                Dim myResult As AlneTro.MelraTo.CopyItemsResult = myMELRATO.CopyItems(token, itemsToCopy.ToArray)
                messageString = myResult.ErrorMessage
            End If

            ' A server error is only displayed. The selection stays cached on the form and True is
            ' still returned.
            If String.IsNullOrEmpty(messageString) = False Then
                MessageBox.Show(messageString)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Copies or moves srcFiles into targetDir entirely on the server, using one MELRATO instance
    ''' for both steps: CopyItems when isCopy is True or CutItems otherwise, then Paste to
    ''' targetDir.Path. Note that isCopy runs opposite to the isCut flag used elsewhere in this
    ''' class. A missing token returns silently; a marking error is shown and stops before Paste.
    ''' </summary>
    Public Overrides Sub CopyBrowserTreeItems(ByVal isCopy As Boolean, ByVal srcFiles As IBrowserTreeItem(), ByVal targetDir As IBrowserTreeItem)
        Dim token As String = RenvaTia.Desktop.AlneTro.FAGlobalStore.VerifyCurrentToken()
        If String.IsNullOrEmpty(token) Then
            Return
        End If

        ' The MELRATO object is used to do both the initial "markupItem" and then the "move" operation
        Dim myMelrato As New MELRATO

        ' Make the appropriate MELRATO call
        Dim messageString As String = Nothing
        If isCopy = True Then
            Dim itemsToCopy As New List(Of ItemToCopy)
            For Each targetNode As IBrowserTreeItem In srcFiles
                Dim copySourceItem As New AlneTro.MelraTo.ItemToCopy
                copySourceItem.Path = targetNode.MelratoItem.Path & targetNode.MelratoItem.Name
                copySourceItem.Type = targetNode.MelratoItem.Type
                itemsToCopy.Add(copySourceItem)
            Next
            Dim myResult As AlneTro.MelraTo.CopyItemsResult = myMelrato.CopyItems(token, itemsToCopy.ToArray)
            messageString = myResult.ErrorMessage
        Else
            Dim itemsToCut As New List(Of ItemToCut)
            For Each targetNode As IBrowserTreeItem In srcFiles
                Dim copySourceItem As New AlneTro.MelraTo.ItemToCut
                copySourceItem.Path = targetNode.MelratoItem.Path & targetNode.MelratoItem.Name
                copySourceItem.Type = targetNode.MelratoItem.Type
                itemsToCut.Add(copySourceItem)
            Next
            Dim myResult As AlneTro.MelraTo.CutItemsResult = myMelrato.CutItems(token, itemsToCut.ToArray)
            messageString = myResult.ErrorMessage
        End If
        If String.IsNullOrEmpty(messageString) = False Then
            MessageBox.Show(messageString)
            Return
        End If

        Dim progressDialog As DeleteProgressDialog = New DeleteProgressDialog
        If isCopy = True Then
            progressDialog.Text = "Remote Copy is in progress, please wait..."
            progressDialog.CurrentFile = "Copying current selection"
        Else
            progressDialog.Text = "Remote Move is in progress, please wait..."
            progressDialog.CurrentFile = "Moving current selection"
        End If
        progressDialog.Path = "Destination: " & targetDir.Path
        progressDialog.ProgressValue = -1
        progressDialog.TimeRemaining = ""
        progressDialog.Show(Me.ParentForm)
        progressDialog.Update()
        System.Windows.Forms.Application.DoEvents()

        Me.Cursor = Cursors.WaitCursor
        Dim moveResult As PasteResult = Nothing
        Try
            moveResult = myMelrato.Paste(token, targetDir.Path)
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' As in DoRemotePaste, an exception from Paste leaves moveResult Nothing and nothing is
        ' reported. After a successful move RefreshViewer runs; after a copy only the dialog text
        ' changes.
        If moveResult Is Nothing = False Then
            If String.IsNullOrEmpty(moveResult.ErrorMessage) = False Then
                MessageBox.Show(moveResult.ErrorMessage)
            Else
                If isCopy = False Then
                    progressDialog.Text = "Remote Move completed updating display..."
                    progressDialog.Update()
                    RefreshViewer()
                Else
                    progressDialog.Text = String.Concat("Remote Copy completed reloading ", targetDir.Path)
                    progressDialog.Update()
                End If
            End If
        End If

        progressDialog.Visible = False
        progressDialog.Close()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Treats folders like a double-click and files as downloads. An already expanded folder is
    ''' refreshed and a collapsed one is expanded. The cast to RemoteFolderTreeItem and any failure
    ''' inside it are caught per item, so one bad node does not stop the rest. All selected files
    ''' are downloaded together in a single DownloadFiles call.
    ''' </summary>
    Public Overrides Function OpenSelectedNodes() As Boolean
        ' Collect selected count for download
        Dim selectedFileCount As Integer = 0
        Dim selectedFolderCount As Integer = 0
        Dim fileCount As Integer = 0
        Dim folderCount As Integer = 0
        Dim selectedVirtualItemCount As Integer = 0
        Dim isSameFolder As Boolean = False

        Dim selectedItems As List(Of IBrowserTreeItem) = GetSelectionList("", _
                         fileCount, _
                         folderCount, _
                         selectedFileCount, selectedFolderCount, _
                         isSameFolder, True, False)

        Dim downloadItems As New List(Of IBrowserTreeItem)
        ' Get a list of remote download files
        For Each browserItem As IBrowserTreeItem In selectedItems
            Try
                If browserItem.IsFolder = True Then
                    ' "Open" will treat a folder just like a doubleclick
                    Dim virtualRow As Row = CType(browserItem, RemoteFolderTreeItem).VirtualTreeRow
                    If virtualRow.Expanded = True Then
                        RefreshNode(browserItem, True)
                    Else
                        virtualRow.Expand()
                    End If
                Else
                    downloadItems.Add(browserItem)
                End If
            Catch ex As Exception

            End Try
        Next

        If downloadItems.Count > 0 Then
            ' Iterate through the items to download and create the appropriate downloads
            Dim newItems As New List(Of DownloadFileItem)
            ' GetFolderPath returns an empty string when the Personal folder does not exist on
            ' this machine; in that case the Desktop folder is used instead.
            Dim localPersonalFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ' Set this one as the "root" download folder
            If String.IsNullOrEmpty(localPersonalFolder) Then
                localPersonalFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            For Each newItem As IBrowserTreeItem In downloadItems
                ' Items without a MelratoItem have nothing to download and are skipped.
                If newItem.MelratoItem Is Nothing Then
                    Continue For
                End If
                Dim newDownloadItem As New DownloadFileItem(newItem.MelratoItem, _
                                                            Nothing)
                newItems.Add(newDownloadItem)
            Next
            Dim ds As DirectoryInfo = Nothing
            ' The DirectoryInfo constructor throws on an empty or malformed path. That failure is
            ' reported as an unopenable destination and no download starts.
            Try
                ds = New DirectoryInfo(localPersonalFolder)
            Catch ex As Exception

            End Try
            If ds Is Nothing Then
                MessageBox.Show("Could not open destination folder " & localPersonalFolder & "!")
                Return False
            End If
            FAGlobalStore.DownloadFiles(newItems.ToArray, ds, _
                                 New DownloadProgressForm, Nothing, True, _
                                 False, Nothing)
            CType(Me.ParentForm, FileBrowserForm).UpdateToolbar()
        End If

    End Function

    ''' <summary>
    ''' Copy and Cut from the context menu always mark the items on the server immediately
    ''' (doRemoteCopy True), in addition to caching them on the form.
    ''' </summary>
    Private Sub rctxMenu_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Copy.Click
        CopySelectedNode(False, True)
    End Sub

    Private Sub rctxMenu_Cut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Cut.Click
        CopySelectedNode(True, True)
    End Sub

    Private Sub rctxMenu_Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Paste.Click
        PasteToSelectedNode()
    End Sub

    ''' <summary>
    ''' Runs PerformDelete on top of DeleteWorkerBase, which supplies TreeItems,
    ''' CancellationPending, ReportProgress and AsyncOperation. Its only result is one ItemDeleted
    ''' event carrying the items actually removed and the combined error text.
    ''' </summary>
    Public Class DeleteWorker
        Inherits FileBrowserControl.DeleteWorkerBase

        Public Event ItemDeleted As RemoteItemDeletedEventHandler

        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal ownerForm As System.Windows.Forms.Form)
            MyBase.New(ownerForm)
        End Sub


        ''' <summary>
        ''' Flattens the selection with reverseDirection True, so every file and subfolder is
        ''' deleted before the folder that holds it. Items are deleted one server call at a time; a
        ''' failed item is recorded in err_Message and the loop moves on. Cancellation is checked
        ''' before each item, and items deleted before a cancel are still reported.
        ''' </summary>
        Protected Overrides Sub PerformDelete()
            Dim err_Message As New System.Text.StringBuilder
            Dim recursiveItemsToDelete As New List(Of AlneTro.MelraTo.Item)

            For Each treeItem As IBrowserTreeItem In TreeItems
                CollectFileSystemInfoEntries(treeItem.MelratoItem, _
                            recursiveItemsToDelete, True)
            Next

            ' An empty flattened list returns without posting ItemDeleted, so no handler runs and
            ' the tree is left as it is.
            If recursiveItemsToDelete.Count < 1 Then
                ' We have nothing to do
                Exit Sub
            End If

            Dim startTime As DateTime = DateTime.Now
            Dim timeRemaining As System.Nullable(Of TimeSpan) = Nothing
            Dim myItem As AlneTro.MelraTo.Item
            Dim deletedItemCount As Integer

            Dim itemsDeleted As New List(Of AlneTro.MelraTo.Item)

            For Each myItem In recursiveItemsToDelete
                If CancellationPending Then
                    Exit For
                End If
                Trace.WriteLine(myItem.Path & myItem.Name)
                Dim fileName As String = String.Empty
                Dim displayPath As String = String.Empty
                fileName = myItem.Name
                displayPath = myItem.Path
                ' Percent complete is based on items finished so far: with 10 items and 4 done it
                ' reports CInt(4 / 10 * 100) = 40. Progress is reported before each delete and
                ' again after it, once the count has advanced.
                ReportProgress(fileName, String.Format("From '{0}'", displayPath), _
                               CInt(deletedItemCount / recursiveItemsToDelete.Count * 100), _
                               timeRemaining)
                Dim deleteResult As AlneTro.MelraTo.DeleteItemsResult = _
                    FAGlobalStore.DeleteItem(myItem, _
                                             Nothing)
                ' Update the "items deleted" with the result
                If deleteResult.Deleted = True Then
                    ' Only items with Deleted True go into itemsDeleted, and only those are later
                    ' removed from the tree.
                    itemsDeleted.Add(myItem)
                Else
                    err_Message.AppendFormat("Could not delete {0}:{1}{2}{3}", _
                                             displayPath, vbNewLine, deleteResult.ErrorMessage, vbNewLine)
                End If

                ' The count is advanced before the estimate below, so that division never divides
                ' by zero.
                deletedItemCount += 1

                ' Iteratively calculate the time remaining
                Dim timeNow As DateTime = DateTime.Now
                Dim elapsedTime As TimeSpan = timeNow.Subtract(startTime)
                Dim remainingCount As Integer = recursiveItemsToDelete.Count - deletedItemCount
                ' The estimate scales elapsed time by remaining over done: 10 items with 4 done in
                ' 8 s gives 6 / 4 * 8 s = 12 s. In VB, And binds tighter than Or, so the first
                ' value is set only when both the estimate and the elapsed time pass 5 s; after
                ' that, HasValue keeps it updating on every item.
                Dim interimTimeRemaining As New TimeSpan(CLng(remainingCount / deletedItemCount * elapsedTime.Ticks))
                ' Only set time remaining if we've been copying for > 5 seconds
                If interimTimeRemaining.TotalSeconds >= 5 And elapsedTime.TotalSeconds > 5 Or timeRemaining.HasValue Then
                    ' This is so we don't flicker the time remaining too much 
                    ' as we're copying, but still have an idea of where we are
                    timeRemaining = interimTimeRemaining
                End If

                ' Sleep enough to allow the UI to process - otherwise the dialog
                ' never gets a chance to paint!
                Thread.Sleep(100)

                ReportProgress(fileName, String.Format("From '{0}'", displayPath), _
                               CInt(deletedItemCount / recursiveItemsToDelete.Count * 100), _
                               timeRemaining)

            Next
            ' AsyncOperation.Post runs AsyncItemDeleted, and with it the ItemDeleted event, on the
            ' context the operation was created for rather than on the thread running this loop.
            ' That matters because the handler updates controls.
            AsyncOperation.Post(AddressOf AsyncItemDeleted, New RemoteItemDeletedEventArgs(itemsDeleted.ToArray, err_Message.ToString))
        End Sub

        Private Sub AsyncItemDeleted(ByVal userData As Object)
            ' An item has successfully been deleted by the calling thread!
            ReleaseOperation()
            RaiseEvent ItemDeleted(Me, CType(userData, RemoteItemDeletedEventArgs))
        End Sub

    End Class

    ''' <summary>
    ''' Carries a AlneTro.MelraTo.Item array and a combined error string, both exposed as Object, so handlers
    ''' cast them. Error_Message is an empty string when every item succeeded.
    ''' </summary>
    Public Class RemoteItemDeletedEventArgs : Inherits EventArgs
        Private _deletedItems As AlneTro.MelraTo.Item()
        Private _error_Message As String
        Public Sub New(ByVal items As AlneTro.MelraTo.Item(), ByVal err As String)
            _deletedItems = items
            _error_Message = err
        End Sub
        Public ReadOnly Property DeletedItems As Object
            Get
                Return _deletedItems
            End Get
        End Property
        Public ReadOnly Property Error_Message As Object
            Get
                Return _error_Message
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Signature of DeleteWorker.ItemDeleted; DeleteWorker_ItemDeleted matches it.
    ''' </summary>
    Public Delegate Sub RemoteItemDeletedEventHandler(ByVal sender As Object, ByVal e As RemoteItemDeletedEventArgs)

    ''' <summary>
    ''' Any folder in the selection stops the method with an error box. Selected files are gathered
    ''' into shareItems, and an item that throws while being checked is skipped. CreateLink passes
    ''' True and SendLink passes False.
    ''' </summary>
    Public Sub HandleLinks(ByVal createOnly As Boolean)
        Dim selectedFileCount As Integer = 0
        Dim selectedFolderCount As Integer = 0
        Dim fileCount As Integer = 0
        Dim folderCount As Integer = 0
        Dim selectedVirtualItemCount As Integer = 0
        Dim isSameFolder As Boolean = False

        Dim targetSelection As List(Of IBrowserTreeItem) = GetSelectionList("", _
                    fileCount, _
                    folderCount, _
                    selectedFileCount, selectedFolderCount, _
                    isSameFolder, True, False)

        Dim shareItems As New List(Of IBrowserTreeItem)

        For Each targetNode As IBrowserTreeItem In targetSelection
            Try
                If targetNode.IsFolder Then
                    MessageBox.Show(String.Format("Failed to create fileshare link: Folders cannot be linked, please reset your selection.", vbNewLine), FAGlobalStore.ApplicationTitle, _
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    shareItems.Add(targetNode)
                End If

            Catch ex As Exception
                Continue For
            End Try
        Next

    End Sub

    Private Sub rctxMenu_CreateLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_CreateLink.Click
        HandleLinks(True)
    End Sub

    Private Sub rctxMenu_SendLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_SendLink.Click
        HandleLinks(False)
    End Sub

    Private Sub rctxMenu_NewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_NewFolder.Click
        CreateNewFolderInSelectedNode()
    End Sub

    Private Sub rctxMenu_CheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_CheckAll.Click
        ' Check ALL selected nodes and their children
        CheckAllNodes()
    End Sub

    Private Sub rctxMenu_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Open.Click
        ' Handle the download
        OpenSelectedNodes()
    End Sub

    Private Sub rctxMenu_Rename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Rename.Click
        Rename_Selected_Node()
    End Sub

    Private Sub rctxMenu_Properties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Properties.Click
        GetFilePropertiesPanel()
    End Sub

    ''' <summary>
    ''' Recomputes the enabled states just before the menu appears, so they match the selection at
    ''' that moment.
    ''' </summary>
    Private Sub rctxMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles rctxMenu.Opening
        UpdateToolbar()
    End Sub

    ''' <summary>
    ''' Derives each command's Enabled flag from the counts GetSelectionList reports. The
    ''' Is...Enabled overrides read these flags, so the form's toolbar reflects whatever this method
    ''' last computed. Example: with fileCount and selectedFileCount both 2 and both folder counts
    ''' 0, Delete, Copy, Cut, Open, Fax and both link items are enabled. New Folder, Rename and
    ''' Properties are disabled, because two items are selected rather than one.
    ''' </summary>
    Public Overrides Sub UpdateToolbar()
        ' Collect selected count for download
        Dim selectedFileCount As Integer = 0
        Dim selectedFolderCount As Integer = 0
        Dim fileCount As Integer = 0
        Dim folderCount As Integer = 0
        Dim selectedVirtualItemCount As Integer = 0
        Dim isSameFolder As Boolean = False
        Dim totalItemCount As Integer = 0

        Dim targetSelection As List(Of IBrowserTreeItem) = GetSelectionList("", _
                    fileCount, _
                    folderCount, _
                    selectedFileCount, selectedFolderCount, _
                    isSameFolder, True, False)
        ' A Nothing list leaves totalItemCount at 0, which disables Delete, Copy and Cut.
        If Not targetSelection Is Nothing Then
            totalItemCount = targetSelection.Count
        End If
        If totalItemCount > 0 Then
            rctxMenu_Delete.Enabled = True
            rctxMenu_Copy.Enabled = True
            rctxMenu_Cut.Enabled = True
        Else
            rctxMenu_Delete.Enabled = False
            rctxMenu_Copy.Enabled = False
            rctxMenu_Cut.Enabled = False
        End If

        ' New folder needs exactly one selected entry, and it must be a folder.
        If selectedFolderCount = 1 AndAlso totalItemCount = 1 Then
            rctxMenu_NewFolder.Enabled = True
        Else
            rctxMenu_NewFolder.Enabled = False
        End If
        ' Enable <Open> only when files and no folders are chosen
        If folderCount = 0 AndAlso fileCount > 0 Then
            rctxMenu_Open.Enabled = True
        Else
            rctxMenu_Open.Enabled = False
        End If
        ' Enable rename IFF 1 item is selected (folder or item)
        If selectedFileCount + selectedFolderCount = 1 Then
            rctxMenu_Rename.Enabled = True
            rctxMenu_Properties.Enabled = True
        Else
            rctxMenu_Rename.Enabled = False
            rctxMenu_Properties.Enabled = False

        End If

        ' Fax and both link items share one rule: at least one file and no folders.
        rctxMenu_Fax.Enabled = fileCount >= 1 AndAlso folderCount = 0
        rctxMenu_CreateLink.Enabled = rctxMenu_Fax.Enabled
        rctxMenu_SendLink.Enabled = rctxMenu_Fax.Enabled

        ' Enable the download if there are selected files or selected folders
        rctxMenu_Download.Enabled = CType(Me.ParentForm, FileBrowserForm).IsDownloadEnabled()

        ' Paste needs copied items on the form and at least one selected folder to paste into.
        rctxMenu_Paste.Enabled = CType(Me.ParentForm, FileBrowserForm).HasCopiedItems AndAlso selectedFolderCount >= 1

    End Sub

    ''' <summary>
    ''' Every selected item must be a file of a faxable type; the first folder or unfaxable file
    ''' shows an error and no dialog opens. The paths are joined with "*" into one string for
    ''' FaxDialog, so two files give "pathA*pathB". An item that throws during the checks is
    ''' skipped.
    ''' </summary>
    Public Sub rctxMenu_Fax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Fax.Click
        Dim selectedFileCount As Integer = 0
        Dim selectedFolderCount As Integer = 0
        Dim fileCount As Integer = 0
        Dim folderCount As Integer = 0
        Dim selectedVirtualItemCount As Integer = 0
        Dim isSameFolder As Boolean = False
        Dim targetSelection As List(Of IBrowserTreeItem) = GetSelectionList("", _
                    fileCount, _
                    folderCount, _
                    selectedFileCount, selectedFolderCount, _
                    isSameFolder, True, False)

        Dim fileName As String = Nothing
        For Each browserItem As IBrowserTreeItem In targetSelection
            Try
                If browserItem.IsFolder Then
                    MessageBox.Show(String.Format("Failed to send fax: Folders cannot be faxed, please reset your selection.", vbNewLine), FAGlobalStore.ApplicationTitle, _
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    If FaxDialog.IsFaxableFile(browserItem.Name) = False Then
                        MessageBox.Show(String.Format("Failed to send fax:unknown file type.{0}You can fax any popular Office document type, PDF, web page or common image file type.", vbNewLine), FAGlobalStore.ApplicationTitle, _
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                    If fileName Is Nothing Then
                        fileName = browserItem.Path
                    Else
                        fileName &= "*" & browserItem.Path
                    End If

                End If
            Catch ex As Exception
                Continue For
            End Try
        Next

        ' No dialog opens when nothing was collected, for example when the selection is empty.
        If String.IsNullOrEmpty(fileName) = False Then
            Dim pad As New FaxDialog(fileName)
            ' ShowDialog is modal, so Dispose runs only after the user closes the dialog.
            pad.ShowDialog()
            pad.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' These overrides compute nothing themselves; they return the state set by the last
    ''' UpdateToolbar call.
    ''' </summary>
    Public Overrides Function IsNewFolderEnabled() As Boolean
        Return rctxMenu_NewFolder.Enabled
    End Function
    Public Overrides Function IsCopyEnabled() As Boolean
        Return rctxMenu_Copy.Enabled
    End Function
    Public Overrides Function IsCutEnabled() As Boolean
        Return rctxMenu_Cut.Enabled
    End Function
    Public Overrides Function IsPasteEnabled() As Boolean
        Return rctxMenu_Paste.Enabled
    End Function
    Public Overrides Function IsFaxEnabled() As Boolean
        Return rctxMenu_Fax.Enabled
    End Function
    Public Overrides Function IsDeleteEnabled() As Boolean
        Return rctxMenu_Delete.Enabled
    End Function
    Public Overrides Function IsRenameEnabled() As Boolean
        Return rctxMenu_Rename.Enabled
    End Function
    Public Overrides Function IsPropertiesEnabled() As Boolean
        Return rctxMenu_Properties.Enabled
    End Function
    Public Overrides Function IsOpenEnabled() As Boolean
        Return rctxMenu_Open.Enabled
    End Function

    Private Sub rctxMenu_Refresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rctxMenu_Refresh.Click
        ' Exceptions from the refresh are swallowed, and the Finally restores the cursor either
        ' way.
        Me.Cursor = Cursors.WaitCursor
        Try
            RefreshSelectedNode()
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
