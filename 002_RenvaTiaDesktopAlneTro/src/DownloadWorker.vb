' Downloads a set of remote files and folders into a local directory on a BackgroundWorker thread,
' reporting progress as it goes. AsyncWork makes two passes over Items. The first pass sums the
' total size; folders are sized through FAGlobalStore.GetFolderSize. The second pass sends folders
' to DownloadFolder and files to DownloadSingleFile. DownloadFolder lists the remote contents,
' mirrors the folder locally and recurses, then downloads its files through DownloadSingleFile.
' DownloadSingleFile asks the service for a URL and streams it to disk in ChunkSize pieces. These
' methods share the byte and file counters, _errorCount and _errorBuffer, which AsyncWork turns
' into the final message and success flag. Completed runs after the base handler, optionally opens
' the downloaded files, then notifies NotifyObject.
Imports System.Threading
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports RenvaTia.Desktop.AlneTro.MelraTo

''' <summary>
''' Download worker implementation
''' </summary>
Public Class DownloadWorker
    Inherits TransferWorker

    ''' <summary>
    ''' Top-level items chosen by the caller; folders among them are expanded recursively during the
    ''' run.
    ''' </summary>
    Private _items() As DownloadFileItem = Nothing
    ''' <summary>
    ''' Local root; top-level items land directly in it, and subfolders mirror the remote tree
    ''' beneath it.
    ''' </summary>
    Private _targetDirectory As DirectoryInfo = Nothing
    ''' <summary>
    ''' When set, Completed opens the downloaded top-level files once the run ends.
    ''' </summary>
    Private _isOpenOp As Boolean = False

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal downloadControlObject As ITransferControl, ByVal transferType As TransferType, ByVal itemsToDownload() As DownloadFileItem, ByVal targetDirectory As DirectoryInfo, _
    ByVal isOpenOp As Boolean, ByVal deleteSourceFileAFterSucessfulTransfer As Boolean, ByVal sourceTreeNodes() As IBrowserTreeItem)

        MyBase.New(downloadControlObject, transferType, deleteSourceFileAFterSucessfulTransfer, sourceTreeNodes)

        _targetDirectory = targetDirectory
        _items = itemsToDownload
        _isOpenOp = isOpenOp
    End Sub

    ''' <summary>
    ''' Specifies the main list of items to be processed by given worker
    ''' </summary>
    Public ReadOnly Property Items() As DownloadFileItem()
        Get
            Return _items
        End Get
    End Property

    ''' <summary>
    ''' The target directory where all the files are going to be downloaded
    ''' </summary>
    Public ReadOnly Property TargetDirectory() As DirectoryInfo
        Get
            Return _targetDirectory
        End Get
    End Property

    ''' <summary>
    ''' Downloads a single file given a file item and target local directory
    ''' and reports progress back to client caller
    ''' </summary>
    Protected Function DownloadSingleFile(ByVal downloadItem As DownloadFileItem, ByVal localTargetDir As String, ByVal fileIndex As Integer, _
    ByVal sender As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean
        ' A fresh service proxy is created for each file.
        Dim service As New MelraTo.MELRATO
        Dim currentTime As DateTime = DateTime.Now
        Dim speed As Double = 0

        Dim filePath As String = Nothing
        Dim fileName As String = Nothing

        ' Only the final existence check or an exception lowers this; earlier failures return
        ' False directly, and callers count every False in _errorCount.
        Dim isStillOK As Boolean = True
        Dim destPath As String = Nothing
        Dim fs As System.IO.FileStream = Nothing

        Try
            ' A failure reading FullPath or Name is swallowed here; fileName then stays Nothing
            ' and the method returns False below.
            Try
                filePath = downloadItem.FullPath
                fileName = downloadItem.Name
            Catch ex As Exception

            End Try

            If fileName Is Nothing Then
                Return False
            End If

            'Report back to the progress bar, download starting         
            Dim progress As ProgressInfo = New ProgressInfo(fileName, 0, downloadItem.Size, fileIndex, _totalTransferredBytes, _numberOfFiles, _numberOfTransferredFiles, _numberOfSkippedFiles, _sizeOfAllFiles, _
            0, currentTime, currentTime, False, "Downloading")
            ' The zero-byte report shows the file name in the progress display before the service
            ' call starts.
            sender.ReportProgress(progress.TotalProgressPercent, progress)

            Dim downloadFileInfo As DownloadFileResult = service.DownloadFile(Me.CurrentToken, filePath)

            ' A non-empty error message or an empty URL both count as failure, and the service's
            ' message is kept in the error text.
            If Not String.IsNullOrEmpty(downloadFileInfo.ErrorMessage) Or String.IsNullOrEmpty(downloadFileInfo.URL) Then
                _errorBuffer.AppendFormat("Could not download {0}:{1}{2}", fileName, Environment.NewLine, downloadFileInfo.ErrorMessage)
                Return False
            End If

            'file doesn't exist, create a new file, not incremental download
            destPath = Path.Combine(localTargetDir, fileName)
            ' A name such as "..\a.txt" resolves outside localTargetDir and is rejected before any
            ' local file is created.
            If Not IsInsideDirectory(localTargetDir, destPath) Then
                _errorBuffer.AppendFormat("Could not download {0}: invalid file name{1}", fileName, Environment.NewLine)
                Return False
            End If
            ' FileMode.Create overwrites a file of the same name left by an earlier run.
            fs = New System.IO.FileStream(destPath, System.IO.FileMode.Create)

            If fs Is Nothing Then
                _errorBuffer.AppendFormat("Could not create {0}, download failed!{1}", destPath, Environment.NewLine)
                Return False
            End If

            Dim startTime As DateTime = DateTime.Now
            Dim url As String = downloadFileInfo.URL

            ' The content comes from the URL the service returned, through a plain WebRequest, not
            ' through the service proxy.
            Dim wReq As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Dim wResp As System.Net.WebResponse = wReq.GetResponse()
            Dim stream As System.IO.Stream = wResp.GetResponseStream()

            Dim b(ChunkSize - 1) As Byte
            Dim byteSize As Long = 0

            ' The first read happens before the loop so the loop test has a value; a read of 0
            ' marks the end of the stream, and Read may return fewer than ChunkSize bytes.
            Dim bytesRead As Integer = stream.Read(b, 0, ChunkSize)
            ' Cancellation is checked once per chunk, so it takes effect after the chunk in
            ' progress is written. The loop then ends with bytes still unread.
            While bytesRead <> 0 And Not sender.CancellationPending
                fs.Write(b, 0, bytesRead)
                byteSize += bytesRead
                ' byteSize counts this file only, while _totalTransferredBytes runs across every
                ' file of the worker; both feed the progress report.
                _totalTransferredBytes += bytesRead
                Dim currentEndTime As DateTime = DateTime.Now

                Dim ts As TimeSpan = currentEndTime.Subtract(startTime)

                If (ts.TotalMilliseconds <= 0) Then
                    speed = 0
                Else
                    ' Bytes per second since the first chunk: 524288 bytes after 2000 ms gives
                    ' (1000 / 2000) * 524288 = 262144.
                    speed = (1000 / ts.TotalMilliseconds) * byteSize
                End If

                progress = New ProgressInfo(fileName, byteSize, downloadItem.Size, fileIndex, _totalTransferredBytes, _numberOfFiles, _numberOfTransferredFiles, _numberOfSkippedFiles, _sizeOfAllFiles, _
            speed, _progressStartTime, currentTime, False, "Downloading")
                sender.ReportProgress(progress.TotalProgressPercent, progress)
                bytesRead = stream.Read(b, 0, ChunkSize)
            End While

            'Flush the stream
            fs.Flush()
            'close the file
            fs.Close()
            stream.Close()
            'dispose it, otherwise resources are not freed
            fs.Dispose()
            stream.Dispose()

            ' Clearing fs matters: if the delete or existence check below throws, the Catch block
            ' then leaves the finished file alone instead of closing and deleting it.
            fs = Nothing
            stream = Nothing
            wReq = Nothing
            wResp = Nothing

            ' A file cut short by a cancel is removed and not counted as downloaded.
            If bytesRead <> 0 Then
                ' A finished stream leaves bytesRead at 0, so a non-zero value here means the loop
                ' stopped on cancellation.
                File.Delete(destPath)
                Return False
            End If

            If Not File.Exists(destPath) Then
                _errorBuffer.AppendFormat("Could not create {0}, download failed!{1}", destPath, Environment.NewLine)
                isStillOK = False
            End If
        Catch ex As Exception
            isStillOK = False
            ' destPath is still Nothing when the failure happened before it was built, for example
            ' in the service call.
            _errorBuffer.AppendFormat("Could not download {0}:{1}{2}", destPath, ex.Message, Environment.NewLine)
            ' A local file opened here is closed, and its partial content removed.
            If fs IsNot Nothing Then
                fs.Close()
                File.Delete(destPath)
            End If
        End Try

        Return isStillOK
    End Function

    ''' <summary>
    ''' Specific implementation for downloading items, overrides it's base implementation
    ''' </summary>
    Protected Overrides Function AsyncWork(ByVal sender As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ' Without a token no request can succeed, so the method leaves early with only
        ' _errorMessage set and no counters changed.
        If String.IsNullOrEmpty(Me.CurrentToken) Then
            _errorMessage = "Login Error"
            Return True
        End If

        'First, compute the size of all files
        'Report back to the progress bar, now compute the total size
        sender.ReportProgress(0, New ProgressInfo(Nothing, 0, 0, 0, _totalTransferredBytes, Items.Length, _numberOfTransferredFiles, _numberOfSkippedFiles, 0, _
            0, Me._progressStartTime, Me._progressStartTime, False, "Calculating Total Download Size..."))

        ' The first pass fills _sizeOfAllFiles and _numberOfFiles so progress percentages have a
        ' total. Folders are sized by FAGlobalStore.GetFolderSize, which also receives
        ' _numberOfFiles and the worker.
        For Each file As DownloadFileItem In Items

            ' Both the DoWork Cancel flag and a pending cancellation request end the pass.
            If e.Cancel Then
                Exit For
            End If

            If sender.CancellationPending Then
                Exit For
            End If

            If file.IsFolder Then
                Me._sizeOfAllFiles += FAGlobalStore.GetFolderSize(file.FullPath, Me._numberOfFiles, sender, e)
            Else
                Me._sizeOfAllFiles += file.Size
                Me._numberOfFiles += 1
            End If
        Next

        ' The second pass downloads the items. Null items and items with an empty FullPath are
        ' skipped without counting an error.
        Dim index As Integer = 0
        While index < Items.Length

            If e.Cancel Then
                Exit While
            End If

            If sender.CancellationPending Then
                Exit While
            End If

            Dim currentItem As DownloadFileItem = Items(index)

            Dim destName As String = Nothing
            Dim deleteRemoteFolder As Boolean = False
            Dim localFile As FileInfo = Nothing

            Dim result As Boolean = False

            If currentItem Is Nothing Then
                index += 1
                Continue While
            End If

            If String.IsNullOrEmpty(currentItem.FullPath) Then
                index += 1
                Continue While
            End If

            If currentItem.IsFolder Then
                ' _fileIndex is passed ByRef, so files inside folders advance the same index. The
                ' folder's own result is not counted; its files are counted one by one inside
                ' DownloadFolder.
                result = DownloadFolder(currentItem, TargetDirectory.FullName, _fileIndex, sender, e)
            Else
                result = DownloadSingleFile(currentItem, TargetDirectory.FullName, _fileIndex, sender, e)
                ' A top-level file advances _fileIndex only on success.
                If result Then
                    _numberOfTransferredFiles += 1
                    _fileIndex += 1
                Else
                    _errorCount += 1
                End If
            End If

            index += 1
        End While

        ' The collected per-file messages become _errorMessage only when the buffer holds more
        ' than one character.
        If (_errorBuffer.Length > 1) Then
            _errorMessage = _errorBuffer.ToString()
        End If

        _totalTimeOfProgress = DateTime.Now.Subtract(_progressStartTime)

        ' Success requires no cancellation and no counted errors; three files with one failure
        ' leave _errorCount at 1 and give False.
        _isTotalSuccess = Not (e.Cancel Or sender.CancellationPending Or _errorCount <> 0)

        Return True
    End Function

    ''' <summary>
    ''' Downloads a specific folder
    ''' </summary>
    Protected Function DownloadFolder(ByVal downloadItem As DownloadFileItem, ByVal localTargetDir As String, ByRef fileIndex As Integer, _
        ByVal sender As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ' listedItems stays Nothing if GetItems throws, because the empty Catch below swallows the
        ' exception; the check after the Try reports it.
        Dim listedItems As List(Of MELRATO.Item) = Nothing
        Dim foldersToProcess As New List(Of MELRATO.Item)
        Dim filesToProcess As New List(Of MELRATO.Item)

        Dim result As Boolean = True

        'this avoids getting all the lists and retries this process as well
        If e.Cancel Then
            ' Cancellation before listing returns True, so a skipped folder is not logged as an
            ' error.
            Return True
        ElseIf sender.CancellationPending Then
            Return True
        End If

        Try
            ' The listing is split by Type: folders are recursed into first, then files are
            ' downloaded.
            listedItems = New List(Of MELRATO.Item)(FAGlobalStore.GetItems(downloadItem.FullPath, Me.CurrentToken, Nothing, Nothing))
            If listedItems Is Nothing Then
                Return True
            End If

            For Each item As MELRATO.Item In listedItems

                If item.Type.Equals("Folder", StringComparison.CurrentCultureIgnoreCase) Then
                    foldersToProcess.Add(item)
                Else
                    filesToProcess.Add(item)
                End If
            Next
        Catch
        End Try

        ' A failed listing is recorded in _errorBuffer. AsyncWork does not count a folder's
        ' result, so this failure shows only in the error text.
        If listedItems Is Nothing Then
            _errorBuffer.AppendFormat("Could not list folder {0}" & vbCrLf, downloadItem.FullPath)
            Return False
        End If

        'creating the local target destination directory, so we can download into
        Dim destinationDirectory As String = Path.Combine(localTargetDir, downloadItem.Name)
        ' This is the same containment check used for files; it stops a remote folder name from
        ' escaping localTargetDir.
        If Not IsInsideDirectory(localTargetDir, destinationDirectory) Then
            _errorBuffer.AppendFormat("Could not download folder {0}: invalid folder name" & vbCrLf, downloadItem.Name)
            Return False
        End If
        ' An existing local folder is reused, and its files of the same name are overwritten by
        ' DownloadSingleFile.
        If Not Directory.Exists(destinationDirectory) Then
            Try
                Directory.CreateDirectory(destinationDirectory)
            Catch ex As Exception
                _errorBuffer.Append(ex.Message)
                _errorBuffer.Append(" " & vbCrLf)
                Return False
            End Try
        End If

        ' Subfolders are handled depth-first into destinationDirectory, and the shared ByRef
        ' fileIndex carries through each level.
        For Each folderItem As MELRATO.Item In foldersToProcess

            If e.Cancel Then
                Return True
            ElseIf sender.CancellationPending Then
                Return True
            End If

            result = DownloadFolder(New DownloadFileItem(folderItem), destinationDirectory, fileIndex, sender, e)
        Next

        For Each fileItem As MELRATO.Item In filesToProcess

            If e.Cancel Then
                Return True
            ElseIf sender.CancellationPending Then
                Return True
            End If

            result = DownloadSingleFile(New DownloadFileItem(fileItem), destinationDirectory, fileIndex, sender, e)
            ' Inside a folder the index advances whether or not the file succeeded.
            fileIndex += 1
            If result Then
                _numberOfTransferredFiles += 1
            Else
                _errorCount += 1
            End If
        Next
        ' Reaching the end always returns True; failures of single files are already counted in
        ' _errorCount.
        Return True
    End Function

    Private Sub AsyncItemDownloaded(ByVal userData As Object)
    End Sub

    ''' <summary>
    ''' Verifies that a combined path lies below the given base directory
    ''' </summary>
    Private Shared Function IsInsideDirectory(ByVal baseDir As String, ByVal candidate As String) As Boolean
        Try
            ' An empty base falls back to the current directory. GetFullPath resolves ".."
            ' segments before the comparison.
            Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseDir), ".", baseDir))
            ' The trailing separator keeps a sibling such as "C:\Dl2\a" from matching base "C:\Dl"
            ' as a prefix.
            If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                basePath += Path.DirectorySeparatorChar
            End If
            Dim fullCandidate As String = Path.GetFullPath(candidate)
            ' The prefix test ignores case with ordinal comparison.
            Return fullCandidate.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch
            ' A path that GetFullPath rejects, such as one with invalid characters, is treated as
            ' outside the base.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Once the operation has finished in its given background worker, results are returned to it's original thread thru this method
    ''' </summary>
    Protected Overrides Sub Completed(ByVal args As RunWorkerCompletedEventArgs)

        ' The base handler runs first, before any files are opened or NotifyObject is told.
        MyBase.Completed(args)

        ' Only top-level file items are opened; their paths are rebuilt from TargetDirectory and
        ' the item name and are not checked for existence.
        If _isOpenOp Then

            Dim fullPaths As New List(Of String)
            Try
                For Each itm As DownloadFileItem In Items
                If Not itm.IsFolder Then
                    Dim localPath As String = Path.Combine(TargetDirectory.FullName, itm.Name)
                    ' Names that fail containment were never written locally by
                    ' DownloadSingleFile, so they are left out here.
                    If IsInsideDirectory(TargetDirectory.FullName, localPath) Then
                        fullPaths.Add(localPath)
                    End If
                End If
                Next

                If fullPaths.Count > 0 Then
                    FAGlobalStore.OpenLocalFiles(fullPaths.ToArray())
                End If
            Catch ex As Exception
                ' An error while opening is shown to the user instead of being thrown out of
                ' Completed.
                MessageBox.Show("An error ocurred while opening remote documents: " + ex.Message)
            End Try
        End If

        ' The notification comes last, after any files have been opened.
        If Not NotifyObject Is Nothing Then
            NotifyObject.OperationFinished(Me)
        End If

    End Sub

    ''' <summary>
    ''' Specifies the type of this worker which is in this instance download
    ''' </summary>
    Protected Overrides ReadOnly Property TransferOperation() As TransferOperations
        Get
            Return TransferOperations.Download
        End Get
    End Property

End Class
