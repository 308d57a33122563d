''' <summary>
''' Signals that the upload target folder has Checkin/Checkout enabled, passing a fixed code and
''' message to the base.
''' </summary>
Public Class ChekinCheckoutEnabledTargetFolderException
    Inherits FAExceptionBase

    Public Sub New()
        MyBase.New(13018, "The folder you are trying to upload to has Checkin/Checkout enabled. You cannot upload to this folder.")
    End Sub

End Class
