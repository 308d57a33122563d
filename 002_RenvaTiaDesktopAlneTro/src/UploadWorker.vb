Imports System
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO.Compression
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports RenvaTia.Desktop.AlneTro.FAGlobalStore
Imports io = System.IO

Public Class UploadWorker : Inherits TransferWorker
    Public Class ItemUploadedEventArgs
        Inherits EventArgs

        Dim _targetNode As String

        Public Sub New(ByVal item As String)
            _targetNode = item
        End Sub

        ''' <summary>
        ''' The target is stored as a String but exposed as Object, so callers need a cast.
        ''' </summary>
        Public ReadOnly Property TargetNode() As Object
            Get
                Return _targetNode
            End Get
        End Property
    End Class

    Public Event ItemUploaded(ByVal sender As Object, ByVal e As ItemUploadedEventArgs)


    ''' <summary>
    ''' Initializes a new instance of the <see cref="UploadWorker"/> class.
    ''' </summary>
    ''' <param name="uploadControlObject">The upload control object.</param>
    ''' <param name="transferType">Type of the transfer.</param>
    ''' <param name="itemsToUpload">The items to upload.</param>
    ''' <param name="targetPath">The target path.</param>
    ''' <param name="deleteSourceFileAFterSucessfulTransfer">if set to <c>true</c> [delete source file A fter sucessful transfer].</param>
    ''' <param name="sourceTreeNodes">The source tree nodes.</param>
    Public Sub New(ByVal uploadControlObject As ITransferControl, _
                    ByVal transferType As TransferType, _
                    ByVal itemsToUpload As UploadFileItem(), _
                    ByVal targetPath As String, _
                    ByVal deleteSourceFileAFterSucessfulTransfer As Boolean, _
                    ByVal sourceTreeNodes As IBrowserTreeItem())
        MyBase.New(uploadControlObject, transferType, deleteSourceFileAFterSucessfulTransfer, sourceTreeNodes)
        Me.TargetPath = targetPath
        _itemsToUpload = itemsToUpload
    End Sub

    Private Sub AsyncItemUploaded(ByVal userData As Object)
    End Sub
    Private _itemsToUpload As UploadFileItem() = Nothing
    Private _uploadControl As ITransferControl = Nothing
    Private _targetPath As String = String.Empty

    Dim dbWrapper As New AldaNiaDBWrapper


    ''' <summary>
    ''' Gets the items.
    ''' </summary>
    ''' <value>The items.</value>
    Public ReadOnly Property Items() As UploadFileItem()
        Get
            Return _itemsToUpload
        End Get
    End Property

    ''' <summary>
    ''' Gets the _upload control.
    ''' </summary>
    ''' <value>The _upload control.</value>
    Public ReadOnly Property UploadControl() As ITransferControl
        Get
            Return _uploadControl
        End Get
    End Property

    ''' <summary>
    ''' Gets the target path.
    ''' </summary>
    ''' <value>The target path.</value>
    Public Property TargetPath() As String
        Get
            Return _targetPath
        End Get
        Protected Set(ByVal value As String)
            ' A non-empty path always ends with a backslash, so combined target names get a
            ' separator. For example, "Docs" becomes "Docs\". Null and empty values are stored
            ' unchanged.
            If Not String.IsNullOrEmpty(value) Then
                If Not value.EndsWith("\") Then
                    value += "\"c
                End If
            End If
            _targetPath = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the directory size.
    ''' </summary>
    ''' <param name="sPath">The s path.</param>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The e.</param>
    ''' <returns></returns>
    Public Function GetDirectorySize(ByVal sPath As String, _
                                       ByRef numFiles As Integer, _
                                       Optional ByVal sender As System.ComponentModel.BackgroundWorker = Nothing, _
                                       Optional ByVal e As System.ComponentModel.DoWorkEventArgs = Nothing) As Long
        Dim totalSize As Long = 0
        ' Once cancellation is requested, every level returns 0 and the totals stop growing.
        If Not sender Is Nothing Then
            If sender.CancellationPending Then
                Return 0
            End If
        End If

        If Not e Is Nothing Then
            If (e.Cancel) Then
                Return 0
            End If
        End If


        Dim di As IO.DirectoryInfo = Nothing
        Try
            di = New IO.DirectoryInfo(sPath)

            ' get the file sizes
            For Each fi As IO.FileInfo In di.GetFiles()
                totalSize += fi.Length
                numFiles += 1
            Next
        Catch
        End Try
        ' If the constructor threw, di is Nothing and this block's Catch ends the walk for
        ' this path.
        Try
            ' add the subdirectory sizes
            For Each subDir As IO.DirectoryInfo In di.GetDirectories()
                ' Recursion shares numFiles through ByRef, so it accumulates across the whole
                ' tree. For example, a folder with files of 100 and 50 bytes and a subfolder
                ' with one 25-byte file returns 175 and adds 3.
                totalSize += GetDirectorySize(subDir.FullName, numFiles, sender, e)
            Next
        Catch
        End Try

        Return totalSize
    End Function

    ''' <summary>
    ''' Overriden method, calls base class implementation
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub Completed(ByVal args As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The base class handles completion first. The notify object is only told afterwards,
        ' and only if one is set.
        MyBase.Completed(args)
        If Not NotifyObject Is Nothing Then
            NotifyObject.OperationFinished(Me)
        End If
    End Sub

    ''' <summary>
    ''' Overriden method, calls base class implementation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function AsyncWork(ByVal sender As System.ComponentModel.BackgroundWorker, _
                                             ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean
        ' Without a token nothing is attempted, and the login error is left in _errorMessage.
        If String.IsNullOrEmpty(CurrentToken) Then
            _errorMessage = "Login Error"
            Return True
        End If

        '-- calculate size of all files prior to transfer
        sender.ReportProgress(0, New ProgressInfo(Nothing, 0, 0, 0, _totalTransferredBytes, Items.Length, _numberOfTransferredFiles, _numberOfSkippedFiles, 0, 0, DateTime.Now, DateTime.Now, False, "Calculating Input Size..."))

        ' The total size and file count are collected before any upload, so progress
        ' percentages have a fixed denominator.
        For Each itemToUpload As UploadFileItem In Items
            If System.IO.Directory.Exists(itemToUpload.ToString()) Then
                _sizeOfAllFiles += GetDirectorySize(itemToUpload.ToString(), _numberOfFiles, sender, e)
            Else
                _sizeOfAllFiles += itemToUpload.FileInfo.Length
                _numberOfFiles += 1
            End If
        Next

        '-- upload items
        For controlIdx As Integer = 0 To Items.Length - 1

            Dim uploadItem As UploadFileItem = Nothing
            Dim fileName As String = Nothing
            Dim result As Boolean = Nothing
            Dim salvageNeeded As Boolean = Nothing
            Dim fileInfo As FileInfo = Nothing
            Dim directoryUpload As Boolean = Nothing

            Try
                uploadItem = Items(controlIdx)
                fileName = System.IO.Path.GetFileName(uploadItem.FileName)

                fileInfo = uploadItem.FileInfo

            Catch
                ' should not get here

            End Try

            If uploadItem Is Nothing Then
                ' should not get here either
                '-- go to next file

            ElseIf fileInfo Is Nothing Then
                '-- go to next file

            ElseIf fileName Is Nothing Then
                '-- file is not file
                ' continue
            Else
                ' Folder items update the transferred and error counters inside UploadFolder.
                ' Single files update them here.
                If (io.Directory.Exists(uploadItem.ToString())) Then
                    result = UploadFolder(uploadItem.FileName, _targetPath, _fileIndex, sender, e)
                Else
                    directoryUpload = False

                    result = UploadSingleFile(uploadItem.FileName, _targetPath, _fileIndex, sender, e)
                    If result Then
                        _numberOfTransferredFiles += 1
                    Else
                        _errorCount += 1
                    End If
                    _fileIndex += 1

                    '-- if we are here this means no error has
                    '-- been thrown and we finished sucessfully.

                End If

                '-- go to next file
                If e.Cancel Then
                    '-- user pressed cancel
                    Exit For

                ElseIf sender.CancellationPending = True Then
                    '-- user pressed cancel
                    Exit For
                End If
            End If
        Next

        If _errorCount > 0 Then
            ' The buffered error text is taken only if errors were counted and the buffer
            ' holds more than one character.
            If _errorBuffer.Length > 1 Then
                _errorMessage = _errorBuffer.ToString()
            End If
        End If

        _asyncOperation.Post(New SendOrPostCallback(AddressOf AsyncItemUploaded), _targetPath)

        _totalTimeOfProgress = DateTime.Now.Subtract(_progressStartTime)
        ' Full success requires no cancel request from either source and no counted errors.
        _isTotalSuccess = (Not e.Cancel AndAlso Not sender.CancellationPending AndAlso _errorCount = 0)
        Return True
    End Function

    ''' <summary>
    ''' Uploads the folder.
    ''' </summary>
    ''' <param name="folderPath">The folder path.</param>
    ''' <param name="targetDir">The target dir.</param>
    ''' <param name="fileIndex">Index of the file.</param>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="System.ComponentModel.DoWorkEventArgs"/> instance containing the event data.</param>
    ''' <returns></returns>
    Protected Function UploadFolder(ByVal folderPath As String, _
                                      ByVal targetDir As String, _
                                      ByRef fileIndex As Integer, _
                                      ByVal sender As System.ComponentModel.BackgroundWorker, _
                                      ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        Dim dirInfo As io.DirectoryInfo = Nothing
        Dim folderFiles As io.FileInfo() = Nothing
        Dim completeTargetDir As String = Nothing
        Dim result As Boolean = True
        Dim salvageNeeded As Boolean = False
        Dim dirs As io.DirectoryInfo() = Nothing

        ' On cancel this returns True, so a cancelled folder is not reported as failed.
        If e.Cancel Then Return True
        If sender.CancellationPending Then Return True
        Try
            dirInfo = New io.DirectoryInfo(folderPath)
            folderFiles = dirInfo.GetFiles()
            dirs = dirInfo.GetDirectories()
        Catch

        End Try


        ' dirs is Nothing when the folder could not be opened or listed, e.g. access denied.
        ' This folder then counts as failed.
        If dirs Is Nothing Then
            _errorBuffer.AppendFormat("Could not open folder {0}" & vbCrLf, folderPath)
            _errorCount += 1
            Return False
        End If

        ' targetDir already ends with a separator at the top level. Path.Combine adds one
        ' where it is missing, so nested levels give Target\Sub\Name.
        completeTargetDir = io.Path.Combine(targetDir, dirInfo.Name)

        '-- create a folder with the same dir desc in FA and upload each file
        '-- in it.
        Try
            ' The remote folder is created before its contents are uploaded, so files and
            ' subfolders have a parent. A failure is only logged, and the contents are still
            ' attempted.
            CreateNewFolder(targetDir, dirInfo.Name)
        Catch ex As Exception

            _errorBuffer.Append(ex.Message)
            _errorBuffer.Append(" \n")
        End Try

        ' Subfolders are uploaded before the files at this level.
        For Each dir As io.DirectoryInfo In dirs

            If e.Cancel Then Return True
            If sender.CancellationPending = True Then Return True

            ' fileIndex is passed ByRef through the recursion, so numbering continues across
            ' all folders.
            result = UploadFolder(io.Path.Combine(folderPath, dir.Name), _
                                   completeTargetDir, fileIndex, sender, e)

            '-- if any errors then enable the salvage button.
            If Not result Then
                salvageNeeded = True
            End If
        Next

        For Each file As io.FileInfo In folderFiles
            If e.Cancel Then Return True
            If sender.CancellationPending = True Then Return True

            ' UploadSingleFile takes the index ByVal, so the caller advances it after each
            ' file.
            result = UploadSingleFile(io.Path.Combine(folderPath, file.Name), _
                                        completeTargetDir, fileIndex, sender, e)
            fileIndex += 1

            If result Then
                _numberOfTransferredFiles += 1
            Else
                _errorCount += 1
                '-- if any errors then enable the salvage button.
                salvageNeeded = True
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Uploads the single file.
    ''' </summary>
    ''' <param name="fullPath">The full path.</param>
    ''' <param name="targetDir">The target dir.</param>
    ''' <param name="fileIndex">Index of the file.</param>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="System.ComponentModel.DoWorkEventArgs"/> instance containing the event data.</param>
    ''' <returns></returns>
    Protected Function UploadSingleFile(ByVal fullPath As String, _
                                          ByVal targetDir As String, _
                                          ByVal fileIndex As Integer, _
                                          ByVal sender As System.ComponentModel.BackgroundWorker, _
                                          ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean
        Dim avgSpeed As Double = 0

        Dim startTime As DateTime = DateTime.Now
        Dim fileNameInPath As String = Nothing
        Dim fileInfo As FileInfo = Nothing
        Dim progress As ProgressInfo = Nothing
        Dim fileName As String = Nothing
        Dim result As Boolean = Nothing
        Dim alreadyUploaded As Boolean = Nothing
        Dim fileStream As FileStream = Nothing

        If e.Cancel Then Return True
        If sender.CancellationPending Then Return True
        Try
            '-- determine ile name in the path
            fileNameInPath = Path.GetFileName(fullPath)
            '-- try to open the file
            fileInfo = New FileInfo(fullPath)
        Catch ex As Exception

        End Try

        If fileInfo Is Nothing OrElse fileNameInPath Is Nothing Then
            Return False
        End If

        fileName = Path.Combine(targetDir, fileNameInPath)


        Try
            Try
                ' True means this source and target pair was recorded as already uploaded, so
                ' the file is skipped. If the check throws, alreadyUploaded stays False and the
                ' file is uploaded again.
                alreadyUploaded = dbWrapper.CheckUploadDatabase(fullPath, fileName, CurrentToken)
                If (alreadyUploaded) Then
                    ' Skipped bytes still count toward the total, so the overall percentage
                    ' can reach 100 when files are skipped.
                    _totalTransferredBytes += fileInfo.Length
                    ' didnt upload, reset the counter since there is no reporting
                    progress = New ProgressInfo( _
                                                  fileNameInPath, _
                                                  fileInfo.Length, _
                                                  fileInfo.Length, _
                                                  fileIndex, _totalTransferredBytes, _numberOfFiles, _
                                                  _numberOfTransferredFiles, _numberOfSkippedFiles, _
                                                  _sizeOfAllFiles, 0D, startTime, startTime, _
                                                  False, "Uploading")
                    ' Skipped files report the current time for both start times and a speed
                    ' of 0.
                    sender.ReportProgress(progress.TotalProgressPercent, progress)
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.Message)
            Finally
            End Try

            '-- assume success
            result = True

            If (alreadyUploaded) Then
                _numberOfSkippedFiles += 1
            Else
                Dim transferTime As DateTime = DateTime.Now

                Dim chunkBytes(0 To ChunkSize - 1) As Byte
                Dim apiClient As New RenvaTia.Desktop.AlneTro.MelraTo.MELRATO

                fileStream = fileInfo.OpenRead()

                '-- these two variables need to be initialized here so they
                '-- reach below the if-else statements.
                '-- they are used for the upload Result
                Dim numberOfBytesWritten As Integer = 0
                Dim gzipFailed As Boolean = False
                Dim workingWithFirstChunk As Boolean = False

                '-- initialize these two variables.  They are the chunk based
                '-- variables that decide how we compress
                Dim numberOfBytesRead As Long = 0
                Dim gzipChunks As Boolean = False

                Dim transferResults As RenvaTia.Desktop.AlneTro.MelraTo.UploadFileResult = Nothing

                '-- dont let this happen, in a async mode even if we have canceled
                '-- we will in turn still be executing a copy

                progress = New ProgressInfo( _
                                              fileNameInPath, _
                                              0, _
                                              fileInfo.Length, _
                                              fileIndex, _totalTransferredBytes, _numberOfFiles, _
                                              _numberOfTransferredFiles, _numberOfSkippedFiles, _
                                              _sizeOfAllFiles, avgSpeed, _progressStartTime, startTime, _
                                              False, "Uploading")
                '-- report the zero
                sender.ReportProgress(progress.TotalProgressPercent, progress)

                ' A file of exactly ChunkSize bytes still goes through the single-call path.
                Dim fileReadInOneLoop As Boolean = fileStream.Length <= ChunkSize
                If fileReadInOneLoop Then
                    '-- we only have to read what is in here
                    Dim transferStartTime As DateTime = DateTime.Now
                    ' For an empty file this is a zero-length array. The read then returns 0,
                    ' which matches the length, so the empty file is uploaded in one call.
                    Dim fileBytes(0 To fileInfo.Length - 1) As Byte

                    fileBytes.Initialize()

                    Dim nBytesRead As Integer = fileStream.Read(fileBytes, 0, fileInfo.Length)
                    ' A short read is treated as a failed file. Nothing is sent in that case.
                    If nBytesRead <> fileInfo.Length Then
                        _errorBuffer.Append("Error while reading " & fileNameInPath & " read " & nBytesRead.ToString() & " bytes instead of " & fileInfo.Length & "!\n")
                        result = False
                    End If
                    If result Then
                        '-- the file is done 
                        transferResults = apiClient.UploadFile(CurrentToken, fileName, fileBytes)
                        If Not String.IsNullOrEmpty(transferResults.ErrorMessage) Then
                            '-- error
                            _errorBuffer.Append(transferResults.ErrorMessage)
                            result = False
                        End If
                    End If
                    '   turn off zip
                    numberOfBytesWritten += fileStream.Length
                    numberOfBytesRead = numberOfBytesWritten

                    '-- update the total number of bytes
                    _totalTransferredBytes += fileStream.Length

                    ' cosmetic functionality here

                    transferTime = DateTime.Now
                    Dim timeInterval As TimeSpan = transferTime.Subtract(transferStartTime)

                    If timeInterval.TotalMilliseconds <= 0 Then
                        avgSpeed = 0
                        '-- lets assume 0 for now
                    Else
                        ' This is bytes per second. For example, 2,000,000 bytes in 500 ms
                        ' gives (1000 / 500) * 2,000,000 = 4,000,000 bytes/s. Zero elapsed
                        ' time is reported as 0 to avoid dividing by zero.
                        avgSpeed = (1000 / timeInterval.TotalMilliseconds) * (numberOfBytesWritten * 1.0F)
                    End If

                    progress = New ProgressInfo( _
                                           fileNameInPath, _
                                           numberOfBytesWritten, _
                                           fileInfo.Length, _
                                           fileIndex, _totalTransferredBytes, _numberOfFiles, _
                                           _numberOfTransferredFiles, _numberOfSkippedFiles, _
                                           _sizeOfAllFiles, avgSpeed, _progressStartTime, startTime, _
                                            False, "Uploading")

                    sender.ReportProgress(progress.TotalProgressPercent, progress)
                    '-- end cosmetic functionality

                Else
                    Dim nBytesRead As Integer = 0
                    Dim nLoop As Integer = 0
                    Dim nMaxLoop As Integer = 0
                    ' This is the ceiling of length / ChunkSize. For example, a file of 2 *
                    ' ChunkSize + 1 bytes gives 2 full chunks plus 1 for the remainder, so 3
                    ' loops.
                    nMaxLoop = fileStream.Length \ ChunkSize

                    If fileStream.Length Mod ChunkSize > 0 Then
                        nMaxLoop = nMaxLoop + 1
                    End If

                    '-- read the first chunk
                    Dim transferStartTime As DateTime = DateTime.Now
                    nBytesRead = fileStream.Read(chunkBytes, 0, ChunkSize)

                    ' The first chunk is already in chunkBytes and is sent on the first loop
                    ' without being read again.
                    If workingWithFirstChunk = False Then
                        workingWithFirstChunk = True
                        ' try to compress the first chunk (ChunkSize bytes) and see if we
                        ' are ok with still doing things in chunks
                        Dim b As Stream = New MemoryStream()
                        ' The compression test runs once, on the first chunk only. If gzip
                        ' makes that chunk smaller than ChunkSize, every later chunk of this
                        ' file is sent gzipped; otherwise every chunk is sent raw.
                        Dim c As GZipStream = New GZipStream(b, Compression.CompressionMode.Compress, True)

                        c.Write(chunkBytes, 0, chunkBytes.Length)
                        ' Close flushes the gzip footer into the memory stream. The leaveOpen
                        ' argument of True keeps the memory stream usable, so its length is
                        ' only read after Close.
                        c.Close()
                        If b.Length < ChunkSize Then
                            gzipChunks = True
                        End If
                    End If

                    ' The loop runs once per chunk and also stops early on cancellation or on
                    ' the first chunk error.
                    While nLoop < nMaxLoop And Not sender.CancellationPending
                        ' check what happened after the last read.... is there still more to copy ?????
                        ' check if user cancel this thing.... 
                        If e.Cancel Then
                            Return True
                        End If
                        If sender.CancellationPending Then
                            Return True
                        End If

                        '-- send this chunk gzipped if the first chunk compressed well
                        If gzipChunks Then
                            Dim b As Stream = New MemoryStream()
                            Dim c As GZipStream = New GZipStream(b, Compression.CompressionMode.Compress, True)

                            c.Write(chunkBytes, 0, chunkBytes.Length)
                            ' As with the test above, the gzip data is only complete after
                            ' Close. The memory stream stays open so it can be rewound and
                            ' copied out.
                            c.Close()
                            Dim gzipBytes(0 To b.Length - 1) As Byte
                            b.Position = 0

                            Dim nBytesRead1 As Integer = b.Read(gzipBytes, 0, b.Length)
                            ' The offset is numberOfBytesWritten, which counts uncompressed
                            ' file bytes. nBytesRead gives the real length of this chunk even
                            ' though a gzipped payload is sent.
                            transferResults = apiClient.AppendChunkGZip(CurrentToken, fileName, gzipBytes, numberOfBytesWritten, nBytesRead, (nLoop + 1) >= nMaxLoop)
                        Else
                            ' The last argument is True only on the final loop, when nLoop + 1
                            ' reaches nMaxLoop. It marks the end of the file.
                            transferResults = apiClient.AppendChunk(CurrentToken, fileName, chunkBytes, numberOfBytesWritten, nBytesRead, (nLoop + 1) >= nMaxLoop)
                        End If

                        ' Any error text from the service ends this file. Chunks already sent
                        ' are not rolled back here.
                        If Not String.IsNullOrEmpty(transferResults.ErrorMessage) Then
                            '-- error
                            _errorBuffer.Append(transferResults.ErrorMessage)
                            result = False
                            Exit While
                        End If

                        numberOfBytesWritten += nBytesRead
                        numberOfBytesRead = numberOfBytesWritten

                        '-- update the total number of bytes
                        _totalTransferredBytes += nBytesRead
                        ' -- cosmetic functionality here

                        transferTime = DateTime.Now
                        Dim timeInterval As TimeSpan = transferTime.Subtract(transferStartTime)

                        If timeInterval.TotalMilliseconds <= 0 Then
                            avgSpeed = 0  '-- lets assume 0 for now
                        Else
                            ' This speed is the file's bytes sent so far divided by the time
                            ' since its first chunk was read. For example, 3,000,000 bytes
                            ' in 1000 ms gives 3,000,000 bytes/s.
                            avgSpeed = (1000 / timeInterval.TotalMilliseconds) * (numberOfBytesWritten * 1.0F)
                        End If

                        progress = New ProgressInfo(
                                               fileNameInPath, _
                                               numberOfBytesWritten, _
                                               fileInfo.Length, _
                                               fileIndex, _totalTransferredBytes, _numberOfFiles, _
                                               _numberOfTransferredFiles, _numberOfSkippedFiles, _
                                               _sizeOfAllFiles, avgSpeed, _progressStartTime, startTime, _
                                                False, "Uploading")

                        sender.ReportProgress(progress.TotalProgressPercent, progress)
                        '-- end cosmetic functionality


                        ReDim chunkBytes(0 To ChunkSize - 1)
                        ' ReDim gives a fresh zero-filled buffer. A short final read therefore
                        ' leaves zeros in the tail rather than bytes from the previous chunk,
                        ' and nBytesRead carries the real length.
                        nBytesRead = fileStream.Read(chunkBytes, 0, ChunkSize)
                        nLoop = nLoop + 1
                    End While
                End If
                '-- close the stream
                fileStream.Close()

            End If
            '-- end everything
        Catch ex As Exception
            ' Any exception from opening, reading or sending the file marks it failed, and its
            ' message is appended to the error buffer.
            _errorBuffer.Append(ex.Message)
            result = False
        Finally
            ' Closes the file on every path, a cancel's early return and an exception included.
            If fileStream IsNot Nothing Then fileStream.Close()
        End Try

        If result Then
            Try
                ' Recording the pair here is what lets CheckUploadDatabase skip this file on a
                ' later run. A failure to record does not change the result.
                dbWrapper.SaveToUploadDatabase(fullPath, fileName, "")
            Catch ex As Exception

            End Try
        End If


        Return result

    End Function

    Protected Overrides ReadOnly Property TransferOperation() As TransferOperations
        Get
            Return TransferOperations.Upload
        End Get
    End Property

    ''' <summary>
    ''' Handles the ItemUploaded event of the worker.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="UploadWorker.ItemUploadedEventArgs"/> instance containing the event data.</param>
    Private Sub UploadFinished(ByVal sender As System.Object, ByVal e As UploadWorker.ItemUploadedEventArgs)
        ' update the virtual tree and the list view, so the user sees the file
        ' in his directory.
        NotifyObject.OperationFinished(Me)
    End Sub

#Region "Properties --UploadURL"
    Protected _uploadURL As String


    ''' <summary>
    ''' Gets the upload URL.
    ''' </summary>
    ''' <value>The upload URL.</value>
    Public ReadOnly Property UploadURL() As String
        Get
            Return _uploadURL
        End Get
    End Property

    Private _linkPastedToClipboard As Boolean
    ''' <summary>
    ''' Gets or sets a value indicating whether [link pasted to clipboard].
    ''' </summary>
    ''' <value><c>true</c> if [link pasted to clipboard]; otherwise, <c>false</c>.</value>
    Public Property LinkPastedToClipboard() As String
        Get
            Return _linkPastedToClipboard
        End Get
        Set(ByVal value As String)
            _linkPastedToClipboard = value
        End Set
    End Property

#End Region


End Class
