''' <Summary>
''' Interface to be implemented by controls that display
''' the progress of a transfer
''' </Summary>
Public Interface ITransferControl
  ''' <Summary>
  ''' Called when the transfer starts
  ''' </Summary>
  Sub Start()
  ''' <Summary>
  ''' Called when the transfer finishes
  ''' </Summary>
  Sub Finish()
  ''' <Summary>
  ''' Reports the current progress of the transfer
  ''' </Summary>
  Sub ReportProgress(ByVal progressInfo As ProgressInfo)
  ''' <Summary>
  ''' Raised when the user aborts the transfer
  ''' </Summary>
  Event ProgressAborted(ByVal sender As Object, ByVal e As System.EventArgs)
End Interface
