' Runs one file transfer on a BackgroundWorker and relays its lifecycle to an ITransferControl and
' to three events. DoWork hooks the control's abort event, starts the control, raises
' ProgressStarted, then runs AsyncWork away from the calling thread. Progress reports pass through
' backgroundWorker_ProgressChanged to the control and to ProgressReported. Completion goes through
' Completed, which finishes the control and raises ProgressFinished. An abort from the control
' only becomes a cancellation request that AsyncWork must notice itself, and the protected
' counters and flags are state that the public read-only properties expose after the run.
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms

Public MustInherit Class TransferWorker
  Implements IDisposable

  Private _transferControl As ITransferControl = Nothing
  ''' <summary>
  ''' Created anew by each DoWork call and set back to Nothing in Completed, so an abort between
  ''' runs does nothing.
  ''' </summary>
  Private backgroundWorker As BackgroundWorker = Nothing


  Protected _asyncOperation As AsyncOperation = Nothing
  Protected _deleteSourceFileAFterSucessfulTransfer As Boolean = False
  Protected _progressStartTime As DateTime = DateTime.Now
  ''' <summary>
  ''' Nothing in this class assigns these counters and flags; they are read back through the
  ''' read-only properties below.
  ''' </summary>
  Protected _errorBuffer As New System.Text.StringBuilder()
  Protected _errorCount As Integer = 0
  Protected _fileIndex As Integer = 0
  Protected _sourceTreeNodes() As IBrowserTreeItem = Nothing
  Protected _isTotalSuccess As Boolean = False
  Protected _errorMessage As String
  Protected _numberOfFiles As Integer
  Protected _numberOfTransferredFiles As Integer
  Protected _numberOfSkippedFiles As Integer
  Protected _sizeOfAllFiles As Int64
  Protected _totalTimeOfProgress As TimeSpan

  Protected MustOverride ReadOnly Property TransferOperation() As TransferOperations
  ''' <summary>
  ''' Runs on a thread-pool thread; to honour an abort it must poll sender.CancellationPending, and
  ''' any e.Cancel it sets is kept by backgroundWorker_DoWork.
  ''' </summary>
  Protected MustOverride Function AsyncWork(ByVal sender As BackgroundWorker, ByVal e As DoWorkEventArgs) As Boolean

  Public ReadOnly Property IsTotalSuccess() As Boolean
    Get
      ' Success needs both the flag and zero counted errors, so a run that set _isTotalSuccess but
      ' recorded one error reports False.
      Return _isTotalSuccess = True AndAlso _errorCount = 0
    End Get
  End Property
  Public ReadOnly Property ErrorMessage() As String
    Get
      Return _errorMessage
    End Get
  End Property
  Public ReadOnly Property NumberOfFiles() As Integer
    Get
      Return _numberOfFiles
    End Get
  End Property
  Public ReadOnly Property NumberOfTransferredFiles() As Integer
    Get
      Return _numberOfTransferredFiles
    End Get
  End Property
  Public ReadOnly Property NumberOfSkippedFiles() As Integer
    Get
      Return _numberOfSkippedFiles
    End Get
  End Property
  Public ReadOnly Property SizeOfAllFiles() As Int64
    Get
      Return _sizeOfAllFiles
    End Get
  End Property
  Public ReadOnly Property TotalTimeOfProgress() As TimeSpan
    Get
      Return _totalTimeOfProgress
    End Get
  End Property
  Public ReadOnly Property AverageSpeedOfTransfer() As Double
    Get
      ' Bytes per second, or 0 when one second or less has elapsed or nothing was sent: 10,000,000
      ' bytes over 4 seconds gives 2,500,000.
      Return If(_totalTimeOfProgress.TotalSeconds > 1 AndAlso _totalTransferredBytes > 0,
                _totalTransferredBytes / _totalTimeOfProgress.TotalSeconds,
                0)
    End Get
  End Property

#Region "Events And Delegates"
  Public Event ProgressStarted As ProgressStartedEventHandler
  Public Event ProgressReported As ProgressChangedEventHandler
  Public Event ProgressFinished As RunWorkerCompletedEventHandler

#End Region

  Public Sub New(ByVal transferControl As ITransferControl,
                 ByVal transferType As TransferType,
                 ByVal deleteSourceFileAFterSucessfulTransfer As Boolean,
                 ByVal sourceTreeNodes() As IBrowserTreeItem)
    ' Only the control is checked; a Nothing sourceTreeNodes array is stored as given.
    If (transferControl Is Nothing) Then Throw New ArgumentNullException("transferControl")
    ' CreateOperation captures the synchronization context of the constructing thread, so posts
    ' through _asyncOperation run on that thread.
    _asyncOperation = AsyncOperationManager.CreateOperation(Nothing)
    _transferControl = transferControl
    _transferType = transferType
    _deleteSourceFileAFterSucessfulTransfer = deleteSourceFileAFterSucessfulTransfer
    _sourceTreeNodes = sourceTreeNodes
  End Sub

  Public ReadOnly Property SourceTreeNodes() As IBrowserTreeItem()
    Get
      Return _sourceTreeNodes
    End Get
  End Property

  Private _notifyObject As IOperationOwner = Nothing
  Public Property NotifyObject() As IOperationOwner
    Get
      Return _notifyObject
    End Get
    Set(ByVal Value As IOperationOwner)
      _notifyObject = Value
    End Set
  End Property

  Public ReadOnly Property DeleteSourceFileAFterSucessfulTransfer() As Int64
    Get
      ' CLng maps True to -1 and False to 0.
      Return CLng(_deleteSourceFileAFterSucessfulTransfer)
    End Get
  End Property
  Protected _totalTransferredBytes As Int64 = 0


  Public ReadOnly Property TotalTransferredBytes() As Int64
    Get
      Return _totalTransferredBytes
    End Get
  End Property
  Protected _transferType As TransferType


  Public Property TransferType() As TransferType
    Get
      Return _transferType
    End Get
    Set(ByVal Value As TransferType)
      _transferType = Value
    End Set
  End Property

