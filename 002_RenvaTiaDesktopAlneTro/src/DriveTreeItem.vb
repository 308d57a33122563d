Public Class DriveTreeItem
    Inherits FolderTreeItem

    Public Sub New(ByVal driveName As String, ByVal parentItem As IBrowserTreeItem, ByVal control As IOperationOwner)
        MyBase.New(driveName, parentItem, control)
        ' Drives always load children asynchronously, whatever the folder base class set.
        Me._loadingPolicy = Infralution.Controls.VirtualTree.RowChildPolicy.Async

    End Sub

    ''' <summary>
    ''' Intendes to simplify when a user selects a child item. The default behavior in the Windows tree view is that selecting a 
    ''' child item flows up to the parent of the parent (the drive). We take a different behavior for drives that is quite different
    ''' from how the box tree view works, but consistent with the rest of our products, that in which selecting a child of a drive 
    ''' seelcts every child back up to the drive
    ''' Overrides to propogate the event from the drive to it's parent rather than stop here (default behavior)
    ''' </summary>
    ''' <param name="sender">The node raising the event</param>
    ''' <param name="oldState">The previous checked state</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnCheckedChanged(ByVal sender As BrowserTreeItem, ByVal oldState As CheckState)
        ' A drive hands check changes straight to the local computer item. Other parents get
        ' the default bubbling.
        If TypeOf Me.ParentItem Is LocalComputerTreeItem Then
            DirectCast(Me.ParentItem, LocalComputerTreeItem).OnCheckedChanged(sender, oldState)
        Else
            MyBase.OnCheckedChanged(sender, oldState)
        End If
    End Sub


End Class
