''' <summary>
''' Signals missing permission to upload into the chosen folder, passing a fixed code and message.
''' </summary>
Public Class UploadPermissionErrorException
    Inherits FAExceptionBase

    Public Sub New()
        MyBase.New(13020, "You do not have permission to upload into the selected folder!")
    End Sub
End Class
