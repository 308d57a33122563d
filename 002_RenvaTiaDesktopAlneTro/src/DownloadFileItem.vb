Imports RenvaTia.Desktop.AlneTro.MelraTo

''' <summary>
''' File object used to hold information about file to be downloaded
''' </summary>
Public Class DownloadFileItem

    ''' <summary>
    ''' Exactly one of item or volume is normally set; when both are set, FullPath uses the volume,
    ''' while Name and IsFolder use the item.
    ''' </summary>
    Private _melratoItem As Item = Nothing
    Private _melratoUserVolume As UserVolume = Nothing
    Private _fileSize As Long? = Nothing

    ''' <summary>
    ''' Constructor for file object 
    ''' </summary>
    Public Sub New(ByVal item As Item, Optional ByVal volume As UserVolume = Nothing)
        _melratoItem = item
        _melratoUserVolume = volume
    End Sub

    ''' <summary>
    ''' Returns an object that represents an item in an Item volume
    ''' </summary>
    Public ReadOnly Property MelratoItem() As Item
        Get
            Return _melratoItem
        End Get
    End Property

    ''' <summary>
    ''' Returns an object that represents an item in an UserVolume volume
    ''' </summary>
    Public ReadOnly Property MelratoVolume() As UserVolume
        Get
            Return _melratoUserVolume
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the file or folder
    ''' </summary>
    Public Function Name() As String
        If MelratoItem IsNot Nothing Then
            Return MelratoItem.Name
        ElseIf MelratoVolume IsNot Nothing Then
            Return MelratoVolume.Username
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Verifies the item is a folder
    ''' </summary>
    ''' <returns>True if the item is a folder</returns>
    Public Function IsFolder() As Boolean
        If MelratoItem IsNot Nothing AndAlso MelratoItem.Type.Equals("Folder", StringComparison.CurrentCultureIgnoreCase) Then
            Return True
        ElseIf MelratoVolume IsNot Nothing Then
            ' A volume always counts as a folder, so it gets listed and sized recursively instead
            ' of being fetched as a single file.
            Return True
        End If
        Return False
    End Function

#Region "File Privates"

    ''' <summary>
    ''' Returns the item's full file path
    ''' If item represents a user volume, the full path is the volume's user name
    ''' Otherwise the full path is the item's path followed by its name
    ''' </summary>
    Public ReadOnly Property FullPath() As String
        Get
            If MelratoVolume IsNot Nothing Then
                ' The volume path is the user name wrapped in backslashes, for example "a" becomes
                ' "\a\".
                Return "\" + MelratoVolume.Username + "\"
            End If

            Dim path As String = Nothing
            If MelratoItem IsNot Nothing Then
                path = MelratoItem.Path
            End If
            ' A separator is added only when the path lacks one, so "\docs" and "\docs\" both give
            ' "\docs\report.txt".
            If Not path.EndsWith("\") Then
                path += "\"
            End If
            path += MelratoItem.Name

            Return path
        End Get
    End Property

    ''' <summary>
    ''' Overrides ToString method and returns folder's full path
    ''' </summary>
    Public Overrides Function ToString() As String
        Return FullPath
    End Function

    ''' <summary>
    ''' Overrides GetHashCode returns it's base implementation
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        ' This is reference identity, so two items with the same path hash differently.
        Return MyBase.GetHashCode()
    End Function

#End Region

    ''' <summary>
    ''' Returns the file's size in bytes
    ''' </summary>
    Public ReadOnly Property Size() As Long
        Get
            ' A volume-only item reports zero bytes; its size comes from folder sizing instead.
            If MelratoItem Is Nothing Then
                Return 0
            End If

            ' The size is parsed once and cached. A missing or non-numeric size counts as 0, so
            ' the totals can still be summed.
            If Not _fileSize.HasValue Then
                Dim s As Long = 0
                If Long.TryParse(MelratoItem.Size, s) Then
                    _fileSize = s
                Else
                    _fileSize = 0
                End If
            End If

            Return _fileSize.Value
        End Get
    End Property

End Class
