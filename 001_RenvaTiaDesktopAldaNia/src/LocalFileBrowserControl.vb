' Implements the local-disk side of a two-pane file browser: a tree of drives, folders and files
' that the user can open, rename, create folders in, copy, cut, paste, delete, upload, fax or
' share as links. Context menu clicks lead to the overridden browser operations, and UpdateToolbar
' recomputes which menu entries are enabled each time the menu opens; the Is...Enabled queries
' then report that state. Copy and cut only record paths and tree nodes on the parent
' FileBrowserForm. A later paste reads them back and either copies on disk, when the source was
' this control, or starts a download from the remote pane. Deletions here go through the nested
' DeleteWorker, which orders each folder after its files and subfolders so the folder is empty
' when it is removed.
Imports System.ComponentModel
Imports System.IO

Imports RenvaTia.Desktop.AlneTro
Imports RenvaTia.Desktop.AlneTro.MelraTo
Imports RenvaTia.Desktop.AlneTro.FaStoreApi

Public Class LocalFileBrowserControl
    Inherits RenvaTia.Desktop.AldaNia.FileBrowserControl

    ''' <summary>
    ''' Root of the tree, created on first use. It is declared WithEvents so that
    ''' rootItem_CheckStateChanged receives its CheckStateChanged events once it is assigned.
    ''' </summary>
    Private WithEvents rootItem As LocalComputerTreeItem = Nothing

