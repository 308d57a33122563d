' Runs a dialog for browsing a remote store of volumes and folders, collecting remote files into a
' download list and choosing a local target folder, which it exposes through SelectedFiles and
' TargetDirectory. Remote listings come from FAGlobalStore on two paths. Buttons, double-clicks
' and the constructor load synchronously through SelectRemoteFolder. Typing in the remote path box
' loads on a background thread, whose result is marshalled back through asyncOperation to
' PostLoadRemoteFolderResult. Both paths render through FillRemoteContentListView and update
' lastValidRemoteFolder, which seeds the remote browser and error recovery. Adding a folder
' expands it recursively into files, skipping duplicates, and ValidateDownload keeps the list
' buttons in step.
Imports RenvaTia.Desktop.AlneTro

Public Class DownloadDialog
    ''' <summary>
    ''' Created in the constructor and used only by background loads to post their results back to
    ''' the thread that built the form.
    ''' </summary>
    Private asyncOperation As System.ComponentModel.AsyncOperation = Nothing

    ''' <summary>
    ''' Last folder whose listing was shown successfully; "\" stands for the root, which lists
    ''' volumes instead of folder items.
    ''' </summary>
    Private lastValidRemoteFolder As String = "\"
    ''' <summary>
    ''' True only while the remote path box has focus, so text set in code (SelectRemoteFolder
    ''' writes the box) does not start a background load; only user typing does.
    ''' </summary>
    Private autoSelect As Boolean = False

    ''' <summary>
    ''' Each background load holds this lock for its whole run, and AsyncSelectRemoteFolder holds it
    ''' while replacing and starting the thread, so at most one load runs its body at a time.
    ''' </summary>
    Private lockObject As New Object

    ''' <summary>
    ''' The newest background load thread, or Nothing once that thread has finished and cleared it.
    ''' </summary>
    Private folderSelectionThread As System.Threading.Thread = Nothing

    ''' <summary>
    ''' Immutable pair that carries a loaded path and its items from the worker thread to the UI
    ''' thread as the single state object of AsyncOperation.Post.
    ''' </summary>
    Private Class LoadRemoteFolderCallbackResult
        Private _path As String = Nothing
        Private _items As Array

        Public Sub New(ByVal path As String, ByVal items As Array)
            _path = path
            _items = items
        End Sub

        Public ReadOnly Property Path() As String
            Get
                Return _path
            End Get
        End Property

        Public ReadOnly Property Items() As Array
            Get
                Return _items
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The root is shown synchronously before asyncOperation exists, which works because only
    ''' background loads use it; autoSelect is still False, so setting the text starts no thread.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        'Inicializovat na remote adresar
        txtRemoteFolder.Text = lastValidRemoteFolder
        SelectRemoteFolder(lastValidRemoteFolder)

        ' Created after InitializeComponent, so it captures the form's synchronization context and
        ' later posts run on the UI thread.
        asyncOperation = System.ComponentModel.AsyncOperationManager.CreateOperation(Nothing)

        'Inicializovat na aktualny adresar
        txtLocalFolder.Text = Environment.CurrentDirectory
    End Sub

    Private Sub btnRemoteBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoteBrowse.Click
        'Browsovat striktne iba remote FawFolder
        Dim browse As New BrowseRemoteFolder()
        browse.AllowCreateFolder = False
        browse.SelectedPath = lastValidRemoteFolder
        ' The reload also refreshes the list view and lastValidRemoteFolder, which the browser
        ' does not do.
        If browse.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            'Hodnotu nastavuje Browser aj tak
            SelectRemoteFolder(browse.SelectedPath)
        End If
    End Sub

    ''' <summary>
    ''' With an empty list the bound is -1, giving an empty array rather than Nothing; CopyTo is
    ''' skipped because there is nothing to copy.
    ''' </summary>
    Public ReadOnly Property SelectedFiles() As DownloadFileItem()
        Get
            Dim result() As DownloadFileItem = New DownloadFileItem(lstFilesToDownload.Items.Count - 1) {}
            If (lstFilesToDownload.Items.Count > 0) Then
                lstFilesToDownload.Items.CopyTo(result, 0)
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the box does not name an existing directory (for example, a typed
    ''' folder that was never created), so callers must check before using it.
    ''' </summary>
    Public ReadOnly Property TargetDirectory() As IO.DirectoryInfo
        Get
            If IO.Directory.Exists(txtLocalFolder.Text) Then
                Return New IO.DirectoryInfo(txtLocalFolder.Text)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Loads synchronously on the calling thread. Null, empty or "\" lists the volumes; any other
    ''' path lists its items. A Nothing result leaves the view, the text and lastValidRemoteFolder
    ''' untouched.
    ''' </summary>
    Private Sub SelectRemoteFolder(ByVal path As String)
        'Zobrazi content aktualneho RemotePath, spravime text na ktoreho uzol sa prepnut, napln ListView
        'a nastav lastValidRemoteFolder
        Dim items As Array = Nothing
        Try
            If String.IsNullOrEmpty(path) Or path = "\" Then
                'List volumes
                items = FAGlobalStore.GetVolumes
            Else
                items = FAGlobalStore.GetItems(path, Nothing, Nothing, Nothing)
            End If

            If items Is Nothing Then
                Return
            End If

            FillRemoteContentListView(path, items)

            ' Set only after the view has been filled, so a failed load never becomes the recovery
            ' target.
            lastValidRemoteFolder = path

            txtRemoteFolder.Text = path
        Catch ex As Exception
            MessageBox.Show("An error occured: " + ex.ToString)
            ' Falls back to the last good folder; if that folder itself fails, path then equals
            ' lastValidRemoteFolder and the recursion stops after one message.
            If path <> lastValidRemoteFolder Then
                SelectRemoteFolder(lastValidRemoteFolder)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub txtRemoteFolder_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemoteFolder.GotFocus
        autoSelect = True
    End Sub

    Private Sub txtRemoteFolder_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemoteFolder.LostFocus
        autoSelect = False
    End Sub

    ''' <summary>
    ''' Every keystroke made while the box has focus starts a new background load for the current
    ''' text, with an empty box treated as the root.
    ''' </summary>
    Private Sub txtRemoteFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemoteFolder.TextChanged
        If (autoSelect) Then
            Dim path As String = Nothing
            If (String.IsNullOrEmpty(txtRemoteFolder.Text) Or txtRemoteFolder.Text = "\") Then
                path = "\"
            Else
                path = txtRemoteFolder.Text
            End If

            AsyncSelectRemoteFolder(path)
        End If
    End Sub

    Private Sub AsyncSelectRemoteFolder(ByVal path As String)
        ' Signal the existing thread (if any) to stop. The field is read once, since a finishing
        ' load clears it from its own thread.
        Dim oldThread As Threading.Thread = folderSelectionThread
        If (Not oldThread Is Nothing) Then
            If (oldThread.IsAlive()) Then
                ' The earlier load is stopped so that only the newest typed path ends up
                ' displayed.
                oldThread.Abort()
            End If
        End If

        SyncLock lockObject
            ' The field is replaced under the lock, so the Finally check in
            ' LoadRemoteFolderCallback compares against the thread started last.
            folderSelectionThread = New Threading.Thread(AddressOf Me.LoadRemoteFolderCallback)

            ' Set the thread's IsBackground property to true so it won't prevent the process from terminating.
            folderSelectionThread.IsBackground = True

            ' Start the thread.
            folderSelectionThread.Start(path)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs on the background thread and uses the same root-or-path choice as SelectRemoteFolder,
    ''' but never touches controls directly. Errors are swallowed, so a half-typed, invalid path
    ''' just leaves the current listing in place.
    ''' </summary>
    Private Sub LoadRemoteFolderCallback(ByVal path As Object)
        Dim sPath As String = path
        Dim eResult As LoadRemoteFolderCallbackResult = Nothing

        SyncLock lockObject
            Try
                Dim items As Array = Nothing
                If (sPath = "\" Or String.IsNullOrEmpty(sPath)) Then
                    items = FAGlobalStore.GetVolumes()
                Else
                    items = FAGlobalStore.GetItems(sPath, Nothing, Nothing, Nothing)
                End If

                If (items Is Nothing) Then
                    ' Returning still runs the Finally block, so the thread field is cleared even
                    ' when nothing is posted.
                    Return
                End If

                eResult = New LoadRemoteFolderCallbackResult(sPath, items)
                ' Post queues PostLoadRemoteFolderResult on the UI thread, the only thread that
                ' may fill the list view.
                asyncOperation.Post(AddressOf PostLoadRemoteFolderResult, eResult)
            Catch ex As Exception
            Finally
                ' Clears the field only if it still refers to this thread, so a newer load's
                ' reference is never erased.
                If (Threading.Thread.CurrentThread() Is folderSelectionThread) Then
                    folderSelectionThread = Nothing
                End If
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Unlike SelectRemoteFolder, it does not write the path back into the text box, so the user's
    ''' typing is not overwritten while they type.
    ''' </summary>
    Private Sub PostLoadRemoteFolderResult(ByVal result As Object)
        If (TypeOf result Is LoadRemoteFolderCallbackResult) Then
            Dim eResult As LoadRemoteFolderCallbackResult = result

            FillRemoteContentListView(eResult.Path, eResult.Items())
            lastValidRemoteFolder = eResult.Path
        End If
    End Sub

    ''' <summary>
    ''' Builds all rows first and then replaces the view contents in one Clear and AddRange. Volume
    ''' arrays give one row per volume, tagged with the volume and given two empty subitems so the
    ''' columns line up with item rows. Item arrays give a ".." row tagged with the current path
    ''' string, followed by one row per item with its size and last-modified date. Any other array
    ''' type leaves the view empty.
    ''' </summary>
    Private Sub FillRemoteContentListView(ByVal path As String, ByVal items As Array)
        Dim itemList As New List(Of ListViewItem)()
        If TypeOf (items) Is MelraTo.UserVolume() Then
            For Each volume As MelraTo.UserVolume In DirectCast(items, MelraTo.UserVolume())
                Dim volItem As New ListViewItem()
                volItem.Name = volume.Username
                volItem.Text = volume.Username
                volItem.SubItems.AddRange(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(volItem, String.Empty), New System.Windows.Forms.ListViewItem.ListViewSubItem(volItem, String.Empty)})
                volItem.Tag = volume
                itemList.Add(volItem)
            Next
        ElseIf TypeOf (items) Is MelraTo.Item() Then
            Dim remoteItems As MelraTo.Item() = DirectCast(items, MelraTo.Item())
            Dim rowItem As New System.Windows.Forms.ListViewItem()
            rowItem.Name = ".."
            rowItem.Text = ".."
            rowItem.Tag = path
            rowItem.SubItems.AddRange(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(rowItem, String.Empty), New System.Windows.Forms.ListViewItem.ListViewSubItem(rowItem, String.Empty)})

            itemList.Add(rowItem)

            For Each remoteItem As MelraTo.Item In remoteItems
                rowItem = New System.Windows.Forms.ListViewItem()
                rowItem.Name = remoteItem.Name
                rowItem.Tag = remoteItem
                rowItem.Text = remoteItem.Name
                rowItem.SubItems.AddRange(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(rowItem, remoteItem.Size), New System.Windows.Forms.ListViewItem.ListViewSubItem(rowItem, remoteItem.DateLastModified)})
                itemList.Add(rowItem)
            Next
        End If

        ' With no rows the bound is -1, giving an empty array, and both the copy and AddRange are
        ' skipped.
        Dim toAdd(itemList.Count - 1) As ListViewItem
        If (itemList.Count > 0) Then
            itemList.CopyTo(toAdd)
        End If

        lvwRemoteFiles.Items.Clear()

        If (itemList.Count > 0) Then
            lvwRemoteFiles.Items.AddRange(toAdd)
        End If
    End Sub

    Private Sub lvwRemoteFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRemoteFiles.DoubleClick
        'Open folder

        'Ak je vybraty nejaky item a je to Folder, dvakrat naklikane, tak:
        If lvwRemoteFiles.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = lvwRemoteFiles.SelectedItems(0)
            If item.Name = ".." Then
                ' Naklikali sme ..
                Dim currentPath As String() = item.Tag.ToString().Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
                If currentPath.Length <= 1 Then
                    SelectRemoteFolder("\")
                Else
                    ReDim Preserve currentPath(currentPath.Length - 2)
                    SelectRemoteFolder("\" + String.Join("\", currentPath))
                End If
            ElseIf TypeOf item.Tag Is MelraTo.Item Then
                Dim target As MelraTo.Item = DirectCast(item.Tag, MelraTo.Item)

                ' Only folders open on double-click; files are ignored. The separator is added
                ' only when the path lacks it, as in AddFilesToDownload.
                If target.Type.Equals("folder", StringComparison.CurrentCultureIgnoreCase) Then
                    SelectRemoteFolder(If(target.Path.EndsWith("\"), target.Path, target.Path + "\") + target.Name)
                End If
            ElseIf TypeOf item.Tag Is MelraTo.UserVolume Then
                Dim target As MelraTo.UserVolume = DirectCast(item.Tag, MelraTo.UserVolume)

                ' A volume opens as the top-level folder named after its Username, for example "\"
                ' plus that name.
                SelectRemoteFolder("\" & target.Username)
            End If
        End If
    End Sub

    Private Sub btnBrowseLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseLocal.Click
        'Browsovat OS Browserom
        folderBrowserDialog.SelectedPath = txtLocalFolder.Text
        If folderBrowserDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            txtLocalFolder.Text = folderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub lvwRemoteFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwRemoteFiles.SelectedIndexChanged
        'Mozme pridat polozku na stahovanie, ak je nejaka naozaj vybrata
        Dim b As Boolean = lvwRemoteFiles.SelectedItems.Count > 0
        Dim i As Integer = 0
        ' Add is enabled only when every selected row is a real item, not ".." or a volume.
        ' btnAdd_Click relies on this because it casts each Tag to MelraTo.Item.
        While b And i < lvwRemoteFiles.SelectedItems.Count
            b = b And Not (lvwRemoteFiles.SelectedItems(i).Name = "..")
            b = b And Not TypeOf (lvwRemoteFiles.SelectedItems(i).Tag) Is MelraTo.UserVolume
            i += 1
        End While
        btnAdd.Enabled = b
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        'Ak nejake adresare sa nachadzaju v zozname na stiahnutie,(vratane child adresarov) AddFilesToDownload pridaju vsetok ich obsah (a ich child obsah)
        Dim items As MelraTo.Item() = New MelraTo.Item(lvwRemoteFiles.SelectedItems.Count - 1) {}
        ' Each Tag is cast to MelraTo.Item, which holds only because the Add button stays disabled
        ' when ".." or a volume row is selected.
        For i As Integer = 0 To lvwRemoteFiles.SelectedItems.Count - 1
            'Tu sa nerobi nic, iba sa dava do listu AddFilesToDownload metode ki ma selekciu robit
            items(i) = DirectCast(lvwRemoteFiles.SelectedItems(i).Tag, MelraTo.Item)
        Next

        AddFilesToDownload(items)
        ' Refreshes the OK and Clear buttons now that the list may have grown.
        ValidateDownload()
    End Sub

    'Metoda rekurzivne pridava items do AddFilesToDownload, a v pripade folderov volania postupne volania addFileToDownload pre jeho content
    Private Sub AddFilesToDownload(ByVal items As MelraTo.Item())
        ' Walks the items depth-first. For each folder, its direct files are added as one batch
        ' before each subfolder is recursed one at a time, so a folder's files precede its
        ' subfolders' contents in the list. On an error the user can press OK to skip that item;
        ' Cancel returns from the current level only, and an enclosing call carries on with its
        ' remaining items.
        For Each item As MelraTo.Item In items
            Try
                If item.Type.Equals("folder", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim path As String = item.Path
                    If Not path.EndsWith("\") Then
                        path += "\"
                    End If
                    path += item.Name

                    ' One store request per folder visited; a Nothing result skips the folder
                    ' without an error.
                    Dim folderItems As MelraTo.Item() = FAGlobalStore.GetItems(path, Nothing, Nothing, Nothing)

                    If (folderItems Is Nothing) Then
                        Continue For
                    End If

                    Dim subFolders As New List(Of MelraTo.Item)
                    Dim subFiles As New List(Of MelraTo.Item)

                    For Each folderItem As MelraTo.Item In folderItems
                        If (folderItem.Type.Equals("folder", StringComparison.CurrentCultureIgnoreCase)) Then
                            subFolders.Add(folderItem)
                        Else
                            subFiles.Add(folderItem)
                        End If
                    Next

                    If (subFiles.Count > 0) Then
                        Dim itemsToProcess(subFiles.Count - 1) As MelraTo.Item
                        subFiles.CopyTo(itemsToProcess)

                        AddFilesToDownload(itemsToProcess)
                    End If

                    For Each subFolder As MelraTo.Item In subFolders
                        AddFilesToDownload(New MelraTo.Item() {subFolder})
                    Next
                Else
                    Dim canAdd As Boolean = True
                    Dim i As Integer = 0
                    Dim downloadItem As New DownloadFileItem(item, Nothing)
                    ' Linear scan over the list; a file is added only if no existing entry has the
                    ' same FullPath, compared case-insensitively. Adding the same folder twice
                    ' therefore adds nothing new.
                    While i < lstFilesToDownload.Items.Count And canAdd
                        Dim existingItem As DownloadFileItem = DirectCast(lstFilesToDownload.Items(i), DownloadFileItem)

                        canAdd = canAdd And Not existingItem.FullPath.Equals(downloadItem.FullPath, StringComparison.CurrentCultureIgnoreCase)
                        i += 1
                    End While
                    If (canAdd) Then
                        lstFilesToDownload.Items.Add(downloadItem)
                    End If
                End If
            Catch ex As Exception
                If MessageBox.Show("An error occured: " + ex.ToString + Environment.NewLine + "The item will be ignored.", "Exception", MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.Cancel Then
                    Return
                End If
            End Try
        Next
    End Sub

    Private Sub lstFilesToDownload_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFilesToDownload.SelectedIndexChanged
        ' Remove is enabled whenever at least one entry is selected.
        btnRemoveSelected.Enabled = Not lstFilesToDownload.SelectedItem Is Nothing
    End Sub

    'Logicky pouzitelnost buttonov
    Private Sub ValidateDownload()
        ' OK and Clear are enabled only when the list has entries, and Enter triggers OK only in
        ' that case, so the dialog cannot be accepted with an empty list.
        btnClearList.Enabled = lstFilesToDownload.Items.Count > 0
        btnOk.Enabled = lstFilesToDownload.Items.Count > 0
        If btnOk.Enabled Then
            Me.AcceptButton = btnOk
        Else
            Me.AcceptButton = Nothing
        End If
    End Sub

    Private Sub btnRemoveSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveSelected.Click
        'Remove from list
        Dim selectedItemsList As New List(Of DownloadFileItem)()
        ' The selection is copied first because removing entries while enumerating SelectedItems
        ' would change the collection being enumerated.
        For Each selectedItem As DownloadFileItem In lstFilesToDownload.SelectedItems
            selectedItemsList.Add(selectedItem)
        Next

        For Each selectedItem As DownloadFileItem In selectedItemsList
            lstFilesToDownload.Items.Remove(selectedItem)
        Next

        ValidateDownload()
    End Sub

    Private Sub btnClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearList.Click
        'Clear List
        lstFilesToDownload.Items.Clear()
        ValidateDownload()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        'Return OK
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
