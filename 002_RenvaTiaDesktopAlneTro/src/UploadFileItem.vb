' Wraps a FileInfo for upload and treats two items as the same file when their full paths match,
' ignoring case.
Imports System.IO
Public Class UploadFileItem
  Private _fileInfo As System.IO.FileInfo = Nothing

  ''' <summary>
  ''' The FileInfo constructor throws for a Nothing or malformed path, so only the FileInfo overload
  ''' checks for Nothing itself.
  ''' </summary>
  Public Sub New(ByVal fileName As String)
    _fileInfo = New System.IO.FileInfo(fileName)
  End Sub

  Public Sub New(ByVal fileInfo As FileInfo)
    If (fileInfo Is Nothing) Then
      Throw New ArgumentNullException("fileInfo")
    End If
    _fileInfo = fileInfo
  End Sub

  Public ReadOnly Property FileName() As String
    Get
      Return _fileInfo.FullName
    End Get
  End Property

  Public ReadOnly Property FileInfo() As FileInfo
    Get
      Return _fileInfo
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return _fileInfo.FullName
  End Function

  Public Overrides Function GetHashCode() As Integer
    Return ToString.GetHashCode()
  End Function

  Public Overloads Shared Operator =(ByVal itemA As UploadFileItem, ByVal itemB As UploadFileItem) As Boolean
    ' Two Nothing items are equal and one Nothing item is unequal, so FileName is read only when
    ' both exist; C:\Data\a.txt equals c:\DATA\A.TXT.
    If itemA Is Nothing And itemB Is Nothing Then Return True
    If itemA Is Nothing Xor itemB Is Nothing Then Return False
    Return (String.Compare(itemA.FileName, itemB.FileName, True) = 0)
  End Operator

  Public Overloads Shared Operator <>(ByVal itemA As UploadFileItem, ByVal itemB As UploadFileItem) As Boolean
    Return Not (itemA = itemB)
  End Operator
End Class