#Region "BrowserControlImplementation"

    'Populate treeview with Drives
    Protected Overrides Function LoadRootItem() As IBrowserTreeItem
        ' The root item is built only on the first call and the same instance is returned
        ' afterwards, so check-state events stay wired to one object.
        If rootItem Is Nothing Then
            rootItem = New LocalComputerTreeItem(Me)    ' This is now an owner of tree
        End If
        Return rootItem
    End Function
    ''' <summary>
    ''' The base handler runs first. A right-button release then opens the context menu at the
    ''' pointer position, in the coordinates of the control that raised the event.
    ''' </summary>
    Protected Overrides Sub filesTreeControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Call MyBase.filesTreeControl_MouseUp(sender, e)

        '
        ' Pop up the context menu if this is a right button mouse up
        '
        If e.Button = Windows.Forms.MouseButtons.Right Then Call Me.ctxMenu.Show(DirectCast(sender, Control), e.Location)

    End Sub

    ' Create a new folder under this selected item
    Protected Overrides Function CreateNewFolderWithName(ByVal newFolderName As String, ByVal parentItem As IBrowserTreeItem) As IBrowserTreeItem
        Dim newFolderTreeItem As IBrowserTreeItem = Nothing
        Dim newFolder As String = Nothing
        ' A missing parent or name only writes a trace line and returns Nothing; no folder is
        ' created and the user sees no message.
        If parentItem Is Nothing Then
            Diagnostics.Trace.WriteLine("No parent item, cannot create folder!")
            Return Nothing
        Else
            If newFolderName Is Nothing Then
                Diagnostics.Trace.WriteLine("No newFolderName, cannot create folder!")
                Return Nothing
            End If
        End If
        ' The new folder sits directly under the parent's path, e.g. parent "C:\data" and name
        ' "Reports" give "C:\data\Reports".
        newFolder = System.IO.Path.Combine(parentItem.Path, newFolderName)
        Dim newDirInfo As New System.IO.DirectoryInfo(newFolder)

        ' An existing folder of that name is reported to the user and Nothing is returned, so an
        ' existing directory is not wrapped as a new tree item.
        If newDirInfo.Exists Then
            Windows.Forms.MessageBox.Show(String.Format("The directory named '{0}' already exists.", newFolder), FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If

        ' CreateDirectory is not inside a Try, so an invalid name or a missing permission raises
        ' an exception to the caller. On success the returned DirectoryInfo is wrapped in a
        ' FolderTreeItem linked to the parent and to this control.
        Dim DirInfo As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(newFolder)
        newFolderTreeItem = New FolderTreeItem(DirInfo, parentItem, Me)
        Return newFolderTreeItem

    End Function

    ''' <summary>
    ''' Renames within the same parent folder: the new name is combined with the parent's path and
    ''' the item is moved there, e.g. "C:\data\old.txt" with newName "new.txt" becomes
    ''' "C:\data\new.txt". Returns False for an empty name, a missing item, or an item without a
    ''' parent such as the root.
    ''' </summary>
    Public Overrides Function RenameItem(ByVal item As IBrowserTreeItem, ByVal newName As String) As Boolean
        Dim success As Boolean = True
        Dim newPath As String

        If String.IsNullOrEmpty(newName) Then
            Return False
        End If
        GC.Collect()

        If item Is Nothing Then
            Return False
        End If
        If item.ParentItem Is Nothing Then
            Return False
        End If
        Try
            newPath = System.IO.Path.Combine(item.ParentItem.Path, newName)
            ' Only a FolderTreeItem is moved as a directory; every other item type is moved as a
            ' file. Success is confirmed by checking that the new path exists after the move.
            If TypeOf item Is FolderTreeItem Then
                System.IO.Directory.Move(item.Path, newPath)
                success = System.IO.Directory.Exists(newPath)
            Else
                System.IO.File.Move(item.Path, newPath)
                success = System.IO.File.Exists(newPath)
            End If
        Catch ex As Exception
            ' Any move failure, such as an existing target name or a file in use, is shown to the
            ' user and turns the result into False instead of propagating.
            MessageBox.Show("Failed to rename " & item.Path & "to " & newName & ": " & vbCrLf & ex.Message)
            success = False
        End Try

        Return success
    End Function


    '
    ' This must be overriden to return DeleteWorker for the local file delete functionality
    '
    Public Overrides Function Toolbar_Delete_Clicked() As Boolean
        ' Deletion of the selection is handed to the base class together with a DeleteWorker owned
        ' by the parent form, so the removal itself runs in PerformDelete below.
        DeleteSelectedItems(New DeleteWorker(Me.ParentForm))
    End Function

#Region "CutAndPaste"

    '
    ' Callback from the upload code after the upload (Move) was completed
    ' It deletes the local files if all uploaded files
    '
    Public Overrides Function CompleteCutOperation(ByVal worker As TransferWorker) As Boolean
        ' The generic worker is assigned straight to an UploadWorker variable, so this callback
        ' relies on being given an upload worker; another worker type would fail the conversion.
        Dim completedWorker As UploadWorker = worker
        Application.DoEvents()
        GC.Collect()
        ' The upload's source tree nodes go to DeleteItems with a new DeleteWorker, which removes
        ' the local originals to complete the move.
        DeleteItems(New DeleteWorker(DirectCast(Me.ParentForm, FileBrowserForm)), completedWorker.SourceTreeNodes, False)
    End Function

#End Region

#End Region

#Region "DeleteHelpers"

    '
    ' This reursively collects the directories and files from the given directory info
    ' to the list
    '
    Friend Shared Sub CollectFileSystemInfoEntries(ByVal treeItem As IBrowserTreeItem, ByVal listOfFileSystemInfo As List(Of FileSystemInfo), ByVal reverseDirection As Boolean)
        ' Dispatches on the tree item type. Folders are expanded through the DirectoryInfo
        ' overload, files are added once if they still exist on disk, and any other item type adds
        ' nothing.
        If TypeOf treeItem Is FolderTreeItem Then
            CollectFileSystemInfoEntries(DirectCast(treeItem, FolderTreeItem).DirectoryInfo, listOfFileSystemInfo, reverseDirection)
        ElseIf TypeOf treeItem Is FileTreeItem Then
            With DirectCast(treeItem, FileTreeItem)
                If .FileInfo.Exists And Not ListContainsFileItem(listOfFileSystemInfo, .FileInfo) Then
                    listOfFileSystemInfo.Add(.FileInfo)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Duplicate test by full path: scans the list and reports True at the first entry whose
    ''' FullName equals that of searchItem. Every add in the collectors goes through this check, so
    ''' a path appears at most once even when selected items overlap, e.g. a folder and a file
    ''' inside it.
    ''' </summary>
    Friend Shared Function ListContainsFileItem(ByVal listOfFiles As List(Of FileSystemInfo), ByVal searchItem As FileSystemInfo) As Boolean
        Dim foundItem As FileSystemInfo = Nothing
        For Each item As FileSystemInfo In listOfFiles
            If item.FullName = searchItem.FullName Then
                foundItem = item
                Exit For
            End If
        Next
        Return Not foundItem Is Nothing
    End Function
    ''' <summary>
    ''' Walks a directory tree into the list. With reverseDirection False the order is parent first,
    ''' a folder, its files, then its subfolders: A, A\a.txt, A\B, A\B\b.txt. With True the
    ''' subfolders are walked first and the folder is added after its files: A\B\b.txt, A\B,
    ''' A\a.txt, A, so each folder follows everything inside it.
    ''' </summary>
    Friend Shared Sub CollectFileSystemInfoEntries(ByVal folderInfo As DirectoryInfo, ByVal listOfFileSystemInfo As List(Of FileSystemInfo), ByVal reverseDirection As Boolean)
        Try
            Dim subFolders() As DirectoryInfo = folderInfo.GetDirectories

            ' In reverse order the recursion into subfolders has to happen before this folder's
            ' files and the folder itself are appended.
            If reverseDirection Then
                For Each subItem As DirectoryInfo In subFolders
                    CollectFileSystemInfoEntries(subItem, listOfFileSystemInfo, reverseDirection)
                Next
            ElseIf Not ListContainsFileItem(listOfFileSystemInfo, folderInfo) And folderInfo.Exists Then
                listOfFileSystemInfo.Add(folderInfo)
            End If

            Dim files() As FileInfo = folderInfo.GetFiles
            For Each FileItem As FileInfo In files
                If Not ListContainsFileItem(listOfFileSystemInfo, FileItem) And FileItem.Exists Then
                    listOfFileSystemInfo.Add(FileItem)
                End If
            Next

            ' Reverse order appends the folder only now, after its contents. Forward order
            ' recurses into the subfolders here because the folder was already added above.
            If reverseDirection Then
                If Not ListContainsFileItem(listOfFileSystemInfo, folderInfo) And folderInfo.Exists Then
                    listOfFileSystemInfo.Add(folderInfo)
                End If
            Else
                For Each subItem As DirectoryInfo In subFolders
                    CollectFileSystemInfoEntries(subItem, listOfFileSystemInfo, reverseDirection)
                Next
            End If
        Catch
            ' If listing subfolders or files fails, for example for lack of access, the folder
            ' itself is still added, so it stays in the list even though its contents could not be
            ' enumerated. Entries added before the failure remain in the list.
            If Not ListContainsFileItem(listOfFileSystemInfo, folderInfo) And folderInfo.Exists Then
                listOfFileSystemInfo.Add(folderInfo)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Any check state change reported by the root item is forwarded through OnCheckedItemsChanged
    ''' with empty arguments.
    ''' </summary>
    Private Sub rootItem_CheckStateChanged(ByVal sender As Object, ByVal e As CheckStateChangedEventArgs) Handles rootItem.CheckStateChanged
        OnCheckedItemsChanged(EventArgs.Empty)
    End Sub

#End Region

#Region "IBrowserControlButtons"

    Private Sub ctxMenu_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Properties.Click
        Call GetFilePropertiesPanel()
    End Sub
    Private Sub ctxMenu_Rename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxMenu_Rename.Click
        Call Rename_Selected_Node()
    End Sub

    Private Sub ctxMenu_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxMenu_Open.Click
        Call OpenSelectedNodes()
    End Sub

    Private Sub ctxMenu_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Edit.Click
    End Sub

    Private Sub ctxMenu_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Paste.Click
        Call PasteToSelectedNode()
    End Sub

    ''' <summary>
    ''' Copies the files of sourceDir into destDir. When fRecursive is set, it first recreates each
    ''' subfolder under destDir and copies into it, depth first. A file copy that fails, e.g. an
    ''' existing file while overWrite is False, is appended to errorbuffer and the loop continues.
    ''' Errors while listing or creating directories are not caught here and leave the method.
    ''' </summary>
    Private Sub RecursiveCopyFiles( _
        ByVal sourceDir As String, _
        ByVal destDir As String, _
        ByVal fRecursive As Boolean, _
        ByVal overWrite As Boolean, _
        ByVal errorbuffer As System.Text.StringBuilder)

        ' Both paths get a trailing separator so that plain concatenation with a child name below
        ' yields a valid path, e.g. "D:\dest" becomes "D:\dest\" and then "D:\dest\docs".
        If Not sourceDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then
            sourceDir = sourceDir & System.IO.Path.DirectorySeparatorChar
        End If

        If Not destDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then
            destDir = destDir & System.IO.Path.DirectorySeparatorChar
        End If

        ' Copy Files
        If fRecursive Then
            ' Here we do the recursion
            ' get each source directory
            Dim strDirs As String() = System.IO.Directory.GetDirectories(sourceDir)
            Dim i, j As Int32
            Dim dirName As String
            ' get positition in string of the last separator
            For i = 0 To strDirs.GetUpperBound(0)
                ' Takes the text after the last separator, so "C:\src\docs" gives "docs".
                j = strDirs(i).LastIndexOf(System.IO.Path.DirectorySeparatorChar)
                dirName = strDirs(i).Substring(j + 1, strDirs(i).Length - (j + 1))
                ' create the destination directory 
                System.IO.Directory.CreateDirectory(destDir + dirName)
                ' Recursively call this method to create subdirs.
                ' Do this for every source directory found
                RecursiveCopyFiles(strDirs(i), destDir + dirName, fRecursive, overWrite, errorbuffer)
            Next
        End If
        ' Get files from source directory
        Dim strFiles As String() = System.IO.Directory.GetFiles(sourceDir)
        Dim m, n As Int32
        Dim fileName As String
        For m = 0 To strFiles.GetUpperBound(0)
            ' The file name is the text after the last separator. For "C:\src\a.txt" the separator
            ' sits at index 6, so Substring(7, 12 - 7) gives "a.txt".
            n = strFiles(m).LastIndexOf(System.IO.Path.DirectorySeparatorChar)
            fileName = strFiles(m).Substring(n + 1, strFiles(m).Length - (n + 1))
            Try
                ' The destination is destDir plus the bare file name, and overWrite decides
                ' whether an existing file there is replaced.
                System.IO.File.Copy(strFiles(m), destDir + fileName, overWrite)
            Catch ex As Exception
                errorbuffer.AppendFormat("Could not copy {0}:{1}{2}{3}", strFiles(m), vbCrLf, ex.Message, vbCrLf)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Pastes whatever the parent form holds from the last copy or cut into a target folder. The
    ''' target is the selected item once the user confirms, or, with no selected item, the single
    ''' selected folder. If the copy came from this same control the files are copied on disk here;
    ''' otherwise the remote items are handed to the download code.
    ''' </summary>
    Public Overrides Function PasteToSelectedNode() As Boolean
        Dim currentTreeItem As IBrowserTreeItem
        Dim copiedRemoteSouces As AlneTro.MelraTo.Item()
        Dim downloadSources As List(Of DownloadFileItem)
        Dim numSelected As Integer = 0
        Dim numCheckedFiles As Integer = 0
        Dim numCheckedFolders As Integer = 0
        Dim numSelectedFolders As Integer = 0
        Dim numSelectedFiles As Integer = 0
        Dim pasteTargetsAreSelected As Boolean = False
        Dim pasteTargetList As List(Of IBrowserTreeItem)
        Dim targetPath As String = Nothing

        currentTreeItem = SelectedItem
        ' The counters given to GetSelectionList are the ones read below. numSelectedFolders
        ' decides which prompt is shown and whether a lone folder can serve as the target.
        pasteTargetList = GetSelectionList("", numSelected, numSelectedFolders, numCheckedFiles, numCheckedFolders, pasteTargetsAreSelected, True, False)

        Dim targetLocalSources As New List(Of String)
        Dim copyCountLocal As Integer = DirectCast(Me.ParentForm, FileBrowserForm).NumberOfCopiedLocalItems
        Dim copyCountRemote As Integer = DirectCast(Me.ParentForm, FileBrowserForm).NumberOfCopiedRemoteItems
        ' With nothing copied locally or remotely there is nothing to paste, so the method stops
        ' before any prompt.
        If (copyCountLocal + copyCountRemote) <= 0 Then
            Return False
        End If
        If Not currentTreeItem Is Nothing Then
            '
            ' Paste on current selection with a promt if the target is not selected
            '
            If numSelectedFolders > 1 Then
                Dim userQuestion As String = "Do you want to paste the contents of the clipboard into " & currentTreeItem.Path & "?"
                If MessageBox.Show(userQuestion, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then
                    Return False
                End If
            Else
                Dim userQuestion As String = Nothing
                Dim clipboardOperation As String = "copy"
                Dim clipboardContent As String = Nothing
                ' The prompt names the operation: "move" for a local cut, "copy" for a local copy,
                ' and "download" when only remote items are held. A single item is named directly,
                ' e.g. "Do you want to move C:\a.txt to D:\dest?"; several items are called the
                ' contents of the clipboard.
                If copyCountLocal > 0 Then
                    If DirectCast(Me.ParentForm, FileBrowserForm).CopiedSelectionIsCut Then clipboardOperation = "move"
                    If copyCountLocal = 1 Then clipboardContent = DirectCast(Me.ParentForm, FileBrowserForm).CopiedLocalSelection(0)

                Else
                    clipboardOperation = "download"
                    If copyCountRemote = 1 Then clipboardContent = DirectCast(Me.ParentForm, FileBrowserForm).CopiedRemoteSelection(0).Name
                End If
                If Not clipboardContent Is Nothing Then
                    userQuestion = String.Format("Do you want to {0} {1} to {2}?", clipboardOperation, clipboardContent, currentTreeItem.Path)
                Else
                    userQuestion = String.Format("Do you want to {0} the contents of the clipboard into {1}?", clipboardOperation, currentTreeItem.Path)
                End If
                If MessageBox.Show(userQuestion, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then
                    Return False
                End If
            End If

        ElseIf numSelectedFolders <> 1 Or pasteTargetList.Count <> 1 Then
            ' With no current item, paste needs exactly one selected folder and exactly one entry
            ' in the selection list; otherwise it is refused with a message.
            MessageBox.Show("Paste operation requires a single target folder selection")
            Return False

        Else ' Use default paste target if no current node is selected

            ' That one listed item becomes the paste target.
            currentTreeItem = pasteTargetList(0)

        End If
        targetPath = currentTreeItem.Path
        Dim browserControl As FileBrowserControl = DirectCast(Me.ParentForm, FileBrowserForm).CopiedBrowserControl

        If browserControl Is Nothing Then
            Return False
        End If
        ' The source control decides the route. A copy taken from this same control is a local
        ' disk copy, done right here in this block.
        If browserControl.Equals(Me) Then

            Dim errorbuffer As New System.Text.StringBuilder
            For Each sourceFile As String In DirectCast(Me.ParentForm, FileBrowserForm).CopiedLocalSelection
                ' A source whose parent folder equals the target would be copied onto itself, so
                ' it is skipped and reported, e.g. "C:\docs\a.txt" pasted into "C:\docs". The
                ' check is an exact string match of the two paths.
                If Not String.IsNullOrEmpty(IO.Path.GetDirectoryName(sourceFile)) Then
                    If IO.Path.GetDirectoryName(sourceFile).Equals(targetPath) Then
                        errorbuffer.AppendFormat("Could not copy {0}:{1}{2}{3}", sourceFile, vbCrLf, "The file canot be copied over itself", vbCrLf)
                        Continue For
                    End If
                End If
                ' Folders are recreated under the target with their own name and filled
                ' recursively with overwriting. Plain files are copied into the target with
                ' overwrite, replacing any file of the same name.
                If System.IO.Directory.Exists(sourceFile) Then
                    Dim targetFolderName As String = System.IO.Path.Combine(targetPath, System.IO.Path.GetFileName(sourceFile))
                    If Not System.IO.Directory.Exists(targetFolderName) Then
                        Try
                            System.IO.Directory.CreateDirectory(targetFolderName)
                        Catch ex As Exception
                            errorbuffer.AppendFormat("Could not create folder {0}:{1}{2}{3}", targetFolderName, vbCrLf, ex.Message, vbCrLf)
                        End Try

                    End If
                    RecursiveCopyFiles(sourceFile, targetFolderName, True, True, errorbuffer)
                Else
                    Try
                        System.IO.File.Copy(sourceFile, System.IO.Path.Combine(targetPath, System.IO.Path.GetFileName(sourceFile)), True)
                    Catch ex As Exception
                        errorbuffer.AppendFormat("Could not copy {0}:{1}{2}{3}", sourceFile, vbCrLf, ex.Message, vbCrLf)
                    End Try
                End If
            Next
            ' Errors are shown together after the loop. Only a cut with no recorded errors deletes
            ' the source nodes; if any copy failed, the originals are kept.
            If errorbuffer.Length > 0 Then
                MessageBox.Show(errorbuffer.ToString)
            ElseIf DirectCast(Me.ParentForm, FileBrowserForm).CopiedSelectionIsCut Then
                Application.DoEvents()
                GC.Collect()
                Dim nodesToDelete As IBrowserTreeItem() = DirectCast(Me.ParentForm, FileBrowserForm).CopiedBrowserNodes
                DeleteItems(New DeleteWorker(DirectCast(Me.ParentForm, FileBrowserForm)), nodesToDelete, False)
            End If
            ' The form's copy state and this control's selection are both cleared whether or not
            ' errors occurred.
            DirectCast(Me.ParentForm, FileBrowserForm).ClearCopySelections()
            ClearSelections(False, Nothing)
            Return True
        End If
        ' Otherwise the source is the remote pane; with no remote items held there is nothing to
        ' download and False is returned.
        copiedRemoteSouces = DirectCast(Me.ParentForm, FileBrowserForm).CopiedRemoteSelection
        If copiedRemoteSouces Is Nothing OrElse copiedRemoteSouces.Length < 1 Then
            Return False
        End If

        ' Copy item should have a parent folder as a target
        downloadSources = New List(Of DownloadFileItem)
        ' Each copied remote item becomes one DownloadFileItem, and they go to the downloader as
        ' one array.
        For Each sourceFile As AlneTro.MelraTo.Item In copiedRemoteSouces
            downloadSources.Add(New DownloadFileItem(sourceFile, Nothing))
        Next
        Dim DirInfo As System.IO.DirectoryInfo = Nothing
        ' The DirectoryInfo for the target is built inside a Try. If the constructor rejects the
        ' path, DirInfo stays Nothing and the paste ends with a message.
        Try
            DirInfo = New System.IO.DirectoryInfo(targetPath)
        Catch ex As Exception
        End Try
        If DirInfo Is Nothing Then
            MessageBox.Show("Could not open destination folder " & targetPath & "!")
            Return False
        End If
        ' The cut flag and the copied browser nodes are passed to DownloadFiles together with the
        ' items and a new DownloadProgressForm. This method reads no result from the call before
        ' it clears the form's copy state and the remote pane's selection.
        FAGlobalStore.DownloadFiles(downloadSources.ToArray, _
                                    DirInfo, _
                                    New DownloadProgressForm(), _
                                    Me, _
                                    False, _
                                    DirectCast(Me.ParentForm, FileBrowserForm).CopiedSelectionIsCut, _
                                    DirectCast(Me.ParentForm, FileBrowserForm).CopiedBrowserNodes)
        DirectCast(Me.ParentForm, FileBrowserForm).ClearCopySelections()
        DirectCast(Me.ParentForm, FileBrowserForm).remoteFileBrowserControl.ClearSelections(False, Nothing)
        DirectCast(Me.ParentForm, FileBrowserForm).UpdateToolbar()
        Return True
    End Function
    ''' <summary>
    ''' Copies the given tree items into targetDir on disk under the same rules as the local paste:
    ''' self-copies are skipped and reported, folders are copied recursively and files overwrite.
    ''' When isCopy is False and no error was recorded, the sources are deleted afterwards, which
    ''' turns the copy into a move. A null or empty source array or a null target does nothing.
    ''' </summary>
    Public Overrides Sub CopyBrowserTreeItems(ByVal isCopy As Boolean, ByVal srcFiles() As IBrowserTreeItem, ByVal targetDir As IBrowserTreeItem)
        If srcFiles Is Nothing Then Exit Sub
        If targetDir Is Nothing Then Exit Sub
        If srcFiles.Length < 1 Then Exit Sub
        Dim errorbuffer As New System.Text.StringBuilder
        For Each sourceFile As IBrowserTreeItem In srcFiles
            If Not String.IsNullOrEmpty(sourceFile.Path) Then
                If IO.Path.GetDirectoryName(sourceFile.Path).Equals(targetDir.Path) Then
                    errorbuffer.AppendFormat("Could not copy {0}:{1}{2}{3}", sourceFile, vbCrLf, "The file canot be copied over itself", vbCrLf)
                    Continue For
                End If
            End If
            If System.IO.Directory.Exists(sourceFile.Path) Then
                Dim targetFolderName As String = System.IO.Path.Combine(targetDir.Path, System.IO.Path.GetFileName(sourceFile.Path))
                If Not System.IO.Directory.Exists(targetFolderName) Then
                    Try
                        System.IO.Directory.CreateDirectory(targetFolderName)
                    Catch ex As Exception
                        errorbuffer.AppendFormat("Could not create folder {0}:{1}{2}{3}", targetFolderName, vbCrLf, ex.Message, vbCrLf)
                    End Try

                End If
                RecursiveCopyFiles(sourceFile.Path, targetFolderName, True, True, errorbuffer)
            Else
                Try
                    System.IO.File.Copy(sourceFile.Path, System.IO.Path.Combine(targetDir.Path, System.IO.Path.GetFileName(sourceFile.Path)), True)
                Catch ex As Exception
                    errorbuffer.AppendFormat("Could not copy {0}:{1}{2}{3}", sourceFile, vbCrLf, ex.Message, vbCrLf)
                End Try
            End If
        Next
        ' The target is refreshed before any deletion so its tree shows the newly copied entries.
        targetDir.Refresh(True)
        If errorbuffer.Length > 0 Then
            MessageBox.Show(errorbuffer.ToString)
        ElseIf Not isCopy Then
            Application.DoEvents()
            GC.Collect()
            DeleteItems(New DeleteWorker(DirectCast(Me.ParentForm, FileBrowserForm)), srcFiles, False)
        End If

    End Sub

    ''' <summary>
    ''' Records the checked items on the form as the copy selection, marked as a cut when isCut is
    ''' set. No file is touched here; PasteToSelectedNode later reads the paths and nodes back from
    ''' the form.
    ''' </summary>
    Public Overrides Function CopySelectedNode(ByVal isCut As Boolean, Optional ByVal doRemoteCopy As Boolean = False) As Boolean
        Dim numSelected As Integer = 0
        Dim numSelectedFolders As Integer = 0
        Dim numCheckedFolders As Integer = 0
        Dim numCheckedFiles As Integer = 0
        Dim checkedNodesAreSelected As Boolean = False
        Dim checkedItems As List(Of IBrowserTreeItem) = GetSelectionList("", numSelected, numSelectedFolders, numCheckedFiles, numCheckedFolders, checkedNodesAreSelected, True, False)
        Dim checkedPaths As New List(Of String)
        For Each item As IBrowserTreeItem In checkedItems
            ' 5/14 - disqualify drives from cut/copy operations
            If item.IsProtectedItem = True Then
                ' One protected item anywhere in the selection cancels the whole operation, and
                ' the copy selection the form already holds is left as it was.
                MessageBox.Show("The Cut/Copy operation is not valid for Drives. Please change the selection and try again!")
                Return False
            End If
            checkedPaths.Add(item.Path)
        Next

        ' An empty selection only beeps and leaves the form's copy selection unchanged.
        If checkedItems.Count < 1 Then
            Beep()
            Return False
        Else
            ' This control is named as the source and no remote items are passed.
            ' PasteToSelectedNode compares against that source to choose a local copy.
            DirectCast(Me.ParentForm, FileBrowserForm).SetCopySelection(Me, checkedPaths.ToArray, Nothing, checkedItems.ToArray, isCut)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Opens the items returned by GetSelectionList through FAGlobalStore.OpenLocalFiles, which
    ''' receives only paths.
    ''' </summary>
    Public Overrides Function OpenSelectedNodes() As Boolean
        '
        ' Display opening files according to MIME types
        '
        Dim selectedItems As List(Of IBrowserTreeItem)
        Dim numSelected As Integer
        Dim numSelectedFolders As Integer
        Dim numSelectedFiles As Integer
        Dim checkedNodesAreSelected As Boolean

        Dim numCheckedFiles As Integer = 0
        Dim numCheckedFolders As Integer = 0
        numSelected = 0
        numSelectedFiles = 0
        numSelectedFolders = 0
        checkedNodesAreSelected = False
        numCheckedFiles = 0
        numCheckedFolders = 0


        selectedItems = GetSelectionList("", numSelected, numSelectedFolders, numCheckedFiles, numCheckedFolders, checkedNodesAreSelected, True, False)
        If Not selectedItems Is Nothing Then
            numSelectedFiles = selectedItems.Count
        End If


        Dim selectedNodePaths As New List(Of String)
        For Each selectedNode As IBrowserTreeItem In selectedItems
            ' Folders are handed to the opener one at a time. Files are gathered and opened
            ' together in one call below.
            If selectedNode.IsFolder Then
                FAGlobalStore.OpenLocalFiles({selectedNode.Path})
            Else
                selectedNodePaths.Add(selectedNode.Path)
            End If
        Next

        ' The combined call is made only when at least one file was selected, so a selection of
        ' folders alone makes no call with an empty array.
        If selectedNodePaths.Count > 0 Then
            FAGlobalStore.OpenLocalFiles(selectedNodePaths.ToArray)
        End If

    End Function

    ''' <summary>
    ''' Copy and Cut share CopySelectedNode and differ only in the isCut flag.
    ''' </summary>
    Private Sub ctxMenu_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Copy.Click
        Call CopySelectedNode(False)
    End Sub

    Private Sub ctxMenu_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Cut.Click
        Call CopySelectedNode(True)
    End Sub

    Private Sub ctxMenu_Upload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Upload.Click
        ' Upload is handled by the parent form, not by this control.
        DirectCast(Me.ParentForm, FileBrowserForm).UploadSelectedFiles()
    End Sub

    Private Sub ctxMenu_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Delete.Click
        Call Toolbar_Delete_Clicked()
    End Sub

    Private Sub ctxMenu_NewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_NewFolder.Click
        Call CreateNewFolderInSelectedNode()
    End Sub

    ''' <summary>
    ''' The menu state is recomputed every time the context menu opens, so the enabled entries match
    ''' the selection at that moment.
    ''' </summary>
    Private Sub ctxMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxMenu.Opening
        UpdateToolbar()
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the context menu entries from the current selection. With nothing
    ''' checked, all entries are disabled, including Paste and New Folder. With one checked file,
    ''' for example, Copy, Cut, Delete, Open, Properties and Rename are on, New Folder is off, and
    ''' Paste is off because no folder is checked.
    ''' </summary>
    Public Overrides Sub UpdateToolbar()
        Dim numSelected As Integer = 0
        Dim numSelectedFolders As Integer = 0
        Dim numCheckedFolders As Integer = 0
        Dim numCheckedFiles As Integer = 0
        Dim numCheckedItems As Integer = 0
        Dim checkedNodesAreSelected As Boolean = False
        '
        ' Enable/disable context menymenu items
        '
        Dim checkedItems As List(Of IBrowserTreeItem) = GetSelectionList("", numSelected, numSelectedFolders, numCheckedFiles, numCheckedFolders, checkedNodesAreSelected, True, False)
        If Not checkedItems Is Nothing Then
            numCheckedItems = checkedItems.Count
        End If

        If numCheckedItems < 1 Then

            ctxMenu_Copy.Enabled = False
            ctxMenu_Cut.Enabled = False
            ctxMenu_Delete.Enabled = False
            ctxMenu_Edit.Enabled = False
            ctxMenu_Open.Enabled = False
            ctxMenu_Properties.Enabled = False
            ctxMenu_Upload.Enabled = False
            ctxMenu_Fax.Enabled = False
            ctxMenu_CreateLink.Enabled = False
            ctxMenu_SendLink.Enabled = False
            ctxMenu_Properties.Enabled = False
            ctxMenu_Rename.Enabled = False
            ctxMenu_NewFolder.Enabled = False
            ctxMenu_Paste.Enabled = False

        Else
            ctxMenu_Copy.Enabled = True
            ctxMenu_Cut.Enabled = True
            ctxMenu_Delete.Enabled = True
            ctxMenu_Edit.Enabled = True
            ctxMenu_Open.Enabled = True
            ctxMenu_Upload.Enabled = True
            ' Fax, Create Link and Send Link share one rule: at least one selected item and no
            ' selected folder.
            ctxMenu_Fax.Enabled = (numSelected >= 1 AndAlso numSelectedFolders = 0)
            ctxMenu_CreateLink.Enabled = ctxMenu_Fax.Enabled
            ctxMenu_SendLink.Enabled = ctxMenu_Fax.Enabled

            ' Properties and Rename need exactly one checked item, file or folder. New Folder
            ' needs that single item to be a folder.
            ctxMenu_Properties.Enabled = (numCheckedFiles + numCheckedFolders) = 1
            ctxMenu_Rename.Enabled = ctxMenu_Properties.Enabled
            ctxMenu_NewFolder.Enabled = (numCheckedFolders = 1 AndAlso numCheckedItems = 1)
            ' Paste needs copied items on the form and at least one checked folder as the target.
            ctxMenu_Paste.Enabled = (DirectCast(Me.ParentForm, FileBrowserForm).HasCopiedItems AndAlso (numCheckedFolders >= 1))

            ' Upload was set to True above and is then replaced by the form's own upload
            ' availability.
            ctxMenu_Upload.Enabled = DirectCast(Me.ParentForm, FileBrowserForm).IsUploadEnabled
        End If
    End Sub
    Private Sub ctxMenu_View_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#Region "FaxOperations"

    ''' <summary>
    ''' Faxes one local file. The selection must be a single file, must exist as a file on disk, and
    ''' must pass FaxDialog.IsFaxableFile by its name; each failed check stops with a message and
    ''' nothing is sent.
    ''' </summary>
    Public Sub ctxMenu_Fax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ctxMenu_Fax.Click


        '
        ' Call Fax on a selected file item with a file selection constraint
        ' and error/warning notice in case of failure
        '
        Dim selectedFile As IBrowserTreeItem = GetSingleSelection(False, True, True, "Faxing requires a single file selection. Please review your selection and try again!")
        If selectedFile Is Nothing Then
            Exit Sub
        End If
        ' File.Exists is False for folders, drives and paths that vanished after the tree was
        ' built, which is what rules them out here.
        If Not IO.File.Exists(selectedFile.Path) Then
            MessageBox.Show("Failed to send fax: folders, directories or special files cannot be faxed.", FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not FaxDialog.IsFaxableFile(selectedFile.Name) Then
            MessageBox.Show(String.Format("Failed to send fax:unknown file type.{0}You can fax any popular Office document type, PDF, web page or common image file type.", vbCrLf), FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The file goes to FaxFile as a one-element upload array with a new UploadProgressForm.
        Dim uploadSources As New List(Of UploadFileItem)
        uploadSources.Add(New UploadFileItem(DirectCast(selectedFile, FileTreeItem).FileInfo))
        FAGlobalStore.FaxFile(uploadSources.ToArray, New UploadProgressForm())
    End Sub

#End Region

#Region "ContextMenuStatusMethods"
    ''' <summary>
    ''' These queries return the menu state last set by UpdateToolbar and do not recompute it.
    ''' </summary>
    Public Overrides Function IsNewFolderEnabled() As Boolean
        Return Me.ctxMenu_NewFolder.Enabled
    End Function
    Public Overrides Function IsCopyEnabled() As Boolean
        Return Me.ctxMenu_Copy.Enabled
    End Function

    Public Overrides Function IsCutEnabled() As Boolean
        Return Me.ctxMenu_Cut.Enabled
    End Function

    Public Overrides Function IsPasteEnabled() As Boolean
        Return Me.ctxMenu_Paste.Enabled
    End Function

    Public Overrides Function IsFaxEnabled() As Boolean
        Return Me.ctxMenu_Fax.Enabled
    End Function

    Public Overrides Function IsDeleteEnabled() As Boolean
        Return Me.ctxMenu_Delete.Enabled
    End Function

    Public Overrides Function IsRenameEnabled() As Boolean
        Return Me.ctxMenu_Rename.Enabled
    End Function

    Public Overrides Function IsPropertiesEnabled() As Boolean
        Return Me.ctxMenu_Properties.Enabled
    End Function

    Public Overrides Function IsOpenEnabled() As Boolean
        Return Me.ctxMenu_Open.Enabled
    End Function
#End Region

    ''' <summary>
    ''' Both link entries go through CreateSendFileshareLink; only the transfer type differs.
    ''' </summary>
    Private Sub ctxMenuCreateLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_CreateLink.Click
        CreateSendFileshareLink(TransferType.FileShare)
    End Sub

    Private Sub ctxMenuSendLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_SendLink.Click
        '
        ' FileShare SendLink=CreateLink+Notification
        '
        CreateSendFileshareLink(TransferType.SendShareLink)
    End Sub
    '
    ' This is a super set of file share features
    '
    Private Function CreateSendFileshareLink(ByVal UploadMode As TransferType) As Boolean
        ' Every checked item must be a non-drive path that exists as a file. The first item that
        ' fails aborts the whole operation with a message before anything is uploaded.
        Dim numSelected As Integer = 0
        Dim numSelectedFolders As Integer = 0
        Dim numCheckedFolders As Integer = 0
        Dim numCheckedFiles As Integer = 0
        Dim numSelectedFiles As Integer = 0
        Dim checkedNodesAreSelected As Boolean = False
        Dim checkedItems As List(Of IBrowserTreeItem) = GetSelectionList("", numSelected, numSelectedFolders, numCheckedFiles, numCheckedFolders, checkedNodesAreSelected, True, False)
        Dim uploadItems As New List(Of UploadFileItem)
        Dim uploadContent As String = Nothing
        For Each item As IBrowserTreeItem In checkedItems
            ' 6/1 - disqualify drives from link operations
            If item.IsProtectedItem = True Then
                MessageBox.Show("Create/Send link failed: This operation is not valid for Drives. Please change the selection and try again!")
                Return False
            End If
            If Not IO.File.Exists(item.Path) Then
                MessageBox.Show("Create/Send link failed: folders, directories or special files cannot be sent as a link.", FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            uploadItems.Add(New UploadFileItem(DirectCast(item, FileTreeItem).FileInfo))
        Next

        ' An empty selection beeps and returns False without opening any dialog.
        If uploadItems.Count < 1 Then
            Beep()
            Return False
        End If
        ' FileShare starts the link upload directly with a progress form. Any other mode, such as
        ' SendShareLink, goes to the application context's dialog with the mode passed through.
        If UploadMode = TransferType.FileShare Then
            ' Obtain the window handle for the progress form BEFORE it renders, and then force focus onto it
            Dim progressDialog As ProgressForm = New UploadProgressForm
            progressDialog.Focus()
            FAGlobalStore.GetLinkFiles(uploadItems.ToArray, Nothing, progressDialog)
        Else
            '
            ' this routes to a shareDialog which in turn calls UploadFilesGetLinkDialog at sharedialog.OK
            '
            FAAppContext.CurrentContext.UploadFilesGetAddDialog(uploadItems.ToArray, UploadMode)
        End If
        Return True
    End Function
#End Region

    Private Sub ctxMenu_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu_Refresh.Click
        RefreshSelectedNode()
    End Sub

    '
    ' Deletes local files and folders in the background
    '
    Public Class DeleteWorker
        Inherits FileBrowserControl.DeleteWorkerBase

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The owner form is passed to the base worker; the callers in this control pass the
        ''' browser's parent form.
        ''' </summary>
        Public Sub New(ByVal ownerForm As System.Windows.Forms.Form)
            MyBase.New(ownerForm)
        End Sub

        ''' <summary>
        ''' Deletes the collected entries one by one and reports progress before and after each.
        ''' Entries are gathered in reverse order, so each folder comes after its contents and can
        ''' be removed with the non-recursive Delete(False). If an entry inside a folder failed,
        ''' deleting that folder raises an error that is recorded without stopping the loop.
        ''' </summary>
        Protected Overrides Sub PerformDelete()
            Dim deletedCount As Integer
            Dim errorbuffer As New System.Text.StringBuilder
            Dim entriesToDelete As New List(Of FileSystemInfo)
            Dim startTime As DateTime
            Dim timeRemaining As Nullable(Of TimeSpan)

            ' Collect files before their folders
            For Each treeItem As IBrowserTreeItem In TreeItems
                LocalFileBrowserControl.CollectFileSystemInfoEntries(treeItem, entriesToDelete, True)
            Next
            startTime = DateTime.Now
            timeRemaining = Nothing
            ' Progress is the share of entries done, e.g. 3 of 8 deleted gives CInt(37.5), which
            ' rounds to 38 percent.
            For Each entry As Object In entriesToDelete
                Dim entryName As String = String.Empty
                Dim entryLocation As String = String.Empty
                ' A cancel request stops before the next entry. Entries already deleted stay
                ' deleted, and the collected errors are still posted.
                If CancellationPending Then
                    Exit For
                End If
                Try
                    If TypeOf entry Is FileInfo Then
                        With DirectCast(entry, FileInfo)
                            entryName = .Name
                            entryLocation = .FullName
                        End With
                    ElseIf TypeOf entry Is DirectoryInfo Then
                        ' For folders the name shown is the full path, and the location is the
                        ' parent folder's name.
                        With DirectCast(entry, DirectoryInfo)
                            entryName = .FullName
                            entryLocation = .Parent.Name
                        End With
                    End If
                    ' This report comes before the deletion, so it still shows the previous count.
                    ReportProgress(entryName, String.Format("From '{0}'", entryLocation), CInt(deletedCount / entriesToDelete.Count * 100), timeRemaining)
                    If TypeOf entry Is FileInfo Then
                        DirectCast(entry, FileInfo).Delete()
                    ElseIf TypeOf entry Is DirectoryInfo Then
                        DirectCast(entry, DirectoryInfo).Delete(False)
                    End If
                    deletedCount += 1
                    Dim elapsedTime As TimeSpan = DateTime.Now.Subtract(startTime)
                    Dim remainingCount As Integer = entriesToDelete.Count - deletedCount
                    ' Remaining time scales the elapsed time by remaining over deleted entries,
                    ' e.g. 10 of 40 deleted after 8 seconds gives 30 / 10 × 8 = 24 seconds.
                    Dim estimatedTime As New TimeSpan(CLng(remainingCount / deletedCount * elapsedTime.Ticks))
                    ' And binds tighter than Or. An estimate is therefore first shown only once
                    ' both it and the elapsed time pass 5 seconds, and from then on it is updated
                    ' after every entry.
                    If estimatedTime.TotalSeconds >= 5 And elapsedTime.TotalSeconds > 5 Or timeRemaining.HasValue Then
                        timeRemaining = estimatedTime
                    End If
                    ' Each entry waits 100 ms after its deletion, so deleting N entries takes at
                    ' least N tenths of a second.
                    System.Threading.Thread.Sleep(100)
                    ReportProgress(entryName, String.Format("From '{0}'", entryLocation), CInt(deletedCount / entriesToDelete.Count * 100), timeRemaining)
                Catch ex As Exception
                    ' A failed entry is recorded with its location, and the loop goes on to the
                    ' next entry.
                    errorbuffer.AppendFormat("Could not delete {0}:{1}{2}{3}", entryLocation, vbCrLf, ex.Message, vbCrLf)
                End Try
            Next
            ' The collected errors are posted through the worker's AsyncOperation, so
            ' AsyncItemDeleted sets ErrorString on that operation's synchronization context. An
            ' empty string means every attempted entry was deleted without an exception.
            AsyncOperation.Post(New System.Threading.SendOrPostCallback(AddressOf AsyncItemDeleted), errorbuffer.ToString)
        End Sub

        Private Sub AsyncItemDeleted(ByVal userData As Object)
            ErrorString = CStr(userData)
        End Sub
    End Class
End Class
