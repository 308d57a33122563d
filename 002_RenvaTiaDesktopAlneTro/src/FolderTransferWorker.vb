' Defines an immutable snapshot of transfer progress, and a worker that uploads files and then
' emails a link to them. ProgressInfo holds counters given to its constructor and derives clamped
' percentages, elapsed time and an estimated time left from them. SendLinkWorker reuses the upload
' logic of UploadWorker. It first gets an upload path from the MELRATO client and runs the base
' upload into it. It then reads the link defaults and sends a link covering the uploaded file
' names. Each step records a failure in _errorMessage and stops early, and every path returns
' True.
Imports System.IO
Imports RenvaTia.Desktop.AlneTro.MelraTo

''' <summary>
''' Contains information about upload or download progress for single file
''' </summary>
Public Class ProgressInfo

    ''' <summary>
    ''' The backing fields are set only by the constructor and have read-only accessors, so a
    ''' ProgressInfo never changes once built.
    ''' </summary>
    Private _currentFile As String = String.Empty
    Public ReadOnly Property CurrentFile() As String
        Get
            Return _currentFile
        End Get
    End Property

    Private _sentBytes As Int64 = 0
    Public ReadOnly Property SentBytes() As Int64
        Get
            Return _sentBytes
        End Get
    End Property

    Private _currentFileSize As Int64 = 0
    Public ReadOnly Property CurrentFileSize() As Int64
        Get
            Return _currentFileSize
        End Get
    End Property

    Private _currentFileIndex As Int32 = 0
    Public ReadOnly Property CurrentFileIndex() As Int32
        Get
            Return _currentFileIndex
        End Get
    End Property

    Private _totalSentBytes As Int64 = 0
    Public ReadOnly Property TotalSentBytes() As Int64
        Get
            Return _totalSentBytes
        End Get
    End Property

    Private _numberOfFiles As Int32 = 0
    Public ReadOnly Property NumberOfFiles() As Int32
        Get
            Return _numberOfFiles
        End Get
    End Property

    Private _numberOfTransferredFiles As Int32 = 0
    Public ReadOnly Property NumberOfTransferredFiles() As Int32
        Get
            Return _numberOfTransferredFiles
        End Get
    End Property

    Private _numberOfSkippedFiles As Int32 = 0
    Public ReadOnly Property NumberOfSkippedFiles() As Int32
        Get
            Return _numberOfSkippedFiles
        End Get
    End Property

    Private _sizeOfAllFiles As Int64 = 0
    Public ReadOnly Property SizeOfAllFiles() As Int64
        Get
            Return _sizeOfAllFiles
        End Get
    End Property

    Private _currentSpeed As Double = 0
    Public ReadOnly Property CurrentSpeed() As Double
        Get
            Return _currentSpeed
        End Get
    End Property


    ''' <summary>
    ''' ElapsedTime is measured from this value against the current clock on each read, so it and
    ''' EstimatedTimeLeft keep changing even though the fields do not.
    ''' </summary>
    Private _progressStartTime As New Date
    Public ReadOnly Property ElapsedTime() As TimeSpan
        Get
            Return Date.Now.Subtract(_progressStartTime)
        End Get
    End Property


    ''' <summary>
    ''' Projects remaining time from the average speed since the start. For example, 1000 total
    ''' bytes with 250 sent after 5 seconds gives 50 bytes per second, 750 bytes left and 15
    ''' seconds. It returns Nothing before any byte is sent or any time has passed, so the average
    ''' speed is never a division by zero.
    ''' </summary>
    Public ReadOnly Property EstimatedTimeLeft() As TimeSpan?
        Get
            If ElapsedTime.TotalSeconds <= 0 Or TotalSentBytes <= 0 Then
                Return Nothing
            End If

            'Get bytes left
            Dim bytesLeft As Int64
            bytesLeft = SizeOfAllFiles - TotalSentBytes

            'Get average speed (Bytes per second)
            Dim averageSpeed As Double = (Me.TotalSentBytes / ElapsedTime.TotalSeconds)

            Dim secondsLeft As Double = bytesLeft / averageSpeed

            Return TimeSpan.FromSeconds(secondsLeft)
        End Get
    End Property

    ''' <summary>
    ''' Stores every argument exactly as given, with no range checks.
    ''' </summary>
    Public Sub New(ByVal currentFile As String, ByVal sentBytes As Int64, ByVal currentFileSize As Int64, ByVal currentFileIndex As Int32, ByVal totalSentBytes As Int64, ByVal numberOfFiles As Int32, ByVal numberOfTransferredFiles As Int32, ByVal numberOfSkippedFiles As Int32, ByVal sizeOfAllFiles As Int64, ByVal currentSpeed As Double, ByVal progressStartTime As Date, ByVal uploadStartTime As Nullable(Of Date), ByVal isCompressed As Boolean, ByVal message As String)
        _currentFile = currentFile
        _sentBytes = sentBytes
        _currentFileSize = currentFileSize
        _currentFileIndex = currentFileIndex
        _totalSentBytes = totalSentBytes
        _numberOfFiles = numberOfFiles
        _numberOfTransferredFiles = numberOfTransferredFiles
        _numberOfSkippedFiles = numberOfSkippedFiles
        _sizeOfAllFiles = sizeOfAllFiles
        _currentSpeed = currentSpeed
        _progressStartTime = progressStartTime
        _uploadStartTime = uploadStartTime
        _isCompressed = isCompressed
        _message = message
    End Sub

    ''' <summary>
    ''' Shorter overload for callers that do not track transferred or skipped files. It passes zero
    ''' for both counts and Nothing as the message.
    ''' </summary>
    Public Sub New(ByVal currentFile As String, ByVal sentBytes As Int64, ByVal currentFileSize As Int64, ByVal currentFileIndex As Int32, ByVal totalSentBytes As Int64, ByVal numberOfFiles As Int32, ByVal sizeOfAllFiles As Int64, ByVal currentSpeed As Double, ByVal progressStartTime As Date, ByVal uploadStartTime As Nullable(Of Date), ByVal isCompressed As Boolean)
        Me.New(currentFile, sentBytes, currentFileSize, currentFileIndex, totalSentBytes, numberOfFiles, 0, 0, sizeOfAllFiles, currentSpeed, progressStartTime, uploadStartTime, isCompressed, Nothing)
    End Sub


    ''' <summary>
    '''  Returns current progress of single file upload (0-Loading .., 100-Finish loading)
    ''' </summary>
    Public ReadOnly Property CurrentProgressPercent() As Double
        Get
            ' A zero or negative file size yields 0 instead of dividing by it.
            If CurrentFileSize <= 0 Then
                Return 0
            End If
            ' Clamps the ratio to 0 through 100. For example, 1500 bytes reported for a 1000-byte
            ' file gives 150, which is returned as 100.
            Return Math.Max(Math.Min((SentBytes / CurrentFileSize) * 100, 100), 0)

        End Get
    End Property


    ''' <summary>
    ''' Returns percentage of total progress in upload
    ''' </summary>
    Public ReadOnly Property TotalProgressPercent() As Integer
        Get
            If SizeOfAllFiles <= 0 Then
                Return 0
            End If

            ' Same clamping as the per-file percentage, then converted with CInt, which rounds to
            ' the nearest integer. For example, 333 of 1000 bytes gives 33.3, which becomes 33.
            Return CInt(Math.Max(Math.Min((TotalSentBytes / SizeOfAllFiles) * 100, 100), 0))
        End Get
    End Property

    Private _uploadStartTime As Nullable(Of Date) = Nothing

    Private _isCompressed As Boolean = False
    Public ReadOnly Property IsCompressed() As Boolean
        Get
            Return _isCompressed
        End Get
    End Property

    Private _message As String = Nothing
    ''' <summary>
    ''' Custom message for the progress.
    ''' </summary>
    Public ReadOnly Property Message() As String
        Get
            Return _message
        End Get
    End Property

End Class


''' <summary>
''' Upload worker that, after the base upload completes, asks the service to send a link to the
''' uploaded files by email, optionally protected by a password and carrying a recipient message.
''' </summary>
Public Class SendLinkWorker
    Inherits UploadWorker

    Public Sub New(ByVal uploadControlObject As ITransferControl, ByVal transferType As TransferType, ByVal itemsToUpload As UploadFileItem(), ByVal fileSharePassword As String, ByVal emailAddress As String, recipientMessage As String)
        ' The base constructor receives an empty target path. AsyncWork replaces it with the
        ' server's upload path before the base upload starts.
        MyBase.New(uploadControlObject, transferType, itemsToUpload, String.Empty, False, Nothing)
        _emailAddress = emailAddress
        _fileSharePassword = fileSharePassword
        _recipientMessage = recipientMessage
    End Sub

    Private _fileSharePassword As String
    Public ReadOnly Property FileSharePassword() As String
        Get
            Return _fileSharePassword
        End Get
    End Property

    Private _emailAddress As String
    Public ReadOnly Property EmailAddress() As String
        Get
            Return _emailAddress
        End Get
    End Property

    Private _recipientMessage As String
    Public ReadOnly Property RecipientMessage() As String
        Get
            Return _recipientMessage
        End Get
    End Property

    ''' <summary>
    ''' Runs the steps in a fixed order: token check, upload path, base upload, cancellation check,
    ''' link defaults, link send. Each failure leaves its text in _errorMessage and returns at once.
    ''' </summary>
    Protected Overrides Function AsyncWork(sender As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Boolean
        Dim apiClient As New MelraTo.MELRATO

        ' Without a token no service call is attempted.
        If String.IsNullOrEmpty(CurrentToken) Then
            _errorMessage = "Login Error"
            Return True
        End If

        Dim uploadPathResult As ClientGetUploadPathResult = apiClient.ClientGetUploadPath(CurrentToken)

        If Not String.IsNullOrEmpty(uploadPathResult.ErrorMessage) Then
            _errorMessage = uploadPathResult.ErrorMessage & vbCrLf
            Return True
        End If

        ' TargetPath is assigned before the base upload runs. The item paths sent with the link
        ' are also built from it.
        TargetPath = uploadPathResult.UploadPath

        If String.IsNullOrEmpty(TargetPath) Then
            _errorMessage = "Null upload path, send link failed" & vbCrLf
            Return True
        End If

        ' The base result is not inspected here. Only cancellation is checked afterwards, so a
        ' cancelled run never sends a link.
        MyBase.AsyncWork(sender, e)

        If (sender.CancellationPending) Then
            Return True
        End If

        Dim getELinkDefaults As GetELinkDefaultsResult = apiClient.GetELinkDefaults(Me.CurrentToken)
        If Not String.IsNullOrEmpty(getELinkDefaults.ErrorMessage) Then
            _errorMessage = "Null upload path, send link failed" & vbCrLf
            Return True
        End If

        ' One entry per upload item, each typed as a file. The path joins TargetPath and the file
        ' name directly, so any separator must come from TargetPath. For example, "/up/" and
        ' "C:\a\b.txt" give "/up/b.txt".
        Dim itemsDetails(Items.Length - 1) As ItemDetails
        Dim itemName As String
        For index As Integer = 0 To Items.Length - 1
            itemName = Path.GetFileName(Items(index).FileName)
            itemsDetails(index) = New ItemDetails
            itemsDetails(index).Path = TargetPath + itemName
            itemsDetails(index).Type = "file"
        Next

        ' Share days, view-only, watermark and email subject come from the defaults fetched above.
        ' The recipient message and password come from the constructor, and the remaining flags
        ' are fixed values.
        Dim itemslinkresult As SendElinkResult = apiClient.SendItemsELink(CurrentToken, itemsDetails, EmailAddress, "L", getELinkDefaults.ShareDays, "N", "N", "N", "N", getELinkDefaults.FlagViewOnly, 0, getELinkDefaults.FlagWatermark, getELinkDefaults.WatermarkCenter, getELinkDefaults.WatermarkBottom, "N", getELinkDefaults.EmailSubject, RecipientMessage, FileSharePassword)
        If Not String.IsNullOrEmpty(itemslinkresult.ErrorMessage) Then
            _errorMessage = itemslinkresult.ErrorMessage + vbCrLf
            Return True
        End If

        Dim linkID As String = itemslinkresult.ELinkURLs(0).URL
        Return True
    End Function

    ''' <summary>
    ''' Reports this worker's operation as SendLink rather than the base upload operation.
    ''' </summary>
    Protected Overrides ReadOnly Property TransferOperation As TransferOperations
        Get
            Return TransferOperations.SendLink
        End Get
    End Property
End Class
