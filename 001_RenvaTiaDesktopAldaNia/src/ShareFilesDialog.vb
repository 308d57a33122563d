' Collects comma-separated recipient addresses, a guest password and a message for a file share,
' and closes with OK once every address passes the application's email check. Both the OK and
' link-only buttons run SendFileShareLink, and _linkOnly records which one was used. Remembered
' values are loaded from the global settings store on construction and are saved or cleared there
' on success.
Imports System.Windows
Imports RenvaTia.Desktop.AlneTro

Public Class ShareFilesDialog

    ''' <summary>
    ''' Stays Nothing until SendFileShareLink runs, so EmailAddress can only be read after that.
    ''' </summary>
    Private _emailAddresses As List(Of String) = Nothing
    Private _linkOnly As Boolean = False
    Public Sub New()
        InitializeComponent()

        Dim settings As SettingsStore = FAGlobalStore.SettingsStore
        btnRememberSettings.Checked = settings.RememberShareFileSettings
        If btnRememberSettings.Checked Then
            txtGuestPasswd.Text = settings.DefaultFileSharePassword
            txtEmailAddress.Text = settings.DefaultFileShareEmailAddress
            txtRecipientMessage.Text = settings.DefaultFileShareEmailMessage
        End If
        settings = Nothing
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only the OK path requires text. The link-only button goes straight to SendFileShareLink,
        ' where empty text yields an empty list.
        If String.IsNullOrEmpty(txtEmailAddress.Text) Then
            Windows.Forms.MessageBox.Show("In order to send a fileshare link, an email address must be entered!")
            Exit Sub
        Else
            _linkOnly = False
            SendFileShareLink(False)
        End If
    End Sub

    Private Sub SendFileShareLink(ByVal isLinkOnly As Boolean)
        Dim emailAddr As String = txtEmailAddress.Text
        Dim emails() As String = emailAddr.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        Me._emailAddresses = New List(Of String)
        Dim email As String
        For i As Integer = 0 To (emails.Length - 1)
            email = emails(i).Trim()
            If (email.Length < 3) Then
                Continue For
            End If
            Dim isCheckValid = FAAppContext.CurrentContext.EmailAddressCheck(email)
            ' The first invalid address ends the method. The dialog stays open, settings are not
            ' written, and the list holds only the addresses accepted before it.
            If Not isCheckValid Then
                MessageBox.Show("""" + email + """ does not appear to be a valid email address!")
                Exit Sub
            Else
                Me._emailAddresses.Add(email)
            End If
        Next
        ' Unchecking remember erases the stored values instead of keeping the old ones.
        If btnRememberSettings.Checked Then
            With FAGlobalStore.SettingsStore
                .RememberShareFileSettings = btnRememberSettings.Checked
                .DefaultFileShareEmailMessage = txtRecipientMessage.Text
                .DefaultFileShareEmailAddress = txtEmailAddress.Text
                .DefaultFileSharePassword = txtGuestPasswd.Text
            End With
        Else
            With FAGlobalStore.SettingsStore
                .RememberShareFileSettings = False
                .DefaultFileShareEmailMessage = String.Empty
                .DefaultFileShareEmailAddress = String.Empty
                .DefaultFileSharePassword = String.Empty
            End With
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' The dialog is hidden and pending messages are processed before Close; Cancel uses the
        ' same sequence.
        Me.Visible = False
        Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Visible = False
        Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Public ReadOnly Property EmailAddress() As String
        Get
            Return String.Join(",", Me._emailAddresses.ToArray())
        End Get
    End Property

    Public ReadOnly Property GuestPassword() As String
        Get
            Return txtGuestPasswd.Text
        End Get
    End Property

    Public ReadOnly Property RecipientMessage() As String
        Get
            Return txtRecipientMessage.Text
        End Get
    End Property

    Public ReadOnly Property LinkOnly() As Boolean
        Get
            Return _linkOnly
        End Get
    End Property

    Private Sub btnCreateLinkOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateLinkOnly.Click
        _linkOnly = True
        SendFileShareLink(True)
    End Sub
End Class
