' Represents the remote account as a second root of the browser tree. Its children are the user
' volumes returned by FAGlobalStore.GetVolumes, each wrapped in a protected, unchecked
' RemoteFolderTreeItem. Volumes are loaded on the first read of Children and sorted through the
' IOperationOwner given to the constructor. The last applied sort settings are kept, so later
' reads re-sort only when those settings change. The root itself always reads Unchecked and
' Refresh does nothing, so the volume list stays as first loaded. RemoveItem forwards a removed
' remote item to the volume whose path starts its path.
Imports Infralution.Controls.VirtualTree
Imports System.IO
Imports System.Collections.Generic

Public Class RemoteComputerTreeItem
  Implements IBrowserTreeItem, IDisposable

#Region "Declarations"
  Public Event CheckStateChanged As CheckStateChangedEventHandler
  ''' <summary>
  ''' Sort column and direction last applied to _children; Children compares them with the owner's
  ''' values to decide whether to re-sort.
  ''' </summary>
  Private _sortColumnID As SortColumnID = SortColumnID.NameColumn
  Private _sortDirection As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending

#End Region
  Public ReadOnly Property CanHaveChild As Boolean Implements IBrowserTreeItem.CanHaveChild
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Always reports Unchecked and discards any assigned value, so the root's state never reflects
  ''' its volumes.
  ''' </summary>
  Public Property CheckState As CheckState Implements IBrowserTreeItem.CheckState
    Get
      Return CheckState.Unchecked
    End Get
    Set(ByVal value As CheckState)
    End Set
  End Property

  Private _children() As IBrowserTreeItem ' BrowserTreeItem()
  Public ReadOnly Property Children As IBrowserTreeItem() Implements IBrowserTreeItem.Children
    Get
      If _children Is Nothing Then
        Dim volumes() As RenvaTia.Desktop.AlneTro.MelraTo.UserVolume
        Dim newChildren As List(Of IBrowserTreeItem)
        ' If GetVolumes returns Nothing, _children stays Nothing, the getter returns Nothing and
        ' ChildrenLoaded stays False, so the next read tries again.
        volumes = FAGlobalStore.GetVolumes

        If volumes Is Nothing Then
          Return _children
        Else
          newChildren = New List(Of IBrowserTreeItem)

          Dim newVolume As RemoteFolderTreeItem
          For Each volume As RenvaTia.Desktop.AlneTro.MelraTo.UserVolume In volumes
            newVolume = New RemoteFolderTreeItem(volume, Me, _controlObject)
            ' Each volume starts unchecked and protected whenever the list is built.
            newVolume.CheckState = CheckState.Unchecked
            newVolume.IsProtectedItem = True

            ' Only the volume whose Username equals FAGlobalStore.gsUserName is flagged as the
            ' default volume.
            If volume.Username.Equals(FAGlobalStore.gsUserName) Then
              newVolume.IsDefaultVolume = True
            End If

            newChildren.Add(newVolume)
          Next

          ' Sorting
          If _controlObject IsNot Nothing Then
            ' 20100206
            _children = ControlObject.SortFileListing(newChildren, Nothing)
            _sortDirection = ControlObject.SortDirection
            _sortColumnID = ControlObject.SortColumnID
          Else
            _children = newChildren.ToArray
          End If
        End If
      Else
        ' GotChildren - check sorting if necessary
        ' 20100206
        If _controlObject IsNot Nothing Then
          ' Re-sorts the existing array only when the owner's column or direction has changed
          ' since the last sort; the list argument is Nothing because the array is passed instead.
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

  Public ReadOnly Property ExpandedIcon As Drawing.Icon Implements IBrowserTreeItem.ExpandedIcon
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property Icon As Drawing.Icon Implements IBrowserTreeItem.Icon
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

  Public ReadOnly Property LoadingPolicy As RowChildPolicy Implements IBrowserTreeItem.LoadingPolicy
    Get
      Return RowChildPolicy.Always
    End Get
  End Property

  Public Property Name As String Implements IBrowserTreeItem.Name
    Get
      Return "RenvaTia.com"
    End Get
    Set(ByVal Value As String)
      Throw New NotSupportedException()
    End Set
  End Property

  Public ReadOnly Property Path As String Implements IBrowserTreeItem.Path
    Get
      Return ""
    End Get
  End Property

  Public ReadOnly Property Size As Long? Implements IBrowserTreeItem.Size
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property ChildrenLoaded As Boolean Implements IBrowserTreeItem.ChildrenLoaded
    Get
      Return _children IsNot Nothing
    End Get
  End Property

  Private _parentItem As IBrowserTreeItem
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
#End Region

  ''' <summary>
  ''' Does nothing unless the volumes are loaded. It takes the first volume whose Path starts the
  ''' item's Path, ignoring case, and lets that RemoteFolderTreeItem remove the item; with no match
  ''' nothing happens. Reading Me.Children here can itself re-sort the array if the sort settings
  ''' changed.
  ''' </summary>
  Public Sub RemoveItem(ByVal itemToRemove As RenvaTia.Desktop.AlneTro.MelraTo.Item)
    Dim possible As IBrowserTreeItem
    Dim remove As IBrowserTreeItem = Nothing
    If Me.ChildrenLoaded Then
      For Each possible In Me.Children
        If itemToRemove.Path.StartsWith(possible.Path, StringComparison.OrdinalIgnoreCase) Then
          remove = possible
          Exit For
        End If
      Next
    End If
    If remove IsNot Nothing Then
      If TypeOf remove Is RemoteFolderTreeItem Then
        CType(remove, RemoteFolderTreeItem).RemoveItem(itemToRemove)
      End If
    End If
  End Sub

#Region " IBrowserTreeItem Members "

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Public Sub Refresh(ByVal updateInterface As Boolean) Implements IBrowserTreeItem.Refresh
    ' this won't be updating in some period of time
  End Sub

  ''' <summary>
  ''' Used by descendants: RemoteFileTreeItem calls this when its parent is this root, and listeners
  ''' then get the old state passed in with the sender's current state.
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
      Return False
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

  Public ReadOnly Property NameValue As String Implements IBrowserTreeItem.NameValue
    Get
      Return String.Empty
    End Get
  End Property

  Public Overridable Function ChildItemNamed(ByVal name As String, ByVal type As ChildItemSearchType, ByVal forceRefresh As Boolean) As IBrowserTreeItem Implements IBrowserTreeItem.ChildItemNamed
    Return Nothing
  End Function


#End Region

  ''' <summary>
  ''' Sorting owner. When it is Nothing, the volumes keep the order GetVolumes returned them in.
  ''' </summary>
  Private _controlObject As IOperationOwner = Nothing ' The gets set below
  Public ReadOnly Property ControlObject As IOperationOwner
    Get
      Return _controlObject
    End Get
  End Property

  Public Sub New(ByVal control As IOperationOwner)
    Me._controlObject = control
  End Sub

End Class
