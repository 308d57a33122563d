Imports Infralution.Controls.VirtualTree
Imports RenvaTia.Desktop.AlneTro.MelraTo

''' <summary>
''' An interface for items displayed in the system browser tree
''' </summary>
''' <remarks>An interface was created to share implementation
''' between remote and local items</remarks>
Public Interface IBrowserTreeItem
  Inherits System.ComponentModel.INotifyPropertyChanged
  Inherits IDisposable
#Region "Properties"
  ''' <summary>
  ''' Name of this item
  ''' </summary>
  ''' <remarks>Altering this will cause the item to be
  ''' renamed both on disk and any relevant persistent storage
  ''' for instance the web service for remote items</remarks>
  Property Name() As String
  ''' <summary>
  ''' Full path/url of this item
  ''' </summary>
  ReadOnly Property Path() As String
  ''' <summary>
  ''' Represents the file extension for files,
  ''' empty string for folders
  ''' </summary>
  ReadOnly Property ItemType() As String
  ''' <summary>
  ''' Icon associated with this item
  ''' </summary>
  ReadOnly Property Icon() As System.Drawing.Icon
  ''' <summary>
  ''' Icon associated with previously expanded item
  ''' </summary>
  ReadOnly Property ExpandedIcon() As System.Drawing.Icon
  ''' <summary>
  ''' Size of this item (for Files)
  ''' </summary>
  ReadOnly Property Size() As Long?
  ''' <summary>
  ''' Effective name for comparison, may be Name or 
  ''' some substitute
  ''' </summary>
  ReadOnly Property NameValue() As String
  ''' <summary>
  ''' Date this item was last modified
  ''' </summary>
  ReadOnly Property LastModified() As Date?
  ''' <summary>
  ''' Date this item was created or uploaded
  ''' </summary>
  ReadOnly Property Created() As Date?
  ''' <summary>
  ''' Determines whether this item may be
  ''' expanded to display other items 
  ''' </summary>
  ReadOnly Property CanHaveChild() As Boolean
  ''' <summary>
  ''' Collection of Child Items stored by this one
  ''' </summary>
  ReadOnly Property Children() As IBrowserTreeItem()
  ''' <summary>
  ''' Determines whether folders should be loaded lazily
  ''' by the Tree (unloaded children are leaves) or eagerly
  ''' </summary>
  ReadOnly Property LoadingPolicy() As RowChildPolicy
  ''' <summary>
  ''' Current CheckState of this Item
  ''' </summary>
  Property CheckState() As System.Windows.Forms.CheckState
  ''' <summary>
  ''' Have the children of this item been loaded ?
  ''' </summary>
  ReadOnly Property ChildrenLoaded() As Boolean
  ''' <summary>
  ''' VirtualTree Row associated with this Item when visible
  ''' </summary>
  Property VirtualTreeRow() As Row
  ''' <summary>
  ''' Parent Item, Nothing if this is Root
  ''' </summary>
  ReadOnly Property ParentItem() As IBrowserTreeItem
  ''' <summary>
  ''' The MelraTo item associated with this item if remote,
  ''' Nothing if local item
  ''' </summary>
  ReadOnly Property MelratoItem() As Item
  ''' <Summary>
  ''' determines whether this item represents a Folder
  ''' or a file (including Smartfolders and Sharefolders)
  ''' </Summary>
  ReadOnly Property IsFolder() As Boolean
  ''' <summary>
  ''' determines whether this Item is Local (in contrast to Remote)
  ''' </summary>
  ReadOnly Property IsLocal() As Boolean
  ''' <Summary>
  ''' determines whether this item is protected/system owned
  ''' in which case it cannot be renamed or deleted etc</Summary>
  Property IsProtectedItem() As Boolean
#End Region

#Region "Methods"
  ''' <summary>
  ''' Return a child item corresponding to the supplied parameters
  ''' </summary>
  ''' <param name="name">name to search for</param>
  ''' <param name="type">type of file to search for</param>
  ''' <param name="forceRefresh">force Refresh of children even if already loaded?</param>
  ''' <returns>Nothing if no file corresponding to parameters exists in
  ''' child list</returns>
  Function ChildItemNamed(ByVal name As String, _
                           ByVal type As ChildItemSearchType, _
                           ByVal forceRefresh As Boolean) As IBrowserTreeItem
  ''' <summary>
  ''' Refresh this item. Deleted/Added children will cause the
  ''' treeview to refresh
  ''' </summary>
  Sub Refresh(ByVal updateInterface As Boolean)
#End Region
End Interface
