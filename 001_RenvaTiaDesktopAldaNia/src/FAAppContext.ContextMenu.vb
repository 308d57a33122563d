Partial Public Class FAAppContext

    ''' <summary>The command file given on the command line, run once start-up is done.</summary>
    Friend Shared WriteOnly Property CommandFilePath() As String
        Set(ByVal value As String)
            ctxCommandFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Runs one Explorer context-menu command file (*.cmc): the first line is one of the
    ''' CommandLineArguments words, each further line one local path. The file is deleted, and the
    ''' upload is posted to the UI thread. Nothing means the file given at start (ctxCommandFilePath).
    ''' </summary>
    Private Shared Sub ExecuteContextMenu(ByVal commandFilePath As String)
        If commandFilePath Is Nothing Then
            commandFilePath = ctxCommandFilePath
        End If

        ' The watcher reports the file as soon as it is created, so its writer may still hold it.
        Dim lines() As String = Nothing
        For attempt As Integer = 1 To 10
            Try
                lines = FileToArray(commandFilePath)
                If lines.Length > 1 Then Exit For
            Catch ex As IOException
            End Try
            Threading.Thread.Sleep(200)
        Next
        Try
            File.Delete(commandFilePath)
        Catch ex As IOException
        End Try
        If lines Is Nothing OrElse lines.Length < 2 Then
            Return
        End If

        Select Case lines(0).Trim().ToLowerInvariant()
            Case CommandLineArguments.Command_Upload
                ctxMenuUploadAction = TransferType.StandardUpload
            Case CommandLineArguments.Command_Send
                ctxMenuUploadAction = TransferType.SendLink
            Case CommandLineArguments.Command_Fax
                ctxMenuUploadAction = TransferType.SendFax
            Case Else
                Return
        End Select

        ctxMenuFiles = New String(lines.Length - 2) {}
        Array.Copy(lines, 1, ctxMenuFiles, 0, ctxMenuFiles.Length)

        ctxAsyncOperation.Post(AddressOf CurrentContext.AsyncHandleContextMenuUpload, Nothing)
    End Sub

End Class
