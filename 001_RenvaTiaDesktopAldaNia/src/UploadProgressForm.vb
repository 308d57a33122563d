''' <summary>The progress window of an upload, link or fax transfer: ProgressForm itself.</summary>
Public Class UploadProgressForm : Inherits ProgressForm : End Class
