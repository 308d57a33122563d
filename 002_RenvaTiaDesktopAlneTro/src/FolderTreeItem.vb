Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms


Partial Public Class FolderTreeItem
    Inherits BrowserTreeItem
    Protected _dirInfo As DirectoryInfo
    Protected _sortOrder As ListSortDirection
    Private WithEvents _fileSystemWatcher As FileSystemWatcher
    Private _controlObject As IOperationOwner
    Private minDate As New DateTime(1900, 1, 1)
    Private _children As IBrowserTreeItem()
    Private _sortColumnID As SortColumnID
    Private _sortDirection As ListSortDirection

    Public ReadOnly Property ControlObject() As IOperationOwner
        Get
            Return _controlObject
        End Get
    End Property


    Public Sub New(ByVal fullPath As String, ByVal parentItem As IBrowserTreeItem, ByVal control As IOperationOwner)
        Me.New(New DirectoryInfo(fullPath), parentItem, control)
    End Sub
    Public ReadOnly Property DirectoryInfo() As DirectoryInfo
        Get
            Return _dirInfo
        End Get
    End Property

    ''' <summary>
    ''' Returns False on any failure. Returns True only when the shell display name contains the
    ''' fixed marker string.
    ''' </summary>
    Public Shared Function IsFAWebFolder(ByVal drivename As String) As Boolean
        Dim isweb As Boolean = False

        Try
            Dim uFlags As UInt32 = SHGFI_ICON Or SHGFI_SMALLICON Or SHGFI_USEFILEATTRIBUTES Or SHGFI_TYPENAME Or SHGFI_DISPLAYNAME
            Dim fi As New SHFILEINFO
            SHGetFileInfo(drivename, FILE_ATTRIBUTE_DIRECTORY, fi, CType(Marshal.SizeOf(fi), UInt32), uFlags)
            ' The shell's icon is not used here, so its handle is freed at once.
            If Not fi.hIcon = IntPtr.Zero Then DestroyIcon(fi.hIcon)
            If InStr(fi.szDisplayName, "webfolder.renvatia.com") > 0 Then
                isweb = True
            End If
        Catch ex As Exception
        End Try
        Return isweb
    End Function


    Protected Overridable Sub LoadMemberFields()
        _name = _dirInfo.Name
        _path = _dirInfo.FullName

        ' Any timestamp not later than minDate counts as no date. For example, the 1601-01-01
        ' value that file APIs return for a missing item leaves _lastModified as Nothing. This
        ' relies on DateComparisonResult.Later matching the positive result of CompareTo.
        Dim result As DateComparisonResult = CType(_dirInfo.LastWriteTime.CompareTo(minDate), DateComparisonResult)
        If result = DateComparisonResult.Later Then
            _lastModified = _dirInfo.LastWriteTime
        Else
            _lastModified = Nothing
        End If

        Dim fi As New SHFILEINFO
        Try
            Dim uFlags As UInt32
            uFlags = SHGFI_ICON Or SHGFI_SMALLICON Or SHGFI_USEFILEATTRIBUTES Or SHGFI_TYPENAME Or SHGFI_DISPLAYNAME
            SHGetFileInfo(_dirInfo.FullName, FILE_ATTRIBUTE_DIRECTORY, fi, CType(Marshal.SizeOf(fi), UInt32), uFlags)

            ' Icon.FromHandle does not take ownership of the shell handle, so a clone is kept and
            ' the original handle is destroyed in Finally; without Clone the stored icon would
            ' point at a destroyed handle.
            _icon = CType(Icon.FromHandle(fi.hIcon).Clone, Icon)
            _itemType = fi.szTypeName

            ' The shell display name is used only when the DirectoryInfo gave no name.
            If _name Is Nothing AndAlso Not String.IsNullOrEmpty(fi.szDisplayName) Then
                _name = fi.szDisplayName
            End If
        Finally
            ' The handle is zero when the shell returned no icon. DestroyIcon still runs if
            ' FromHandle or Clone throws, so the handle is never left open.
            If Not fi.hIcon = IntPtr.Zero Then
                DestroyIcon(fi.hIcon)
            End If
        End Try

        fi = New SHFILEINFO
        Try
            Dim uFlags As UInt32
            uFlags = SHGFI_ICON Or SHGFI_SMALLICON Or SHGFI_USEFILEATTRIBUTES Or SHGFI_OPENICON
            SHGetFileInfo(_dirInfo.FullName, FILE_ATTRIBUTE_DIRECTORY, fi, CType(Marshal.SizeOf(fi), UInt32), uFlags)

            _expandedIcon = CType(Icon.FromHandle(fi.hIcon).Clone, Icon)
        Finally
            If Not fi.hIcon = IntPtr.Zero Then
                DestroyIcon(fi.hIcon)
            End If
        End Try

        Try
            ' Reassigning the WithEvents field moves the Handles bindings to the new watcher; the
            ' old one is disposed first. If the watcher cannot be created, the node still loads
            ' but gets no live updates.
            If _fileSystemWatcher IsNot Nothing Then _fileSystemWatcher.Dispose()
            _fileSystemWatcher = New FileSystemWatcher(Path)
            ' By default the watcher reports only direct children, which is why every handler
            ' below searches only _children.
            _fileSystemWatcher.EnableRaisingEvents = True
        Catch ex As Exception
            ' Unable to create the fileSystemWatcher.
        End Try
    End Sub

    ''' <summary>
    ''' Children load lazily, and Nothing means not loaded yet. On UnauthorizedAccessException the
    ''' array stays Nothing, so the next access tries again. A failure in GetDirectories or GetFiles
    ''' alone is only traced, and the other list still loads.
    ''' </summary>
    Public Overrides ReadOnly Property Children() As IBrowserTreeItem()
        Get
            If _children Is Nothing Then
                Try
                    ' BUG Fix:
                    ' Description: After deleting a file, the file is still listed until the program exists.
                    ' Fix: Call GC.Collect() before loading children.
                    ' Bug Number: <none>
                    ' Fixed Date: 01/15/05
                    GC.Collect()

                    Dim dirs As DirectoryInfo() = Nothing
                    Dim files As FileInfo() = Nothing
                    Dim dirItems As New List(Of IBrowserTreeItem)
                    Dim dirItem As FolderTreeItem
                    Dim fileItem As FileTreeItem
                    ' This is read while _children is still Nothing, so it is this node's own
                    ' stored state. Indeterminate is not pushed down, so new children keep their
                    ' own state.
                    Dim checkStateHolder As CheckState = CheckState

                    Try
                        dirs = _dirInfo.GetDirectories()
                    Catch ex As Exception
                        Trace.WriteLine("Error while loading folders in " & Path & ": " & vbCrLf & ex.Message)
                    End Try

                    If Not dirs Is Nothing Then
                        For Each folder As DirectoryInfo In dirs
                            dirItem = New FolderTreeItem(folder, Me, Me._controlObject)

                            ' BUG Fix:
                            ' Description: When you change the specific folder selection in the treve view, 
                            ' then close and re-open it, the new selection isn’t represented in the treeview. 
                            ' Fix: Set the checkstate only when it differs from the parent node
                            ' Bug Number: <none>
                            ' Fixed Date: 01/31/05
                            If checkStateHolder <> CheckState.Indeterminate Then
                                dirItem.CheckState = checkStateHolder
                            End If

                            dirItems.Add(dirItem)
                        Next
                    End If

                    Try
                        files = _dirInfo.GetFiles()
                    Catch ex As Exception
                        Trace.WriteLine("Error while loading files in" & Path & ": " & vbCrLf & ex.Message)
                    End Try

                    If Not files Is Nothing Then
                        For Each file As FileInfo In files
                            fileItem = New FileTreeItem(file, Me)
                            If checkStateHolder <> CheckState.Indeterminate Then
                                fileItem.CheckState = checkStateHolder
                            End If

                            dirItems.Add(fileItem)
                        Next
                    End If

                    If Not Me._controlObject Is Nothing Then
                        ' BUG Fix:
                        ' Description: Adv.FD. Vault root not being sorted and can't sort after login
                        ' Fix:  Call appropriate func for vault and add user object to root
                        ' Bug Number: 1269072
                        ' Fixed Date: 02/09/05
                        _children = ControlObject.SortFileListing(dirItems, Nothing)
                        ' The sort keys used are stored so that later reads re-sort only when the
                        ' owner's sort column or direction changes.
                        _sortDirection = ControlObject.SortDirection()
                        _sortColumnID = ControlObject.SortColumnID()
                    Else
                        _children = dirItems.ToArray()
                    End If
                Catch ex As UnauthorizedAccessException
                    Trace.WriteLine("Error while loading " & Path & ": " & vbCrLf & ex.Message)
                    _children = Nothing
                End Try
            Else
                If Not _controlObject Is Nothing Then
                    ' Already-loaded children are passed as the array argument with a Nothing
                    ' list, so they are re-sorted in place rather than reloaded from disk.
                    If _sortDirection <> ControlObject.SortDirection() Or _sortColumnID <> ControlObject.SortColumnID() Then
                        _children = ControlObject.SortFileListing(Nothing, _children)
                        _sortDirection = ControlObject.SortDirection()
                        _sortColumnID = ControlObject.SortColumnID()

                    End If
                End If
            End If
            Return _children
        End Get
    End Property

    Public Overrides Property CheckState() As CheckState
        Get
            If _children Is Nothing Then
                Return MyBase.CheckState
            ElseIf _children.Length = 0 Then
                Return MyBase.CheckState
            ElseIf MyBase.CheckState = CheckState.Checked Then
                Return MyBase.CheckState
            Else
                ' A node that is not Checked reports Indeterminate as soon as any child is not
                ' Unchecked. For example, own state Unchecked with children {Unchecked, Checked}
                ' gives Indeterminate. All children Checked also gives Indeterminate unless this
                ' node itself is Checked.
                For i As Integer = 0 To _children.Length - 1
                    Select Case _children(i).CheckState
                        Case Is <> CheckState.Unchecked
                            Return CheckState.Indeterminate
                    End Select
                Next

                Return CheckState.Unchecked
            End If
        End Get
        Set(ByVal Value As CheckState)
            ' Only Checked and Unchecked cascade to loaded children. Indeterminate is stored on
            ' this node alone. Children not yet loaded pick up the state when Children first
            ' builds them.
            If Value = CheckState.Checked Or Value = CheckState.Unchecked Then
                If Not _children Is Nothing Then
                    For Each item As IBrowserTreeItem In _children
                        item.CheckState = Value
                    Next
                End If
            End If
            MyBase.CheckState = Value
        End Set
    End Property

    Public Overrides ReadOnly Property ChildrenLoaded() As Boolean
        Get
            Return Not _children Is Nothing
        End Get
    End Property

    Public Overrides Sub Refresh(ByVal updateInterface As Boolean)
        MyBase.Refresh(updateInterface)
        _dirInfo.Refresh()
        LoadMemberFields()

        If Not _children Is Nothing Then
            Dim dirs As DirectoryInfo() = Nothing
            Dim files As FileInfo() = Nothing

            ' Both lists are read in one Try, so a failure in GetDirectories leaves both as
            ' Nothing, and one in GetFiles leaves files as Nothing.
            Try
                dirs = _dirInfo.GetDirectories()
                files = _dirInfo.GetFiles()
            Catch ex As Exception
            End Try

            ' BUG FIX:
            ' Bug Number: 910958
            ' Fixed Date: 04/12/05
            ' Description: The root node in WebFolders does not reflect real-time 
            ' update between the web (FA) and the desktop file(tree) structures.
            ' Fix: Consolidated the code to respond to both the folder and file match conditions
            ' in a single loop for minimal aggregate iterations
            '****************************************************************************************
            If dirs Is Nothing OrElse files Is Nothing Then Exit Sub
            ' New folders and new files both go to itemsToAdd. If either disk read failed, the
            ' method has already returned without raising either change notification.
            Dim itemsToAdd As List(Of IBrowserTreeItem) = New List(Of IBrowserTreeItem)
            Dim itemsToRemove As List(Of IBrowserTreeItem) = New List(Of IBrowserTreeItem)
            Dim checkStateHolder As CheckState = CheckState

            ' If a new directory has been added on the hardisk, add
            ' a new node in the treeview.
            For Each dir As DirectoryInfo In dirs
                ' Check if this sub directory is already listed in the children.
                Dim matchingChild As IBrowserTreeItem = Nothing
                ' Matching is by full path and by type, so a folder node never matches a file
                ' entry and a file node never matches a folder entry.
                For Each child As IBrowserTreeItem In _children
                    If TypeOf child Is FolderTreeItem Then
                        If CType(child, FolderTreeItem).DirectoryInfo.FullName = dir.FullName Then
                            matchingChild = child
                            Exit For
                        End If
                    End If
                Next

                If matchingChild Is Nothing Then
                    Dim dirItem As IBrowserTreeItem = New FolderTreeItem(dir, Me, Me._controlObject)
                    If checkStateHolder <> CheckState.Indeterminate Then
                        dirItem.CheckState = checkStateHolder
                    End If
                    itemsToAdd.Add(dirItem)
                End If
            Next

            ' If a new file has been added on the hardisk, add
            ' a new node in the treeview.
            For Each file As FileInfo In files
                ' Check if this file is already listed in the children.
                Dim matchingChild As IBrowserTreeItem = Nothing
                For Each child As IBrowserTreeItem In _children
                    If TypeOf child Is FileTreeItem Then
                        If CType(child, FileTreeItem).FileInfo.FullName = file.FullName Then
                            matchingChild = child
                            Exit For
                        End If
                    End If
                Next

                If matchingChild Is Nothing Then
                    Dim fileItem As IBrowserTreeItem = New FileTreeItem(file, Me)
                    If checkStateHolder <> CheckState.Indeterminate Then
                        fileItem.CheckState = checkStateHolder
                    End If
                    itemsToAdd.Add(fileItem)
                End If
            Next
            '****************************************************************************************

            ' If a Folder or File  is no longer on the hardisk, 
            ' remove the node from the treeview.
            For Each child As IBrowserTreeItem In _children
                Dim matchingLocalItem As Object = Nothing
                If TypeOf (child) Is FolderTreeItem Then
                    For Each dir As DirectoryInfo In dirs
                        If CType(child, FolderTreeItem).DirectoryInfo.FullName = dir.FullName Then
                            matchingLocalItem = dir
                            Exit For
                        End If
                    Next
                ElseIf TypeOf (child) Is FileTreeItem Then

                    For Each file As FileInfo In files
                        If CType(child, FileTreeItem).FileInfo.FullName = file.FullName Then
                            matchingLocalItem = file
                            Exit For
                        End If
                    Next
                End If
                ' A child that is neither a FolderTreeItem nor a FileTreeItem never finds a match,
                ' so it is always removed here.
                If matchingLocalItem Is Nothing Then
                    itemsToRemove.Add(child)
                End If


            Next

            ' The array is rebuilt only when something was added or removed. New items go to the
            ' end, and the sort below fixes their place.
            If itemsToAdd.Count > 0 Or itemsToRemove.Count > 0 Then
                Dim newChildrenList As New List(Of IBrowserTreeItem)(_children)

                For Each newItem As IBrowserTreeItem In itemsToAdd
                    newChildrenList.Add(newItem)
                Next

                ' Remove items that are no longer on the disk.
                For Each item As IBrowserTreeItem In itemsToRemove
                    newChildrenList.Remove(item)
                    ' Removed nodes are disposed, so they must not be used again after a refresh.
                    item.Dispose()
                Next

                _children = newChildrenList.ToArray()
            End If

            ' BUG Fix:
            ' Description: Adv.FD. Vault root not being sorted and can't sort after login
            ' Fix:  Call appropriate func for vault and add user object to root
            ' Bug Number: 1269072
            ' Fixed Date: 02/09/05

            'HACK - FIX IN ADV FD for 4.2 through this hack to ensure the return of sorting in WebFolders
            If Not Me._controlObject Is Nothing Then
                ' Whenever an owner exists, the children are re-sorted after every refresh, even
                ' when nothing changed.
                _children = ControlObject.SortFileListing(Nothing, _children)
                _sortDirection = ControlObject.SortDirection()
                _sortColumnID = ControlObject.SortColumnID()
            End If
            If updateInterface Then OnPropertyChanged(New PropertyChangedEventArgs("Children"))
        End If

        ' An empty property name tells bound views that every property may have changed, such as
        ' name, date and icons.
        OnPropertyChanged(New PropertyChangedEventArgs(String.Empty))
    End Sub

    Private Sub _fileSystemWatcher_Changed(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles _fileSystemWatcher.Changed
        ' Only plain Changed events are handled. The event is posted through AsyncOperation so
        ' that _children is read and replaced on the operation's context, not on the watcher's
        ' thread.
        If e.ChangeType = WatcherChangeTypes.Changed Then
            AsyncOperation.Post(AddressOf AsyncChildItemChanged, e)
        End If
    End Sub

    Private Sub AsyncChildItemChanged(ByVal eventArgs As Object)
        Try
            Dim changeArgs As FileSystemEventArgs = CType(eventArgs, FileSystemEventArgs)

            If Not _children Is Nothing And (changeArgs.ChangeType = WatcherChangeTypes.Changed) Then
                Dim matchingItem As IBrowserTreeItem = Nothing
                For Each item As IBrowserTreeItem In _children
                    ' Paths are compared as exact strings, so a different letter case or form of
                    ' the same path finds no node.
                    If changeArgs.FullPath = item.Path Then
                        matchingItem = item
                        Exit For
                    End If
                Next

                If Not matchingItem Is Nothing Then
                    matchingItem.Refresh(True)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub _fileSystemWatcher_Created(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles _fileSystemWatcher.Created
        AsyncOperation.Post(AddressOf AsyncChildItemCreated, e)
    End Sub

    Private Sub AsyncChildItemCreated(ByVal eventArgs As Object)
        Dim createdItemArgs As FileSystemEventArgs = CType(eventArgs, FileSystemEventArgs)

        If Not _children Is Nothing Then
            Dim childItem As IBrowserTreeItem = Nothing
            Dim matchingSibilingItem As IBrowserTreeItem = Nothing
            ' Search for an existing entry 
            ' in the _children array.

            If Directory.Exists(createdItemArgs.FullPath) Then
                ' The duplicate check stops a second node from being added when Refresh has
                ' already picked up the same item.
                For Each child As IBrowserTreeItem In _children
                    ' Search for a matching sibiling item. 
                    If TypeOf (child) Is FolderTreeItem Then
                        If child.Path = createdItemArgs.FullPath Then
                            matchingSibilingItem = child
                        End If
                    End If
                Next
                ' An item that was created and then removed before this runs is neither a folder
                ' nor a file, so nothing is added.
                If matchingSibilingItem Is Nothing Then childItem = New FolderTreeItem(createdItemArgs.FullPath, Me, Me._controlObject)
            ElseIf File.Exists(createdItemArgs.FullPath) Then
                For Each child As IBrowserTreeItem In _children
                    ' Search for a matching sibiling item. 
                    If TypeOf (child) Is FileTreeItem Then
                        If child.Path = createdItemArgs.FullPath Then
                            matchingSibilingItem = child
                        End If
                    End If
                Next
                If matchingSibilingItem Is Nothing Then childItem = New FileTreeItem(createdItemArgs.FullPath, Me)
            End If

            If Not childItem Is Nothing Then
                Dim newChildrenList As New List(Of IBrowserTreeItem)(_children)
                ' The check state is read before the new child is added, so the new child cannot
                ' affect the state it receives.
                Dim toBeAssignedCheckState As CheckState = Me.CheckState
                If toBeAssignedCheckState <> CheckState.Indeterminate Then childItem.CheckState = toBeAssignedCheckState

                ' The new node is appended without re-sorting, so it stays at the end until the
                ' next sort.
                newChildrenList.Add(childItem)
                _children = newChildrenList.ToArray()
                OnPropertyChanged(New PropertyChangedEventArgs("Children"))
            End If
        End If
    End Sub

    Private Sub _fileSystemWatcher_Deleted(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles _fileSystemWatcher.Deleted
        AsyncOperation.Post(AddressOf AsyncChildItemDeleted, e)
    End Sub

    Private Sub AsyncChildItemDeleted(ByVal eventArgs As Object)
        Dim deletedItemArgs As FileSystemEventArgs = CType(eventArgs, FileSystemEventArgs)

        If Not _children Is Nothing Then
            Dim deletedChild As IBrowserTreeItem = Nothing

            For Each child As IBrowserTreeItem In _children
                If TypeOf (child) Is FolderTreeItem Then
                    Dim dir As FolderTreeItem = CType(child, FolderTreeItem)

                    ' Check if this directory doesn't exists on the hard disk anymore.
                    dir.DirectoryInfo.Refresh()

                    ' BUG FIX:
                    ' Bug Number: 910958
                    ' Fixed Date: 04/12/05
                    ' Description: The root node in WebFolders does not reflect real-time 
                    ' update between the web (FA) and the desktop file(tree) structures.
                    ' Fix: Simplified and optimized condition
                    '****************************************************************************************
                    If dir.DirectoryInfo.FullName = deletedItemArgs.FullPath And Not dir.DirectoryInfo.Exists() Then
                        deletedChild = child
                        'Terminate this loop.
                        Exit For
                    Else
                        'Evaluate the next entry.
                        dir = Nothing
                    End If

                ElseIf TypeOf (child) Is FileTreeItem Then
                    Dim file As FileTreeItem = CType(child, FileTreeItem)

                    ' Check if this file doesn't exists on the hard disk anymore.
                    file.FileInfo.Refresh()

                    If file.FileInfo.FullName = deletedItemArgs.FullPath And Not file.FileInfo.Exists() Then
                        deletedChild = child
                        'Terminate this loop.
                        Exit For
                    Else
                        'Evaluate the next entry.
                        file = Nothing
                    End If
                    '****************************************************************************************

                End If
            Next

            ' Only the first matching node is removed. It is taken out of the array without being
            ' disposed.
            If Not deletedChild Is Nothing Then
                Dim newChildrenList As New List(Of IBrowserTreeItem)(_children)
                newChildrenList.Remove(deletedChild)

                _children = newChildrenList.ToArray()
                OnPropertyChanged(New PropertyChangedEventArgs("Children"))
            End If
        End If
    End Sub

    Private Sub _fileSystemWatcher_Renamed(ByVal sender As Object, ByVal e As RenamedEventArgs) Handles _fileSystemWatcher.Renamed
        AsyncOperation.Post(AddressOf AsyncChildItemRenamed, e)
    End Sub

    Private Sub AsyncChildItemRenamed(ByVal eventArgs As Object)
        Dim renamedArgs As RenamedEventArgs = CType(eventArgs, RenamedEventArgs)
        If Not _children Is Nothing Then
            Dim matchingItem As IBrowserTreeItem = Nothing
            For Each item As IBrowserTreeItem In _children
                ' Nodes are found by the old path. The node then re-points itself to the new path
                ' and keeps its place in the order.
                If renamedArgs.OldFullPath = item.Path Then
                    matchingItem = item
                    Exit For
                End If
            Next

            If Not matchingItem Is Nothing Then
                If TypeOf (matchingItem) Is FileTreeItem Then
                    CType(matchingItem, FileTreeItem).Refresh(renamedArgs.FullPath)
                ElseIf TypeOf (matchingItem) Is FolderTreeItem Then
                    CType(matchingItem, FolderTreeItem).Refresh(renamedArgs.FullPath)
                End If
            End If
        End If
    End Sub

    Public Overloads Sub Refresh(ByVal newName As String)
        Try
            ' The node is pointed at the new path, then fully refreshed: name, icons, watcher and
            ' any loaded children. If that fails, the error is swallowed and the node may be left
            ' pointing at the new path with its old data.
            _dirInfo = New DirectoryInfo(newName)
            Me.Refresh(True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A node removed by a refresh is disposed; its watcher stops with it.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso _fileSystemWatcher IsNot Nothing Then _fileSystemWatcher.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Public ReadOnly Property Item() As Desktop.AlneTro.MelraTo.Item
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property IsFolder() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
