''' <summary>
''' Specifies the refresh direction (if any) for controls bound 
''' to the current datasource
''' </summary>
Public Enum BindingRefreshDirection
  None
  Upward
  Downward
End Enum

''' <summary>
''' Specifies whether to search for files or
''' folders in a Child Item search
''' </summary>
Public Enum ChildItemSearchType
  None
  Folder
  File
End Enum

''' <summary>
''' The possible transfer types for the application
''' </summary>
Public Enum TransferType
  ''' <summary>
  ''' StandardUpload is 0, so an unset TransferType field defaults to a standard upload.
  ''' </summary>
  StandardUpload = 0
  SendLink
  GetLink
  FaxUpload
  Download
  DownloadAndOpen
  RemoteDelete
  Upload = StandardUpload
  SendLinkOnly = SendLink
  SendMail = SendLink
  SendShareLink = SendLink
  File_Share_Send = SendLink
  send_link = SendLink
  CreateLinkOnly = GetLink
  GetWebLink = GetLink
  FileShare = GetLink
  File_Share_Link = GetLink
  get_link = GetLink
  SendFax = FaxUpload
  Fax_Send = FaxUpload
  send_fax = FaxUpload
  Download_Batch = Download
  download_file = Download
  Download_Quick = DownloadAndOpen
  download_filespace = DownloadAndOpen
End Enum

''' <summary>
''' The possible transfer operations
''' </summary>
Public Enum TransferOperations
  ''' <summary>
  ''' Unspecified is 0, so an unset TransferOperations field reads as Unspecified.
  ''' </summary>
  Unspecified = 0
  Download
  Upload
  SendLink
  GetLink
End Enum

''' <summary>
''' Defines the possible columns for sorting
''' </summary>
''' <remarks>These values represent
''' an index into the ColumnID enumeration used in the 
''' VirtualTree User Control</remarks>
Public Enum SortColumnID
  ''' <summary>
  ''' Numbering starts at 1, not 0, so these values line up with the tree's column IDs.
  ''' </summary>
  NameColumn = 1
  SizeColumn
  TypeColumn
  LastModifiedColumn
  Name = NameColumn
  Sizes = SizeColumn
  FileType = TypeColumn
  LastModified = LastModifiedColumn
End Enum

''' <summary>
''' The possible outcomes from comparison of two dates
''' </summary>
''' <remarks>Values chosen to match result of
''' <see>DateTime.CompareTo()</see> static method</remarks>
Public Enum DateComparisonResult
  ''' <summary>
  ''' Converting a comparison to this enum only gives a named value when the result is exactly -1, 0
  ''' or 1.
  ''' </summary>
  Earlier = -1
  Later = 1
  TheSame = 0
End Enum
