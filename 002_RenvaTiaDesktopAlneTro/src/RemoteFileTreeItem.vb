' Builds a leaf tree entry for a remote file from a MelraTo.Item. Its path, name, size and
' last-modified time come from the item, and its icon and type name come from the Windows shell,
' judged by the file name alone. Check-state changes go to the parent when the parent is a
' RemoteComputerTreeItem, and to the base class otherwise.
Imports Infralution.Controls.VirtualTree
Imports System.IO
Imports System.Runtime.InteropServices

Public Class RemoteFileTreeItem
  Inherits BrowserTreeItem

  ''' <summary>
  ''' With SHGFI_USEFILEATTRIBUTES, SHGetFileInfo answers from the name and the attribute passed,
  ''' without reading the disk. The Icon is cloned before the shell handle is destroyed in Finally,
  ''' so the caller's Icon does not rely on that handle. displayName is written only when the caller
  ''' passes a value that is not Nothing.
  ''' </summary>
  Public Shared Sub AttributesForPath(ByVal path As String, ByRef icon As Drawing.Icon, ByRef type As String, ByRef displayName As String)
    Dim flags As UInteger

    Dim shfi As New SHFILEINFO()
    Try
      flags = SHGFI_ICON Or SHGFI_SMALLICON Or SHGFI_USEFILEATTRIBUTES Or SHGFI_TYPENAME Or SHGFI_DISPLAYNAME
      SHGetFileInfo("c:" & path, FILE_ATTRIBUTE_NORMAL, shfi, CUInt(Marshal.SizeOf(shfi)), flags)
      icon = CType(Drawing.Icon.FromHandle(shfi.hIcon).Clone, Drawing.Icon)
      type = shfi.szTypeName
      If displayName IsNot Nothing Then
        displayName = shfi.szDisplayName
      End If
    Finally
      If Not shfi.hIcon = IntPtr.Zero Then
        DestroyIcon(shfi.hIcon)
      End If
    End Try
  End Sub

#Region "Constructor"
  Public Sub New(ByVal fileItem As RenvaTia.Desktop.AlneTro.MelraTo.Item, ByVal parentItem As IBrowserTreeItem)
    MyBase.New(parentItem)
    _canHaveChild = False
    ' The item's Path and Name are joined directly, with no separator inserted.
    _path = fileItem.Path & fileItem.Name
    _name = fileItem.Name
    _size = CLng(fileItem.Size)
    Dim tmpDate As Date
    If fileItem.DateLastModified IsNot Nothing Then
      Try
        tmpDate = Date.MinValue
        Dim formats As String() = {"M/dd/yyyy h:mm:ss tt", "M/d/yyyy h:mm:ss tt"}
        ' Parses month/day/year with 12-hour time in the invariant culture. When neither pattern
        ' matches, _lastModified keeps its prior value.
        If Date.TryParseExact(fileItem.DateLastModified, formats, _
          System.Globalization.CultureInfo.InvariantCulture, _
          System.Globalization.DateTimeStyles.AllowWhiteSpaces, tmpDate) Then

          _lastModified = tmpDate
        End If
      Catch ex As Exception
        Console.WriteLine("  Unable to parse '{0}'.", fileItem.DateLastModified)
      End Try
    End If
    _loadingPolicy = Nothing
    _melratoItem = fileItem
    If _name Is Nothing Then
      ' An empty, non-null name asks AttributesForPath to fill it from the shell.
      _name = String.Empty
      AttributesForPath(Me.Path, _icon, _itemType, _name)
    Else
      AttributesForPath(Me.Path, _icon, _itemType, Nothing)
    End If
    _expandedIcon = Me.Icon ' may not be valid
  End Sub

#End Region

#Region " BrowserTreeItem Overrides "

  ' Files should return nothing.
  Public Overrides ReadOnly Property Children() As IBrowserTreeItem()
    Get
      Return Nothing
    End Get
  End Property


  ''' <summary>
  ''' Routes the change to a RemoteComputerTreeItem parent, which raises its own CheckStateChanged.
  ''' </summary>
  Protected Overrides Sub OnCheckedChanged(ByVal sender As BrowserTreeItem, ByVal oldState As System.Windows.Forms.CheckState)
    If TypeOf ParentItem Is RemoteComputerTreeItem Then
      CType(Me.ParentItem, RemoteComputerTreeItem).OnCheckedChanged(sender, oldState)
    Else
      MyBase.OnCheckedChanged(sender, oldState)
    End If
  End Sub

#End Region

  Public Overrides ReadOnly Property IsLocal As Boolean
    Get
      Return False
    End Get
  End Property

End Class
