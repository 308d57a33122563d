' Represents the local machine as a root of a checkable browser tree. Its children are built on
' the first read of Children: one DriveTreeItem for each logical drive that exists and is not
' rejected by IsFAWebFolder, plus the user's Documents and Desktop folders, all marked protected.
' Sorting is handed to the IOperationOwner passed to the constructor. The last applied sort column
' and direction are kept, so later reads re-sort only when the owner's settings change. Once
' children are loaded, the root's check state is derived from them. Refresh reconciles the loaded
' children with the drives present now.
Imports Infralution.Controls.VirtualTree
Imports System.IO
Imports System.Collections.Generic

Public Class LocalComputerTreeItem
  Implements IBrowserTreeItem, IDisposable

#Region "Declarations"
  Public Event CheckStateChanged As CheckStateChangedEventHandler

  ''' <summary>
  ''' Owner that supplies the sort settings and does the sorting. It may be Nothing, and then
  ''' children keep their load order and are never re-sorted.
  ''' </summary>
  Private _controlObject As IOperationOwner = Nothing ' The gets set below
  ''' <summary>
  ''' Sort column and direction last applied to _children. Children and Refresh compare these with
  ''' the owner's current values to decide whether to re-sort.
  ''' </summary>
  Private _sortColumnID As SortColumnID = SortColumnID.NameColumn
  Private _sortDirection As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending

