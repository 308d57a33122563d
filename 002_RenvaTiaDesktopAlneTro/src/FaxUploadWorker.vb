''' <summary>
''' Uploads items as a fax transfer. Before the shared upload in the base class runs, AsyncWork uses
''' the current token to ask the service for a target path and stores it in TargetPath, which
''' RemotePath later exposes. If the token is missing, the service reports an error, or the path
''' comes back empty, the upload is skipped and the reason is left in _errorMessage.
''' </summary>
Public Class FaxUploadWorker
    Inherits UploadWorker


    Public Sub New(ByVal uploadControlObject As ITransferControl, ByVal itemsToUpload As UploadFileItem())
        MyBase.New(uploadControlObject, TransferType.FaxUpload, itemsToUpload, String.Empty, False, Nothing)
    End Sub


    Protected Overrides Function AsyncWork(ByVal sender As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        Dim api As New MelraTo.MELRATO

        ' Every exit from this method returns True, so a failure shows only in _errorMessage and
        ' not in the return value.
        If String.IsNullOrEmpty(Me.CurrentToken) Then
            Me._errorMessage = "Login Error"
            Return True
        End If

        'Get the target path
        Dim result = api.ClientGetUploadPath(Me.CurrentToken)
        If Not String.IsNullOrEmpty(result.ErrorMessage) Then
            Me._errorMessage = result.ErrorMessage & Environment.NewLine
            Return True
        End If
        Me.TargetPath = result.UploadPath
        ' An empty path counts as a failure even when the service sent no error message.
        If String.IsNullOrEmpty(Me.TargetPath) Then
            Me._errorMessage = "Null upload path, send link failed" & Environment.NewLine

            Return True
        End If

        'Upload the item
        MyBase.AsyncWork(sender, e)
        'Fail or cancel?
        If sender.CancellationPending Then
            ' Clearing the path on cancellation makes RemotePath report empty instead of a target
            ' that got no finished upload.
            Me.TargetPath = String.Empty
            Return True
        End If

        Dim item As UploadFileItem = Me.Items(0)


        Return True
    End Function


    Public ReadOnly Property RemotePath() As String
        Get
            Return Me.TargetPath
        End Get
    End Property

    Public ReadOnly Property ItemsUploaded() As UploadFileItem()
        Get
            Return Me.Items
        End Get
    End Property


    Protected Overrides ReadOnly Property TransferOperation() As TransferOperations
        Get
            Return TransferOperations.GetLink
        End Get
    End Property

End Class
