Imports Infralution.Controls.VirtualTree
Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Base for every local and remote tree item. It holds the displayed fields, passes check
''' changes up to parents and finds children by name.
''' </summary>
Public MustInherit Class BrowserTreeItem
    Implements IBrowserTreeItem

    Protected _melratoItem As MelraTo.Item = Nothing
    Public ReadOnly Property MelratoItem() As MelraTo.Item Implements IBrowserTreeItem.MelratoItem
        Get
            Return Me._melratoItem
        End Get
    End Property

    'This enum defines whether we are supplying large or small icons in our ImageList. This must be in sync with the ImageList!
    Public _
    Enum IconSize
        Large
        Small
    End Enum

    '########################################################################################
    '#################### Shell Objects to retrieve file name and icon ######################
    '########################################################################################
    <StructLayout(LayoutKind.Sequential)> _
    Protected Structure SHFILEINFO
        Public Const NAMESIZE As Integer = 80
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As UInt32
        ''' <summary>
        ''' Sizes of 260 and 80 match the Windows SHFILEINFO layout. Marshal.SizeOf of this
        ''' struct is passed as cbFileInfo, so changing them breaks the call.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
    End Structure

    ''' <summary>
    ''' Neither this import nor the struct sets a CharSet, so both use ANSI marshalling and must
    ''' stay consistent.
    ''' </summary>
    <DllImport("Shell32.dll", EntryPoint:="SHGetFileInfo")> _
     Private Shared Function ShellGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As UInt32, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As UInt32, ByVal uFlags As UInt32) As IntPtr
    End Function

    Private Shared _blankIcon As Icon

    ''' <summary>
    ''' Off Windows there is no shell: a blank icon, the file name and a type name made from the
    ''' extension stand in for what the shell would answer.
    ''' </summary>
    Protected Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As UInt32, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As UInt32, ByVal uFlags As UInt32) As IntPtr
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return ShellGetFileInfo(pszPath, dwFileAttributes, psfi, cbFileInfo, uFlags)
        If _blankIcon Is Nothing Then _blankIcon = Icon.FromHandle(New Bitmap(16, 16).GetHicon())
        Dim ext As String = IO.Path.GetExtension(pszPath).TrimStart("."c).ToUpper()
        psfi.szDisplayName = IO.Path.GetFileName(pszPath.TrimEnd("\"c, "/"c))
        psfi.szTypeName = If((dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) <> 0, "File Folder", If(ext = "", "File", ext & " File"))
        psfi.hIcon = _blankIcon.Handle
        Return New IntPtr(1)
    End Function

    ''' <summary>
    ''' When SHGFI_ICON is requested the caller owns the returned hIcon and must free it with
    ''' this.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="DestroyIcon")> _
     Private Shared Function UserDestroyIcon(ByVal hIcon As IntPtr) As Integer
    End Function

    Protected Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Integer
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return UserDestroyIcon(hIcon)
        Return 1
    End Function

    Protected Const MAX_PATH As Integer = 260

    'Constants that we need in the code below
    Protected Const _
     SHGFI_ATTRIBUTES As UInt32 = &H800, _
     SHGFI_ICON As UInt32 = &H100, _
     SHGFI_DISPLAYNAME As UInt32 = &H200, _
     SHGFI_TYPENAME As UInt32 = &H400, _
     SHGFI_ICONLOCATION As UInt32 = &H1000, _
     SHGFI_EXETYPE As UInt32 = &H2000, _
     SHGFI_SYSICONINDEX As UInt32 = &H4000, _
     SHGFI_LINKOVERLAY As UInt32 = &H8000, _
     SHGFI_SELECTED As UInt32 = &H10000, _
     SHGFI_ATTR_SPECIFIED As UInt32 = &H20000, _
     SHGFI_LARGEICON As UInt32 = &H0, _
     SHGFI_SMALLICON As UInt32 = &H1, _
     SHGFI_OPENICON As UInt32 = &H2, _
     SHGFI_SHELLICONSIZE As UInt32 = &H4, _
     SHGFI_PIDL As UInt32 = &H8, _
     SHGFI_USEFILEATTRIBUTES As UInt32 = &H10, _
     SHGFI_ADDOVERLAYS As UInt32 = &H20, _
     SHGFI_OVERLAYINDEX As UInt32 = &H40, _
     FILE_ATTRIBUTE_DIRECTORY As UInt32 = &H10, _
     FILE_ATTRIBUTE_NORMAL As UInt32 = &H80, _
     FILE_ATTRIBUTE_DEVICE As UInt32 = &H40

    Private _asyncOperation As System.ComponentModel.AsyncOperation


    Public MustOverride ReadOnly _
     Property Children() As IBrowserTreeItem() Implements IBrowserTreeItem.Children


    Public Const SystemFolderType As String = "System folder"


    Protected _icon As System.Drawing.Icon = Nothing
    Protected _expandedIcon As Drawing.Icon = Nothing

    Protected _itemType As String = Nothing

    Protected _created As Date? = Nothing
    Protected _lastModified As Date? = Nothing

    ''' <summary>
    ''' Name to be displayed in view
    ''' </summary>
    Protected _name As String = Nothing
    ''' <summary>
    ''' Local path on the device
    ''' </summary>
    Protected _path As String = Nothing

    ''' <summary>
    ''' Size in bytes
    ''' </summary>
    Protected _size As Long? = Nothing

    ''' <summary>
    ''' For lazy loading items
    ''' </summary>
    Protected _canHaveChild As Boolean = True

    ''' <summary>
    ''' For lazy loading items
    ''' </summary>
    Protected _loadingPolicy As RowChildPolicy = RowChildPolicy.Async

    ''' <summary>
    ''' Defaults to Unchecked, the zero value of CheckState.
    ''' </summary>
    Private _checkState As CheckState

    ''' <summary>
    ''' To support the row factory pattern in which we only render the rows we view,
    ''' this contains the row that this represents in the current view
    ''' </summary>
    Protected _row As Row

    Protected _parentItem As IBrowserTreeItem
