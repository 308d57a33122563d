''' <summary>The name prompt for New folder and Rename: CreateRemoteFolderDialog itself.</summary>
Public Class InputFileNameDialog : Inherits CreateRemoteFolderDialog : End Class
