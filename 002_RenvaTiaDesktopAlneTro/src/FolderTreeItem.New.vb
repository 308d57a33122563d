Partial Public Class FolderTreeItem

    Public Sub New(ByVal directory As DirectoryInfo, ByVal parentItem As IBrowserTreeItem, ByVal control As IOperationOwner)
        MyBase.New(parentItem)
        _dirInfo = directory
        _controlObject = control
        ' LoadMemberFields runs only after both _dirInfo and _controlObject are assigned, so it
        ' sees the directory and the owner.
        LoadMemberFields()
    End Sub

End Class