#Region "IBrowserTreeItem Members"
    Public ReadOnly Property Icon() As Drawing.Icon Implements IBrowserTreeItem.Icon
        Get
            Return Me._icon
        End Get
    End Property

    Public ReadOnly Property ExpandedIcon() As Drawing.Icon Implements IBrowserTreeItem.ExpandedIcon
        Get
            Return Me._expandedIcon
        End Get
    End Property
    Public ReadOnly Property ItemType() As String Implements IBrowserTreeItem.ItemType
        Get
            Return Me._itemType
        End Get
    End Property
    Public ReadOnly Property Created() As Date? Implements IBrowserTreeItem.Created
        Get
            Return Me._created
        End Get
    End Property
    Public ReadOnly Property LastModified() As Date? Implements IBrowserTreeItem.LastModified
        Get
            Return Me._lastModified
        End Get
    End Property


    ''' <summary>
    ''' Intended to be overriden by subclasses if you use you treeitem to store files elsewhere
    ''' </summary>
    Public Overridable Property Name() As String Implements IBrowserTreeItem.Name
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)

            Me._name = value

        End Set
    End Property
    Public ReadOnly Property Path() As String Implements IBrowserTreeItem.Path
        Get
            Return Me._path
        End Get
    End Property
    Public ReadOnly Property Size() As Long? Implements IBrowserTreeItem.Size
        Get
            Return Me._size
        End Get
    End Property
    ''' <summary>
    ''' For lazy loading items
    ''' </summary>
    Public ReadOnly Property CanHaveChild() As Boolean Implements IBrowserTreeItem.CanHaveChild
        Get
            Return Me._canHaveChild
        End Get
    End Property

    ''' <summary>
    ''' For lazy loading items
    ''' </summary>
    Public ReadOnly Property LoadingPolicy() As RowChildPolicy Implements IBrowserTreeItem.LoadingPolicy
        Get
            Return Me._loadingPolicy
        End Get
    End Property


    ''' <summary>
    ''' Intended to be overriden to either modify  the underlying model if necessary to track checked state or to apply appearance changes.
    ''' The base impleentation propogates the event up the chain to the local computer item. The local computer item raises a event that the users of this class are interested in.
    ''' </summary>
    ''' <param name="sender">The node raising the event</param>
    ''' <param name="oldState">The previous checked state</param>
    ''' <remarks></remarks>
    Protected Overridable Sub OnCheckedChanged(ByVal sender As BrowserTreeItem, ByVal oldState As CheckState)
        ' Bubbling stops at the first parent that is not a BrowserTreeItem.
        If TypeOf Me.ParentItem Is BrowserTreeItem Then
            DirectCast(Me.ParentItem, BrowserTreeItem).OnCheckedChanged(sender, oldState)
        End If
    End Sub

    ''' <summary>
    ''' The checked State of the item. It only has a setter so that we have a hook to set the state of the widgets on the user interface
    ''' If you are uing a resusable control make sure to call the control's instance of SetCheckState or CheckNodes and not CheckStat
    ''' because the base class does not set this.
    ''' </summary>
    Public Overridable Property CheckState() As CheckState Implements IBrowserTreeItem.CheckState
        Get
            Return Me._checkState
        End Get
        Set(ByVal value As System.Windows.Forms.CheckState)

            ' The old state is read before the assignment. The change is raised even when the
            ' value is the same.
            Dim oldState = Me.CheckState
            Me._checkState = value
            Me.OnCheckedChanged(Me, oldState)
        End Set
    End Property

    Public Overridable ReadOnly Property ChildrenLoaded() As Boolean Implements IBrowserTreeItem.ChildrenLoaded
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' IF you are using a virtual tree (ActiveX or HTML), set this as an output parameter and use it
    ''' to handle some the VirtualTree events. This kind of tree the items are added in response to scroll events
    ''' and can be destroyed in response to unscrolling.
    ''' </summary>
    Public Property VirtualTreeRow() As Row Implements IBrowserTreeItem.VirtualTreeRow
        Get
            Return Me._row
        End Get
        Set(ByVal value As Row)
            Me._row = value
        End Set
    End Property


    ''' <summary>
    ''' Item objects know how to access their parent item when necessary. This points to the View model aspects of the hierarhcy, 
    ''' which is a visible structure of local and remote folders and files. It does not point to the datamodel structure which is 
    ''' the database structure which inclides invisible root level folders.
    ''' </summary>
    Public ReadOnly Property ParentItem() As IBrowserTreeItem Implements IBrowserTreeItem.ParentItem
        Get
            Return Me._parentItem
        End Get
    End Property


    Public Sub New(ByVal parentItem As IBrowserTreeItem)
        Me._parentItem = parentItem
        ' CreateOperation captures the SynchronizationContext current at construction, so
        ' items built on the UI thread post their callbacks back to it.
        Me._asyncOperation = ComponentModel.AsyncOperationManager.CreateOperation(Nothing)
    End Sub
    ''' <summary>
    ''' Buy an asynch operation in order for this object.
    ''' </summary>
    ''' <remarks></remarks>
    Protected ReadOnly Property AsyncOperation() As System.ComponentModel.AsyncOperation
        Get
            Return Me._asyncOperation
        End Get
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Overridable Sub OnPropertyChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
        ' Children are reloaded only when the property name is exactly "Children". An empty
        ' name refreshes the row alone.
        If Me.VirtualTreeRow IsNot Nothing Then Me.VirtualTreeRow.UpdateChildren(e.PropertyName = "Children", False)

    End Sub

    ''' <summary>
    ''' Compare the contents of two file paths. Appends slashes as necessary. Ignores case
    ''' </summary>
    ''' <param name="path1"></param>
    ''' <param name="path2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ComparePaths(ByVal path1 As String, ByVal path2 As String) As Boolean
        ' Empty or Nothing never matches, not even another empty path.
        If String.IsNullOrEmpty(path1) Then
            Return False
        End If
        If String.IsNullOrEmpty(path2) Then
            Return False
        End If
        'Append trailing slashes as necessary
        If Not path1.EndsWith("\") Then
            path1 &= "\"
        End If
        If Not path2.EndsWith("\") Then
            path2 &= "\"
        End If
        Return String.Compare(path1, path2, True) = 0
    End Function


#End Region

#Region "IDColor"
#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only records disposal. The flag makes repeated calls harmless.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub
#End Region
#End Region

    Private disposedValue As Boolean = False        ' To detect redundant calls
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


#Region "IBrowserTreeItem Members"


    ''' <summary>
    ''' Refresh all non lazy loaded information
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub Refresh(ByVal updateInterface As Boolean) Implements IBrowserTreeItem.Refresh

    End Sub

    Public Overridable ReadOnly Property IsFolder() As Boolean Implements IBrowserTreeItem.IsFolder
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsLocal() As Boolean Implements IBrowserTreeItem.IsLocal
        Get
            Return True
        End Get
    End Property
#End Region

#Region "IBrowserTreeItemPropertyChanged Members"

    Public ReadOnly Property NameValue() As String Implements IBrowserTreeItem.NameValue
        Get
            ' Never returns Nothing, so display code can use it directly.
            Return If(Me.Name Is Nothing Or String.IsNullOrEmpty(Me.Name), String.Empty, Me.Name)
        End Get
    End Property

    Private _isProtectedItem As Boolean
    Public Property IsProtectedItem() As Boolean Implements IBrowserTreeItem.IsProtectedItem
        Get
            Return Me._isProtectedItem
        End Get
        Set(ByVal value As Boolean)
            Me._isProtectedItem = value
        End Set
    End Property
#End Region


    Public Function ChildItemNamed(ByVal name As String, ByVal type As ChildItemSearchType, ByVal forceRefresh As Boolean) As IBrowserTreeItem _
        Implements IBrowserTreeItem.ChildItemNamed
        ' An empty name never matches.
        If String.IsNullOrEmpty(name) Then
            Return Nothing
        End If
        ' Without children, a refresh is tried only when forceRefresh is set.
        If Me.Children Is Nothing Then
            If forceRefresh Then
                Me.Refresh(True)
            End If

        End If
        If Me.Children Is Nothing Then
            Return Nothing
        End If
        Dim rv As IBrowserTreeItem = Nothing

        For Each child In Me.Children
            Select Case type
                Case ChildItemSearchType.File
                    If child.IsFolder Then
                        Continue For
                    End If
                Case ChildItemSearchType.Folder
                    If Not child.IsFolder Then
                        Continue For
                    End If
                ' Any search type other than File or Folder matches nothing.
                Case Else
                    Continue For
            End Select
            ' The match ignores case under the current culture.
            If name.Equals(child.Name, StringComparison.CurrentCultureIgnoreCase) Then
                'since items should have case insensitive unique names, this is sufficient
                rv = child
                Exit For
            End If

        Next
        ' With forceRefresh, a hit from the first pass is discarded and the answer comes from
        ' the refreshed children.
        If Not forceRefresh Then
            Return rv
        End If
        '--- Try a refresh
        Me.Refresh(True)
        For Each child In Me.Children
            Select Case type
                Case ChildItemSearchType.File
                    If child.IsFolder Then
                        Continue For
                    End If
                Case ChildItemSearchType.Folder
                    If Not child.IsFolder Then
                        Continue For
                    End If
                Case Else
                    Continue For
            End Select
            If name.Equals(child.Name, StringComparison.CurrentCultureIgnoreCase) Then

                Return child
            End If

        Next

        '- Failed
        Return Nothing
    End Function
End Class

''' <summary>
''' Carries the check state before and after a change.
''' </summary>
Public Class CheckStateChangedEventArgs
    Inherits EventArgs

    Private _oldCheckState As CheckState
    Private _newCheckState As CheckState

    Public Sub New(ByVal oldState As CheckState, ByVal newState As CheckState)
        Me._oldCheckState = oldState
        Me._newCheckState = newState
    End Sub

    Public ReadOnly Property OldState() As CheckState
        Get
            Return Me._oldCheckState
        End Get
    End Property

    Public ReadOnly Property NewState() As CheckState
        Get
            Return Me._newCheckState
        End Get
    End Property
End Class