#Region "Chunck size calculations"
  Private Const DefaultChunkSize As Integer = 32768 ' not big chunk size for file transfer
  Private _chunkSize As Nullable(Of Integer) = Nothing

  Protected Property ChunkSize() As Integer
    Get
      ' Falls back to 32768 whenever no positive size has been set.
      Return If(_chunkSize, DefaultChunkSize)
    End Get
    Set(ByVal value As Integer)
      ' Zero or a negative value clears the override, so setting 0 makes the getter return 32768
      ' again, while 65536 is kept as is.
      If value <= 0 Then
        _chunkSize = Nothing
      Else
        _chunkSize = value
      End If
    End Set
  End Property
#End Region

  Private _curToken As String = Nothing
  Protected ReadOnly Property CurrentToken() As String
    Get
      ' The token is fetched on first read and cached; if VerifyCurrentToken returns Nothing, the
      ' next read asks again.
      If _curToken Is Nothing Then
        _curToken = FAGlobalStore.VerifyCurrentToken()
      End If
      Return _curToken
    End Get
  End Property

  Public Sub DoWork()
    ' A fresh worker per run, because Completed disposes the previous one.
    backgroundWorker = New BackgroundWorker()

    If Not (TransferControl Is Nothing) Then
      ' Subscribing before the worker starts lets an abort during the run reach CancelAsync.
      AddHandler TransferControl.ProgressAborted, AddressOf transferControl_ProgressAborted
      TransferControl.Start()
    End If

    With backgroundWorker
      .WorkerReportsProgress = True
      .WorkerSupportsCancellation = True

      AddHandler backgroundWorker.DoWork, AddressOf backgroundWorker_DoWork
      AddHandler backgroundWorker.ProgressChanged, AddressOf backgroundWorker_ProgressChanged
      AddHandler backgroundWorker.RunWorkerCompleted, AddressOf backgroundWorker_RunWorkerCompleted

      ' Raised on the calling thread before RunWorkerAsync, so ProgressStarted handlers run before
      ' any progress or completion event.
      RaiseEvent ProgressStarted(Me, New ProgressStartedEventArgs(TransferOperation))

      .RunWorkerAsync()
    End With
  End Sub

#Region "QueuedWork + backworker"
#Region "Backgound Worker Support"
  Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    Dim worker As BackgroundWorker = DirectCast(sender, BackgroundWorker)

    AsyncWork(worker, e)
    ' Result carries this instance to ProgressFinished handlers; when Cancel ends up True, reading
    ' Result from the completed args throws InvalidOperationException.
    e.Result = Me
    ' convert cancel to true if was canceled from client before or by "Work" method
    e.Cancel = e.Cancel Or worker.CancellationPending

  End Sub

  ''' <summary>
  ''' TransferControl.ReportProgress(ProgressInfo progress) + RaiseEvent ProgressReported(Object sender, ProgressChangedEventArgs e)
  ''' </summary>
  Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
    If Not (TransferControl Is Nothing) Then
      ' UserState must be a ProgressInfo or DirectCast throws; this handler runs in the
      ' synchronization context that was current when RunWorkerAsync was called.
      TransferControl.ReportProgress(DirectCast(e.UserState, ProgressInfo))
    End If

    RaiseEvent ProgressReported(Me, e)

  End Sub

  Private Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
    Completed(e)
  End Sub

  ''' <summary>
  ''' The worker is disposed before TransferControl.Finish and ProgressFinished, so an abort raised
  ''' from either finds backgroundWorker Nothing and is ignored; an override that skips the base
  ''' call loses this sequence.
  ''' </summary>
  Protected Overridable Sub Completed(ByVal args As RunWorkerCompletedEventArgs)
    If Not (backgroundWorker Is Nothing) Then
      backgroundWorker.Dispose()
      backgroundWorker = Nothing
    End If
    If Not (TransferControl Is Nothing) Then TransferControl.Finish()

    RaiseEvent ProgressFinished(Me, args)

  End Sub

  Private Sub transferControl_ProgressAborted(ByVal sender As Object, ByVal e As EventArgs)
    If Not (backgroundWorker Is Nothing) Then
      ' Cancellation is only requested; the run stops once AsyncWork checks CancellationPending,
      ' and the completed args then report Cancelled.
      If (backgroundWorker.IsBusy) Then
        backgroundWorker.CancelAsync()
      End If
    End If
  End Sub
#End Region

  Public ReadOnly Property TransferControl() As ITransferControl
    Get
      Return _transferControl
    End Get
  End Property
#End Region

#Region "IDisposable Support"
  Private disposedValue As Boolean = False
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
      End If
    End If
    Me.disposedValue = True
  End Sub
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

#Region "Multithreading Stuff."
  Private _answerResetEvent As ManualResetEvent = Nothing
  Private _answerOfUser As DialogResult = System.Windows.Forms.DialogResult.None
  Private _lockObject As Object = New Object()

#End Region
End Class

''' <summary>
''' Carries the TransferOperation value to ProgressStarted handlers; the value is fixed at
''' construction.
''' </summary>
Public Class ProgressStartedEventArgs
  Inherits EventArgs

  Private _transferOperation As TransferOperations

  Public Sub New(ByVal transferOperation As TransferOperations)
    _transferOperation = transferOperation
  End Sub

  Public ReadOnly Property TransferOperation() As TransferOperations
    Get
      Return _transferOperation
    End Get
  End Property

End Class
