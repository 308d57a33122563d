''' <summary>
''' Raised with the tree item whose check state changed as sender.
''' </summary>
Public Delegate Sub CheckStateChangedEventHandler(ByVal sender As IBrowserTreeItem, ByVal e As CheckStateChangedEventArgs)
