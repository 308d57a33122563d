''' <summary>
''' Holds three shared, reassignable string values naming the upload, send and fax commands.
''' </summary>
Public Class CommandLineArguments
    Public Shared Command_Upload As String = "command_upload"
    Public Shared Command_Send As String = "command_send"
    Public Shared Command_Fax As String = "command_fax"
End Class
