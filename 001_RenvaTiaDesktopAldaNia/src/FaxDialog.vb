' Lets the user fax a file chosen on the remote side, and tests whether a file's extension is one
' of the faxable types. On load the form gets a token from FAGlobalStore, asks MELRATO for saved
' fax defaults and fills the recipient, sender and cover sheet fields. The send button passes the
' selected path and every field back to FaxSend with a token. Yes/no options travel as "Y" or "N"
' strings in both directions. Cover sheet controls are shown only while the cover sheet box is
' checked.
Imports RenvaTia.Desktop.AlneTro
Imports RenvaTia.Desktop.AlneTro.MelraTo


Public Class FaxDialog

#Region "Public Methods and properties"

    ''' <summary>
    ''' Returns the extensions as one comma-separated, lower-case string without dots;
    ''' IsFaxableExtension splits it on commas for each check.
    ''' </summary>
    Public Shared Function GetValidFaxFileTypes() As String
        Return "doc,ppt,xls,pdf,tif,vsd,txt,rtf,wri,pub,mpp,mdi,dot,xlt,xlw" + _
            ",wps,mcw,wq1,wks,wk3,wk4,csv,docx,dotx,xlsx,xltx,pptx,potx,ppsx,docm,dotm,xlsm,pptm,potm,ppsm,pps" + _
            ",rtf,htm,html,xml,bmp,gif,jpg,tif,png,jpeg,"
    End Function

    ''' <summary>
    ''' GetExtension keeps the leading dot, so "report.PDF" gives ".PDF", which IsFaxableExtension
    ''' strips and lowers, and the result is True. A name without an extension gives an empty string
    ''' and False.
    ''' </summary>
    Public Shared Function IsFaxableFile(ByVal filename As String) As Boolean

        If String.IsNullOrEmpty(filename) Then Return False
        Dim ext As String = IO.Path.GetExtension(filename)
        Return IsFaxableExtension(ext)

    End Function

    Public Shared Function IsFaxableExtension(ByVal ext As String) As Boolean

        If String.IsNullOrEmpty(ext) Then Return False
        ' Accepts an extension with or without a dot: ".tif" and "tif" both become "tif" before
        ' the lookup.
        If ext.Chars(0) = "." Then
            ext = Strings.Right(ext, ext.Length - 1)
        End If

        Dim arr() As String = Split(GetValidFaxFileTypes(), ",")

        ' The list is lower case, so the extension is matched in lower case: "PDF" matches "pdf".
        Dim ret As Integer = Array.IndexOf(arr, ext.ToLowerInvariant())

        If (ret >= 0) Then
            Return True
        Else
            Return False
        End If


    End Function

#End Region

#Region "Private Methods / Events"

    ''' <summary>
    ''' Returns True when FaxSend reports no error message and False on a reported error or an
    ''' exception. It returns Nothing when no token is available, which the caller reads as False,
    ''' so the dialog stays open.
    ''' </summary>
    Private Function SendFax(ByVal remotePath As String)
        Dim bRetVal As Boolean = True
        Dim api As New MELRATO()

        Dim currToken As String = FAGlobalStore.VerifyCurrentToken()
        If String.IsNullOrEmpty(currToken) Then
            Return Nothing
        End If

        'Update the status (just in case) and send the fax
        Me.lblStatusMessage.Text = "Sending Fax, please wait..."
        ' Repaints the status label before the blocking FaxSend call; without this, the "please
        ' wait" text would not show until the call returned.
        Me.Update()
        Application.DoEvents()

        'attempt to send the fax
        Try
            ' The arguments are positional, so their order must match FaxSend's parameters.
            ' Checkbox states go as "Y" or "N", the same codes FaxDialog_Load reads back from
            ' FaxGetDefaults.
            Dim faxResult As FaxSendResult = api.FaxSend(currToken, remotePath, Me.txtFaxNumber.Text, Me.txtName.Text, _
                Me.txtCompanyName.Text, Me.txtEmail.Text, Me.txtAlternateNumber.Text, Me.txtVoiceNumber.Text, _
                Me.txtCoverMessage.Text, Me.txtSenderName.Text, Me.txtSenderVoice.Text, Me.txtSenderFax.Text, _
                Me.txtSenderEmail.Text, Me.txtSenderCompany.Text, Me.cmbCoverSensitivity.Text, _
                Me.txtCoverReference.Text, IIf(Me.btnSaveSentFax.Checked, "Y", "N"), _
                IIf(Me.btnSaveAsDefaultCover.Checked, "Y", "N"), IIf(Me.btnSaveASDefaultRecipient.Checked, "Y", "N"), _
                IIf(Me.btnSenderSaveAsDefaultSender.Checked, "Y", "N"), IIf(Me.btnCoverSendSheet.Checked, "Y", "N"), _
                Me.txtCoverSubject.Text)

            ' An empty or Nothing ErrorMessage counts as success.
            If String.IsNullOrEmpty(faxResult.ErrorMessage) Then
                Me.lblStatusMessage.Text = "Fax has been sent successfully!"
                Me.Update()
                Application.DoEvents()
            Else
                MessageBox.Show(faxResult.ErrorMessage, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.lblStatusMessage.Text = String.Empty
                'just in case...
                bRetVal = False

            End If
        Catch e As Exception
            MessageBox.Show(e.Message, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            bRetVal = False
        End Try

        Return bRetVal

    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelFax.Click
        Me.Close()
    End Sub

    Private Sub btnSendFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendFax.Click
        ' Closes only on success, so after a failure the user keeps the entered data and can try
        ' again.
        Dim bRetVal As Boolean = SendFax(Me.txtSelectFile.Text)
        If bRetVal Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the remote folder browser with folder creation turned off and copies the chosen path
    ''' into the file box only on OK. The browser is disposed either way.
    ''' </summary>
    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim doc As New BrowseRemoteFolder(True)
        doc.AllowCreateFolder = False
        Me.Cursor = Cursors.WaitCursor

        If (doc.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Me.txtSelectFile.Text = doc.SelectedPath
        End If

        doc.Dispose()
        doc = Nothing
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub FaxDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim api As New MELRATO()

        Dim currToken As String = FAGlobalStore.VerifyCurrentToken()
        ' Without a token no defaults can be fetched, so the form closes during load.
        If String.IsNullOrEmpty(currToken) Then
            Me.Close()
            Exit Sub
        End If

        Dim faxDefaults As FaxDefaultsResult = api.FaxGetDefaults(currToken)
        Me.txtName.Text = faxDefaults.RecipientNames
        Me.txtFaxNumber.Text = faxDefaults.RecipientFaxNumbers
        Me.txtEmail.Text = faxDefaults.RecipientEmailAddresses
        Me.txtCompanyName.Text = faxDefaults.RecipientCompanyName
        Me.txtVoiceNumber.Text = faxDefaults.RecipientVoiceNumber
        Me.txtAlternateNumber.Text = faxDefaults.RecipientAlternateFaxNumber
        ' "Y" checks a box; any other value, including an empty one, leaves it unchecked.
        Me.btnSaveASDefaultRecipient.Checked = (faxDefaults.SaveRecipientAsDefault = "Y")
        Me.btnSaveSentFax.Checked = (faxDefaults.SaveSentFaxes = "Y")
        Me.btnCoverSendSheet.Checked = (faxDefaults.UseACoverPage = "Y")
        Me.txtCoverSubject.Text = faxDefaults.CoverPageSubject
        Me.txtCoverMessage.Text = faxDefaults.RecipientCoverSheet
        Me.btnSaveAsDefaultCover.Checked = (faxDefaults.SaveCoverPageAsDefault = "Y")
        Me.cmbCoverSensitivity.Text = faxDefaults.FaxSensitivityCode
        Me.txtCoverReference.Text = faxDefaults.FaxReferenceNumber
        Me.txtSenderName.Text = faxDefaults.SendersName
        Me.txtSenderEmail.Text = faxDefaults.SendersEmailAddress
        Me.txtSenderVoice.Text = faxDefaults.SendersVoiceNumber
        Me.txtSenderFax.Text = faxDefaults.SendersFaxNumber
        Me.txtSenderCompany.Text = faxDefaults.SendersCompanyName
        Me.btnSenderSaveAsDefaultSender.Checked = (faxDefaults.SaveSenderAsDefault = "Y")
        Me.lblStatusMessage.Text = String.Empty
        ' Applies cover sheet visibility explicitly, because CheckedChanged does not fire when the
        ' loaded value equals the current one.
        UpdateCoverSheet()
    End Sub

    Public Sub New(ByVal remotePath As String)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Set after InitializeComponent, which creates the text box. Load does not overwrite this
        ' field, so the passed path is what Send uses unless the user changes it.
        txtSelectFile.Text = remotePath

    End Sub

    Private Sub btnCoverSendSheet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCoverSendSheet.CheckedChanged
        UpdateCoverSheet()
    End Sub
    ''' <summary>
    ''' Shows or hides every cover sheet field and label together from one checkbox. Hidden fields
    ''' keep their text, and SendFax still sends it.
    ''' </summary>
    Private Sub UpdateCoverSheet()
        Me.txtCoverSubject.Visible = Me.btnCoverSendSheet.Checked
        Me.txtCoverMessage.Visible = Me.btnCoverSendSheet.Checked
        Me.btnSaveAsDefaultCover.Visible = Me.btnCoverSendSheet.Checked
        Me.cmbCoverSensitivity.Visible = Me.btnCoverSendSheet.Checked
        Me.txtCoverReference.Visible = Me.btnCoverSendSheet.Checked
        Me.lblSubject.Visible = Me.btnCoverSendSheet.Checked
        Me.lblMessage.Visible = Me.btnCoverSendSheet.Checked
        Me.lblSensitivity.Visible = Me.btnCoverSendSheet.Checked
        Me.lblReference.Visible = Me.btnCoverSendSheet.Checked

    End Sub
#End Region

End Class
