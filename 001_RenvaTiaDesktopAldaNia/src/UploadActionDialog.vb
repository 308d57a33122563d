''' <summary>
''' Asks which action to run on dropped or pasted files. OK also stores the "Remember Upload Action"
''' setting, which lets later drops of the session reuse the choice without asking.
''' </summary>
Public Class UploadActionDialog

    Public Sub New(ByVal multipleItems As Boolean, ByVal useDefaults As Boolean)
        Me.InitializeComponent()
        If multipleItems Then
            lblAction.Text = "What do you want to do with these items?"
        End If
        chkRemember.Checked = useDefaults Or FAGlobalStore.SettingsStore.RememberUploadAction
    End Sub

    Public ReadOnly Property UploadMode() As TransferType
        Get
            If rbtnGetLink.Checked Then Return TransferType.GetLink
            If rbtnSendLink.Checked Then Return TransferType.SendLink
            If rbtnFax.Checked Then Return TransferType.SendFax
            Return TransferType.StandardUpload
        End Get
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        FAGlobalStore.SettingsStore.RememberUploadAction = chkRemember.Checked
    End Sub

End Class
