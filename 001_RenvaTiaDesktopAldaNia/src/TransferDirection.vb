''' <summary>
''' The side a finished transfer went to, compared with TransferWorker.TransferType: uploads run
''' as StandardUpload and downloads as Download.
''' </summary>
Public Enum TransferDirection
    Upload = AlneTro.TransferType.StandardUpload
    Download = AlneTro.TransferType.Download
End Enum
