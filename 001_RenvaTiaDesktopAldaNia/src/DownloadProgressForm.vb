''' <summary>The progress window of a download: ProgressForm itself.</summary>
Public Class DownloadProgressForm : Inherits ProgressForm : End Class
