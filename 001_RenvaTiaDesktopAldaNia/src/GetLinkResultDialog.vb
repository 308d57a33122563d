' A result dialog shown after a transfer, specialised for file-share link outcomes. The
' constructor sets the title from the transfer mode. The OnTransferResultChanged override then
' adjusts the link controls according to the kind of worker it receives. A send-link worker hides
' the URL and reports the email address. A get-link worker shows the URL and shows the clipboard
' note only when the link was copied.
Imports RenvaTia.Desktop.AlneTro

Public Class GetLinkResultDialog
    Inherits AldaNia.ResultDialog

    Protected Overrides Sub OnTransferResultChanged(ByVal transferResult As AlneTro.TransferWorker)
        ' A Nothing result clears the link controls and returns without calling the base class.
        If transferResult Is Nothing Then
            Me.txtSendLinkUrl.Text = String.Empty
            Me.lblLinkCopied.Visible = False
            Exit Sub
        End If
        MyBase.OnTransferResultChanged(transferResult)

        ' This type is tested first, so a worker that matches both types gets the email message.
        If TypeOf (transferResult) Is AlneTro.SendLinkWorker Then
            Dim sendLinkTransferResult As SendLinkWorker = CType(transferResult, SendLinkWorker)
            Me.txtSendLinkUrl.Visible = False
            Me.txtSendLinkUrl.Text = String.Empty
            Me.lblFileShareLink.Visible = False
            Me.lblLinkCopied.Visible = True
            Me.lblLinkCopied.Text = "The link has been sent to " & sendLinkTransferResult.EmailAddress
        ElseIf TypeOf (transferResult) Is GetLinkWorker Then
            Dim getLinkTransferresult As GetLinkWorker = CType(transferResult, GetLinkWorker)
            Me.txtSendLinkUrl.Text = getLinkTransferresult.UploadURL
            ' The clipboard note appears only when the worker reports that the link was pasted to
            ' the clipboard.
            Me.lblLinkCopied.Visible = getLinkTransferresult.LinkPastedToClipboard
            Me.lblLinkCopied.Text = "This link is already copied to your clipboard. You can paste this into emails, documents, etc..."
        End If


    End Sub

    Public Sub New(ByVal mode As AlneTro.TransferType)
        MyBase.New(mode)
        '
        'This call is required by the Windows Form Designer.
        '
        InitializeComponent()

        Select Case Me._mode
            Case AlneTro.TransferType.download_file, AlneTro.TransferType.download_filespace
                Me.mainTitleLabel.Text = "Files Downloaded"
            Case AlneTro.TransferType.send_link
                Me.mainTitleLabel.Text = "File Share Sent"
            Case AlneTro.TransferType.get_link
                Me.mainTitleLabel.Text = "File Share Link Created"
            Case AlneTro.TransferType.send_fax
                Me.mainTitleLabel.Text = "Fax Sent"
            ' Any mode not listed above gets the "Files Uploaded" title.
            Case Else
                Me.mainTitleLabel.Text = "Files Uploaded"
        End Select

    End Sub

End Class