#End Region

  Public ReadOnly Property ControlObject As IOperationOwner
    Get
      Return _controlObject
    End Get
  End Property

  Public Sub New(ByVal control As IOperationOwner)
    Me._controlObject = control
  End Sub

  Public ReadOnly Property Icon As Drawing.Icon Implements IBrowserTreeItem.Icon
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property ExpandedIcon As Drawing.Icon Implements IBrowserTreeItem.ExpandedIcon
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property ItemType As String Implements IBrowserTreeItem.ItemType
    Get
      Return BrowserTreeItem.SystemFolderType
    End Get
  End Property

  Public ReadOnly Property LastModified As Date? Implements IBrowserTreeItem.LastModified
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property Created As Date? Implements IBrowserTreeItem.Created
    Get
      Return Nothing
    End Get
  End Property

  ''' <summary>
  ''' Fixed display name for the root; assigning a new name is rejected with NotSupportedException.
  ''' </summary>
  Public Property Name As String Implements IBrowserTreeItem.Name
    Get
      Return "My computer"
    End Get
    Set(ByVal value As String)
      Throw New NotSupportedException()
    End Set
  End Property

  Public ReadOnly Property Path As String Implements IBrowserTreeItem.Path
    Get
      Return "\\."
    End Get
  End Property

  Public ReadOnly Property Size As Long? Implements IBrowserTreeItem.Size
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property CanHaveChild As Boolean Implements IBrowserTreeItem.CanHaveChild
    Get
      Return True
    End Get
  End Property

  Public ReadOnly Property LoadingPolicy As RowChildPolicy Implements IBrowserTreeItem.LoadingPolicy
    Get
      Return RowChildPolicy.Always
    End Get
  End Property

  ''' <summary>
  ''' Nothing until the first read of Children. ChildrenLoaded, CheckState, Refresh and
  ''' ChildItemWithPath all test this to tell an unloaded root from a loaded one.
  ''' </summary>
  Private _children() As IBrowserTreeItem ' BrowserTreeItem()

  Public ReadOnly Property Children As IBrowserTreeItem() Implements IBrowserTreeItem.Children
    Get
      If _children Is Nothing Then
        ' Load children for the first time
        Dim drives As String()
        Dim item As DriveTreeItem
        Dim newState As CheckState

        ' Get all the logical drives on this system
        drives = Directory.GetLogicalDrives
        Dim childList As New List(Of IBrowserTreeItem)
        ' Read before any child exists, so this is the stored _checkState. Each drive inherits it
        ' unless it is Indeterminate, in which case the drive keeps its own default.
        newState = Me.CheckState

        For Each drive As String In drives
          ' Drives that Directory.Exists reports as absent, such as one with no media, are left
          ' out.
          If Not Directory.Exists(drive) Then
          ElseIf FolderTreeItem.IsFAWebFolder(drive) Then
            ' do nothing
          Else
            item = New DriveTreeItem(drive, Me, _controlObject)
            If newState <> CheckState.Indeterminate Then
              item.CheckState = newState
            End If
            item.IsProtectedItem = True
            childList.Add(item)
          End If
        Next

        ' This item should be protected:
        Dim myDocuments As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' Documents and Desktop are appended after the drives as further protected children.
        ' Unlike the drives, they are not given the root's check state here.
        If Not String.IsNullOrEmpty(myDocuments) Then
          Dim myDocumentsItem As DriveTreeItem
          myDocumentsItem = New DriveTreeItem(myDocuments, Me, _controlObject)
          If myDocumentsItem Is Nothing Then
          Else
            myDocumentsItem.IsProtectedItem = True
            childList.Add(myDocumentsItem)
          End If
        End If

        ' protected
        Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        If Not String.IsNullOrEmpty(desktopPath) Then
          Dim desktopItem As DriveTreeItem
          desktopItem = New DriveTreeItem(desktopPath, Me, _controlObject)
          If desktopItem Is Nothing Then
          Else
            desktopItem.IsProtectedItem = True
            childList.Add(desktopItem)
          End If
        End If

        ' Sorting
        If _controlObject IsNot Nothing Then
          ' 20100206
          _children = ControlObject.SortFileListing(childList, Nothing)
          ' Recording the settings just used stops the next read from re-sorting an array that is
          ' already in this order.
          _sortDirection = ControlObject.SortDirection
          _sortColumnID = ControlObject.SortColumnID
        Else
          _children = childList.ToArray
        End If
      Else
        ' GotChildren - check sorting if necessary
        ' 20100206
        If _controlObject IsNot Nothing Then
          ' Re-sorts only when the column or the direction differs from what was last applied. The
          ' list argument is Nothing here because the existing array is passed instead.
          If (_sortDirection = ControlObject.SortDirection) And _
             (_sortColumnID = ControlObject.SortColumnID) Then
            ' No change in Sorting - do nothing
          Else
            _children = ControlObject.SortFileListing(Nothing, _children)
            _sortDirection = ControlObject.SortDirection
            _sortColumnID = ControlObject.SortColumnID
          End If
        End If
      End If
      Return _children
    End Get
  End Property

  Private _checkState As CheckState, _parentItem As IBrowserTreeItem

  Public Property CheckState As CheckState Implements IBrowserTreeItem.CheckState
    Get
      ' Before children load, or when there are none, the getter returns the stored value;
      ' otherwise the state is derived from the children.
      If _children Is Nothing Then
        Return _checkState
      End If

      If _children.Length = 0 Then
        Return _checkState
      End If

      Dim aState As CheckState = CheckState.Unchecked
      Dim subState As CheckState
      ' If all children match, the result is their common state; any mismatch gives Indeterminate.
      ' E.g. Checked, Checked, Unchecked: aState is Checked after the first two, becomes
      ' Indeterminate at the third, and the loop exits.
      For i As Integer = 0 To _children.Length - 1
        subState = _children(i).CheckState
        If i = 0 Then
          aState = subState
        Else
          If aState <> subState Then
            aState = CheckState.Indeterminate
          End If
        End If
        If aState = CheckState.Indeterminate Then Exit For
      Next

      Return aState
    End Get
    Set(ByVal value As CheckState)
      ' Only definite states are pushed down to loaded children; Indeterminate is just stored. The
      ' getter returns the stored value only while no children are loaded.
      If value = CheckState.Checked Or value = CheckState.Unchecked Then
        If _children IsNot Nothing Then
          Dim item As IBrowserTreeItem
          ' Set all childen to new check state
          For Each item In _children
            item.CheckState = value
          Next
        End If
      End If
      _checkState = value
    End Set
  End Property

  Public ReadOnly Property ChildrenLoaded As Boolean Implements IBrowserTreeItem.ChildrenLoaded
    Get
      Return _children IsNot Nothing
    End Get
  End Property

  Public ReadOnly Property ParentItem As IBrowserTreeItem Implements IBrowserTreeItem.ParentItem
    Get
      Return Me._parentItem
    End Get
  End Property

  Private _row As Row
  Public Property VirtualTreeRow As Row Implements IBrowserTreeItem.VirtualTreeRow
    Get
      Return _row
    End Get
    Set(ByVal value As Row)
      _row = value
    End Set
  End Property

  Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
#Region "IDisposable Support"
  Private disposedValue As Boolean = False        ' To detect redundant calls

  ' IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
      End If
    End If
    Me.disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

#Region " IBrowserTreeItem Members "

  ''' <summary>
  ''' Does nothing until children are loaded. It first drops each child whose Path is no longer an
  ''' existing directory, then adds a DriveTreeItem for each current drive with no child of equal
  ''' Path. Removals keep the remaining order; the owner re-sorts only when something was added.
  ''' </summary>
  Public Sub Refresh(ByVal updateInterface As Boolean) Implements IBrowserTreeItem.Refresh
    Dim newList As List(Of IBrowserTreeItem)
    Dim removeList As List(Of IBrowserTreeItem)
    Dim drives() As String
    Dim item As IBrowserTreeItem
    If _children IsNot Nothing Then
      newList = New List(Of IBrowserTreeItem)
      removeList = New List(Of IBrowserTreeItem)
      ' find the folders that should be removed and remove them from the object and the interface if necessary
      For Each subItem As IBrowserTreeItem In _children
        ' The Documents and Desktop children are checked here too, not only the drives.
        If Not Directory.Exists(subItem.Path) Then
          removeList.Add(subItem)
        End If
      Next
      If removeList.Count > 0 Then
        Dim tempList As New List(Of IBrowserTreeItem)(_children)
        For Each subItem As IBrowserTreeItem In removeList
          tempList.Remove(subItem)
        Next
        _children = tempList.ToArray
      End If

      ' add in new folders
      drives = Directory.GetLogicalDrives
      For Each drive As String In drives
        If Not Directory.Exists(drive) Then
        ElseIf FolderTreeItem.IsFAWebFolder(drive) Then
          ' do nothing
        Else
          item = ChildItemWithPath(drive)
          If item IsNot Nothing Then
            ' do nothing
          Else
            ' Like the drives loaded first, a new drive is protected and takes the root's state.
            item = New DriveTreeItem(drive, Me, _controlObject)
            ' Me.CheckState is derived from the children left after the removals. E.g. if every
            ' remaining child is Checked, the new drive starts Checked; if they differ, the result
            ' is Indeterminate and the drive keeps its default.
            If Me.CheckState <> CheckState.Indeterminate Then item.CheckState = Me.CheckState
            item.IsProtectedItem = True
            newList.Add(item)
          End If
        End If
      Next
      If newList.Count > 0 Then
        Dim tempList As New List(Of IBrowserTreeItem)(_children)
        For Each subItem As IBrowserTreeItem In newList
          tempList.Add(subItem)
        Next
        ' Sorting
        If _controlObject IsNot Nothing Then
          _children = ControlObject.SortFileListing(tempList, Nothing)
          _sortDirection = ControlObject.SortDirection
          _sortColumnID = ControlObject.SortColumnID
        Else
          _children = tempList.ToArray
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Raises CheckStateChanged with the caller's previous state and the sender's state as read now,
  ''' so it must be called after the sender's state has changed.
  ''' </summary>
  Protected Friend Sub OnCheckedChanged(ByVal sender As IBrowserTreeItem, ByVal oldState As CheckState)
    RaiseEvent CheckStateChanged(sender, New CheckStateChangedEventArgs(oldState, sender.CheckState))
  End Sub

  Public ReadOnly Property MelratoItem As RenvaTia.Desktop.AlneTro.MelraTo.Item Implements IBrowserTreeItem.MelratoItem
    Get
      Return Nothing
    End Get
  End Property

  Public Overridable ReadOnly Property IsFolder As Boolean Implements IBrowserTreeItem.IsFolder
    Get
      Return False
    End Get
  End Property

  Public Overridable ReadOnly Property IsLocal As Boolean Implements IBrowserTreeItem.IsLocal
    Get
      Return True
    End Get
  End Property

  Public ReadOnly Property NameValue As String Implements IBrowserTreeItem.NameValue
    Get
      Return String.Empty
    End Get
  End Property

  Private _isProtectedItem As Boolean
  Public Property IsProtectedItem As Boolean Implements IBrowserTreeItem.IsProtectedItem
    Get
      Return _isProtectedItem
    End Get
    Set(ByVal value As Boolean)
      _isProtectedItem = value
    End Set
  End Property

  Public Overridable Function ChildItemNamed(ByVal name As String, ByVal type As ChildItemSearchType, ByVal forceRefresh As Boolean) As IBrowserTreeItem Implements IBrowserTreeItem.ChildItemNamed
    Return Nothing
  End Function

  ''' <summary>
  ''' Linear search for the first loaded child whose Path equals aPath under the = operator. It
  ''' returns Nothing when children are not loaded or none match. Refresh uses it so a drive already
  ''' present is not added twice.
  ''' </summary>
  Public Function ChildItemWithPath(ByVal aPath As String) As IBrowserTreeItem
    Dim compItem As IBrowserTreeItem = Nothing
    If _children IsNot Nothing Then
      For Each item As IBrowserTreeItem In _children
        If item.Path = aPath Then
          compItem = item
          Exit For
        End If
      Next
    End If
    Return compItem
  End Function

#End Region

End Class
