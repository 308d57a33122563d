''' <summary>
''' Uploads the items to the upload path the server returns, then creates a share link to them
''' without sending it, and keeps the first link in UploadURL. Failures are reported through
''' _errorMessage, and every path returns True.
''' </summary>
Public Class GetLinkWorker
    Inherits UploadWorker

    ''' <summary>
    ''' The share password, passed as the last argument of SendItemsELink.
    ''' </summary>
    Private _fileSharePassword As String

    Public Sub New(ByVal uploadControlObject As ITransferControl, ByVal transferType As TransferType, ByVal itemsToUpload As UploadFileItem(), ByVal fileSharePassword As String)
        ' TargetPath starts empty here; AsyncWork fills it from the server's upload path before
        ' the inherited upload runs.
        MyBase.New(uploadControlObject, transferType, itemsToUpload, String.Empty, False, Nothing)
        _fileSharePassword = fileSharePassword
    End Sub

    Protected Overrides Function AsyncWork(sender As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Boolean
        Dim apiClient As New MelraTo.MELRATO
        ' The steps run in a fixed order: upload path, inherited upload, link defaults, then the
        ' link itself. A failure at any step skips all later ones.
        Dim uploadPathResult As ClientGetUploadPathResult = apiClient.ClientGetUploadPath(CurrentToken)
        If Not String.IsNullOrEmpty(uploadPathResult.ErrorMessage) Then
            _errorMessage = uploadPathResult.ErrorMessage & vbCrLf
            Return True
        End If
        TargetPath = uploadPathResult.UploadPath
        If String.IsNullOrEmpty(TargetPath) Then
            _errorMessage = "Null upload path, get link failed" & vbCrLf
            Return True
        End If

        ' Uploads the items into TargetPath. Its return value is ignored, so only cancellation
        ' keeps the link step from running.
        MyBase.AsyncWork(sender, e)
        If sender.CancellationPending Then Return True

        Dim defaults As GetELinkDefaultsResult = apiClient.GetELinkDefaults(CurrentToken)
        If Not String.IsNullOrEmpty(defaults.ErrorMessage) Then
            _errorMessage = defaults.ErrorMessage & vbCrLf
            Return True
        End If

        Dim itemsDetails(Items.Length - 1) As ItemDetails
        For index As Integer = 0 To Items.Length - 1
            itemsDetails(index) = New ItemDetails
            itemsDetails(index).Path = TargetPath + Path.GetFileName(Items(index).FileName)
            itemsDetails(index).Type = "file"
        Next

        ' GENERALLINK asks for the link alone, with no e-mail sent.
        Dim linkResult As SendElinkResult = apiClient.SendItemsELink(CurrentToken, itemsDetails, "GENERALLINK", "L", defaults.ShareDays, "N", "N", "N", "N", defaults.FlagViewOnly, 0, defaults.FlagWatermark, defaults.WatermarkCenter, defaults.WatermarkBottom, "N", defaults.EmailSubject, String.Empty, _fileSharePassword)
        If Not String.IsNullOrEmpty(linkResult.ErrorMessage) Then
            _errorMessage = linkResult.ErrorMessage & vbCrLf
            Return True
        End If
        ' Only the first URL is kept, even when several items were put in the link.
        _uploadURL = linkResult.ELinkURLs(0).URL
        Return True
    End Function

    ''' <summary>
    ''' Marks this worker's transfers as GetLink rather than a plain upload.
    ''' </summary>
    Protected Overrides ReadOnly Property TransferOperation As TransferOperations
        Get
            Return TransferOperations.GetLink
        End Get
    End Property
End Class
