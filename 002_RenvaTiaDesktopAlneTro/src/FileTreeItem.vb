' Wraps one file on disk as a leaf tree item. LoadMemberFields copies the name, path, size, times
' and extension from a FileInfo. It then asks the shell, or BrowserTreeItem's off-Windows
' substitute, for a small icon and a type name, and raises PropertyChanged so a bound row can
' update. Both constructors and both Refresh overloads funnel into LoadMemberFields, and setting
' Name renames the file on disk.
Imports System.IO
Imports Infralution.Controls.VirtualTree
Imports System.Runtime.InteropServices

Public Class FileTreeItem
    Inherits BrowserTreeItem


    Private _fileInfo As FileInfo = Nothing
    Public Sub New(ByVal fileNameAndPath As String, ByVal parentItem As IBrowserTreeItem)
        Me.New(New System.IO.FileInfo(fileNameAndPath), parentItem)
    End Sub

    ''' <summary>
    ''' Underlying fileinfo object
    ''' </summary>
    Public ReadOnly Property FileInfo() As FileInfo
        Get
            Return Me._fileInfo
        End Get
    End Property

    Public Sub New(ByVal fileInfo As FileInfo, ByVal parentItem As IBrowserTreeItem)
        MyBase.New(parentItem)
        Me._fileInfo = fileInfo
        Me.LoadMemberFields()

    End Sub


    Private Sub LoadMemberFields()
        ' If the file is missing or unreadable, the exception is traced and loading stops here.
        ' Fields set before the failing property keep their values, no icon is fetched and no
        ' change is raised.
        Try
            Me._name = Me._fileInfo.Name
            Me._path = Me._fileInfo.FullName
            Me._size = Me._fileInfo.Length

            Me._lastModified = Me._fileInfo.LastWriteTime.ToLocalTime
            Me._created = Me._fileInfo.CreationTime.ToLocalTime

            Me._itemType = Me._fileInfo.Extension
            ' Files never have children, so the row is marked as having none and needs no lazy
            ' load.
            Me._canHaveChild = False

            Me._loadingPolicy = RowChildPolicy.Internal
        Catch ex As Exception
            Trace.WriteLine(ex.Message)
            Return
        End Try
        Dim shellInfo As New BrowserTreeItem.SHFILEINFO
        ' SHGFI_USEFILEATTRIBUTES with FILE_ATTRIBUTE_NORMAL lets the shell answer from the path
        ' and the given attributes instead of reading the file.
        Dim ff = BrowserTreeItem.SHGFI_TYPENAME Or BrowserTreeItem.SHGFI_DISPLAYNAME Or BrowserTreeItem.SHGFI_ICON Or BrowserTreeItem.SHGFI_USEFILEATTRIBUTES Or BrowserTreeItem.SHGFI_SMALLICON
        Try
            'Get the icon
            BrowserTreeItem.SHGetFileInfo(Me._fileInfo.FullName, BrowserTreeItem.FILE_ATTRIBUTE_NORMAL, shellInfo, Marshal.SizeOf(shellInfo), ff)
            'Make sure we do not lose the icon
            Me._icon = System.Drawing.Icon.FromHandle(shellInfo.hIcon).Clone
            ' The extension stored above is replaced by the shell's type name.
            Me._itemType = shellInfo.szTypeName
            'Get the name
            If Me._name Is Nothing AndAlso Not String.IsNullOrEmpty(shellInfo.szDisplayName) Then
                Me._name = shellInfo.szDisplayName
            End If

        Finally
            ' The icon handle from the shell is released here even if cloning threw; the clone
            ' taken above is what the item keeps.
            If shellInfo.hIcon <> IntPtr.Zero Then
                BrowserTreeItem.DestroyIcon(shellInfo.hIcon)
            End If
        End Try
        ' A file has no expanded state, so the same icon serves both.
        Me._expandedIcon = Me.Icon

        Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs(String.Empty))


    End Sub


    Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)

            'Rename the file
            Dim output = System.IO.Path.Combine(Me._fileInfo.DirectoryName, value)
            ' MoveTo throws if the target name already exists. MyBase.Name is then left
            ' unchanged. Otherwise the cached FileInfo follows the file to its new path.
            Me._fileInfo.MoveTo(output)
            MyBase.Name = value


        End Set
    End Property

    ''' <summary>
    ''' Always Nothing, so ChildItemNamed on a file finds nothing even after a forced refresh.
    ''' </summary>
    Public Overrides ReadOnly Property Children() As IBrowserTreeItem()
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Sub Refresh(ByVal updateInterface As Boolean)
        MyBase.Refresh(updateInterface)
        ' FileInfo caches its data, so it is refreshed first; otherwise the old size and times
        ' would be read again.
        Me.FileInfo.Refresh()
        Me.LoadMemberFields()
    End Sub

    Public Overloads Sub Refresh(ByVal newName As String)
        ' Repoints the item at another path, then reloads every field from it.
        Me._fileInfo = New System.IO.FileInfo(newName)

        Me.Refresh(True)
    End Sub
End Class
