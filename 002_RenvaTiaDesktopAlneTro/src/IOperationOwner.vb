''' <Summary>
''' Interface to be implemented by objects that
''' initiate transfers between client and server
''' </Summary>
Public Interface IOperationOwner
  ''' <Summary>
  ''' Returns the sort direction currently in use for folder contents
  ''' </Summary>
  Function SortDirection() As System.ComponentModel.ListSortDirection
  ''' <Summary>
  ''' Returns the column currently in use for sorting
  ''' </Summary>
  Function SortColumnID() As SortColumnID
  ''' <Summary>
  ''' Returns a sorted version of the child list for an IOperation Owner
  ''' </Summary>
  Function SortFileListing(ByVal sourceList As System.Collections.Generic.List(Of IBrowserTreeItem), _
                            ByVal sourceArray() As IBrowserTreeItem) As IBrowserTreeItem()
  ''' <Summary>
  ''' When an Operation is finished the owner is notified by calling this procedure.
  ''' Used to update the IOperationOwner's data model to reflect the changed state
  ''' </Summary>
  ''' <param name="worker">The <see cref="TransferWorker"/> that completed
  ''' </param>
  ''' <remarks>When an Operation Owner wants to initiate an operation, it creates 
  ''' and runs a TransferWorker with an associated thread, setting itself as
  ''' the worker's Owner. When the work is finished, the Owner is notified by this
  ''' procedure</remarks>
  Sub OperationFinished(ByVal worker As TransferWorker)
  ''' <Summary>
  ''' Completes a move: removes the originals once the transfer of a cut selection succeeded
  ''' </Summary>
  Function CompleteCutOperation(ByVal worker As TransferWorker) As Boolean
End Interface
