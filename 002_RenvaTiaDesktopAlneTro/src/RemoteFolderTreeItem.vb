''' <summary>
''' A folder of the online storage: a user volume (its path is "\volume") or a folder listed
''' inside one (its path is the listed Path and Name). Children come from FAGlobalStore.GetItems.
''' </summary>
Public Class RemoteFolderTreeItem
  Inherits BrowserTreeItem

  ''' <summary>
  ''' Stays Nothing until Children is first read, so the server is not asked for a listing until
  ''' then. ChildrenLoaded tests this field, and Refresh and RemoveItem do nothing to the children
  ''' while it is Nothing.
  ''' </summary>
  Private _children As IBrowserTreeItem()
  Private _controlObject As IOperationOwner
  Private _userVolume As MelraTo.UserVolume
  Private _isDefaultVolume As Boolean
  ''' <summary>
  ''' The sort column and direction last passed to the owner's SortFileListing. Children compares
  ''' them with the owner's current settings to decide whether to sort again.
  ''' </summary>
  Private _sortColumnID As SortColumnID
  Private _sortDirection As ListSortDirection

  Public Sub New(ByVal volume As MelraTo.UserVolume, ByVal parentItem As IBrowserTreeItem, ByVal control As IOperationOwner)
    MyBase.New(parentItem)
    _userVolume = volume
    _controlObject = control
    _name = volume.Username
    _path = "\" & volume.Username
    _itemType = SystemFolderType
    SetIcons()
  End Sub

  Public Sub New(ByVal folderItem As MelraTo.Item, ByVal parentItem As IBrowserTreeItem, ByVal control As IOperationOwner)
    MyBase.New(parentItem)
    _controlObject = control
    _melratoItem = folderItem
    _name = folderItem.Name
    _path = folderItem.Path & folderItem.Name
    Dim modified As Date
    ' If DateLastModified does not match this exact pattern in the invariant culture,
    ' _lastModified is left unset and no error is raised.
    If Date.TryParseExact(folderItem.DateLastModified, "M/d/yyyy h:mm:ss tt", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, modified) Then _lastModified = modified
    _itemType = "File Folder"
    SetIcons()
  End Sub

  Private Sub SetIcons()
    Dim fi As New SHFILEINFO
    ' With SHGFI_USEFILEATTRIBUTES the shell does not look at the path. It picks the generic
    ' folder icon from the directory attribute alone, so a server path that does not exist on this
    ' machine still gets an icon.
    SHGetFileInfo(_path, FILE_ATTRIBUTE_DIRECTORY, fi, CUInt(Runtime.InteropServices.Marshal.SizeOf(fi)), SHGFI_ICON Or SHGFI_SMALLICON Or SHGFI_USEFILEATTRIBUTES)
    If fi.hIcon <> IntPtr.Zero Then
      ' An icon from Icon.FromHandle does not own its handle, so a clone is taken before
      ' DestroyIcon frees the shell's handle.
      _icon = CType(Icon.FromHandle(fi.hIcon).Clone, Icon)
      _expandedIcon = _icon
      DestroyIcon(fi.hIcon)
    End If
  End Sub

  ''' <summary>
  ''' The volume this item stands for; Nothing for a folder inside a volume.
  ''' </summary>
  Public ReadOnly Property UserVolume() As MelraTo.UserVolume
    Get
      Return _userVolume
    End Get
  End Property

  Public Property IsDefaultVolume() As Boolean
    Get
      Return _isDefaultVolume
    End Get
    Set(ByVal value As Boolean)
      _isDefaultVolume = value
    End Set
  End Property

  Public Overrides ReadOnly Property Children() As IBrowserTreeItem()
    Get
      If _children Is Nothing Then
        _children = LoadChildren()
      ElseIf _controlObject IsNot Nothing AndAlso (_sortDirection <> _controlObject.SortDirection() Or _sortColumnID <> _controlObject.SortColumnID()) Then
        _children = Sorted(Nothing, _children)
      End If
      Return _children
    End Get
  End Property

  ''' <summary>
  ''' If FAGlobalStore.GetItems gives Nothing, this gives Nothing too. Children then stays unloaded
  ''' and the next read tries the listing again.
  ''' </summary>
  Private Function LoadChildren() As IBrowserTreeItem()
    Dim items As MelraTo.Item() = FAGlobalStore.GetItems(_path)
    If items Is Nothing Then Return Nothing
    Dim list As New List(Of IBrowserTreeItem)
    For Each item As MelraTo.Item In items
      Dim child As IBrowserTreeItem
      ' Only a Type of "folder", in any case, makes a folder item. Any other type makes a file
      ' item.
      If String.Equals(item.Type, "folder", StringComparison.OrdinalIgnoreCase) Then
        child = New RemoteFolderTreeItem(item, Me, _controlObject)
      Else
        child = New RemoteFileTreeItem(item, Me)
      End If
      ' A new child takes its parent's checked or unchecked state. An indeterminate parent leaves
      ' the child with its default state.
      If CheckState <> CheckState.Indeterminate Then child.CheckState = CheckState
      list.Add(child)
    Next
    Return Sorted(list, Nothing)
  End Function

  Private Function Sorted(ByVal list As List(Of IBrowserTreeItem), ByVal items As IBrowserTreeItem()) As IBrowserTreeItem()
    ' Without an owner there is no sort, and the stored sort settings stay unchanged. The given
    ' array is returned, or else the list as an array.
    If _controlObject Is Nothing Then Return If(items, list.ToArray())
    _sortDirection = _controlObject.SortDirection()
    _sortColumnID = _controlObject.SortColumnID()
    Return _controlObject.SortFileListing(list, items)
  End Function

  Public Overrides ReadOnly Property ChildrenLoaded() As Boolean
    Get
      Return _children IsNot Nothing
    End Get
  End Property

  ''' <summary>
  ''' Lists the folder again; folders that are still there keep their items (and so stay
  ''' expanded), files take the fresh listing's size and date.
  ''' </summary>
  Public Overrides Sub Refresh(ByVal updateInterface As Boolean)
    If _children IsNot Nothing Then
      Dim fresh As IBrowserTreeItem() = LoadChildren()
      ' If the new listing fails, the old children stay, and no change event is raised at all.
      If fresh Is Nothing Then Return
      For i As Integer = 0 To fresh.Length - 1
        For Each old As IBrowserTreeItem In _children
          ' A folder whose Path matches exactly (the comparison is case-sensitive) keeps its old
          ' object, and with it its loaded children. Files always take the new objects.
          If old.Path = fresh(i).Path AndAlso old.IsFolder AndAlso fresh(i).IsFolder Then fresh(i) = old : Exit For
        Next
      Next
      _children = fresh
      If updateInterface Then OnPropertyChanged(New PropertyChangedEventArgs("Children"))
    End If
    OnPropertyChanged(New PropertyChangedEventArgs(String.Empty))
  End Sub

  ''' <summary>
  ''' Removes a deleted server item from the loaded part of the tree below this folder.
  ''' </summary>
  Public Sub RemoveItem(ByVal itemToRemove As MelraTo.Item)
    If _children Is Nothing Then Return
    Dim fullPath As String = itemToRemove.Path & itemToRemove.Name
    For Each child As IBrowserTreeItem In _children
      If String.Equals(child.Path, fullPath, StringComparison.OrdinalIgnoreCase) Then
        Dim list As New List(Of IBrowserTreeItem)(_children)
        list.Remove(child)
        _children = list.ToArray()
        OnPropertyChanged(New PropertyChangedEventArgs("Children"))
        Return
      ElseIf TypeOf child Is RemoteFolderTreeItem AndAlso fullPath.StartsWith(child.Path.TrimEnd("\"c) & "\", StringComparison.OrdinalIgnoreCase) Then
        CType(child, RemoteFolderTreeItem).RemoveItem(itemToRemove)
        Return
      End If
    Next
  End Sub

  Public Overrides ReadOnly Property IsFolder() As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property IsLocal() As Boolean
    Get
      Return False
    End Get
  End Property

  Protected Overrides Sub OnCheckedChanged(ByVal sender As BrowserTreeItem, ByVal oldState As CheckState)
    ' When the parent is a RemoteComputerTreeItem, that parent handles the change instead of the
    ' base class.
    If TypeOf ParentItem Is RemoteComputerTreeItem Then
      CType(ParentItem, RemoteComputerTreeItem).OnCheckedChanged(sender, oldState)
    Else
      MyBase.OnCheckedChanged(sender, oldState)
    End If
  End Sub

End Class
