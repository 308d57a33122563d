' Shows a login dialog that collects a user name, a password and two remember choices, which the
' caller reads through the properties once the form closes with OK or Cancel. The OK button is
' enabled only while both text boxes hold text, and the remember-password box can be used only
' while remember-username is checked.
Imports RenvaTia.FAFile
Imports RenvaTia.FAFolder
Imports RenvaTia.WinOps

Public Class LoginForm

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' This repeats the checkbox handler's rule because StorePassword can be set True from code
        ' while StoreUserName is False.
        If Not chRememberUserName.Checked Then
            chRememberUserNameAndPassword.Checked = False
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Hiding the form and pumping pending messages before Close makes the dialog disappear at
        ' once, before the caller carries on after ShowDialog returns.
        Me.Visible = False
        Application.DoEvents()
        Me.Close()
    End Sub

    Public Property UserName() As String
        'Gets and sets the user name inside the text box.
        Get
            Return Me.txtUserName.Text
        End Get
        Set(ByVal value As String)
            Me.txtUserName.Text = value
        End Set
    End Property

    Public Property Password() As String
        'Gets and sets the password inside the text box.
        Get
            Return Me.txtPassword.Text
        End Get
        Set(ByVal value As String)
            Me.txtPassword.Text = value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Visible = False
        Application.DoEvents()
        Me.Close()
    End Sub

    Public Property StoreUserName() As Boolean
        'Gets or Sets whether the user wants to store the username or not.
        Get
            Return chRememberUserName.Checked
        End Get
        Set(ByVal value As Boolean)
            chRememberUserName.Checked = value
        End Set
    End Property

    Public Property StorePassword() As Boolean
        'Gets or Sets whether the user wants to store the password or not.
        Get
            Return chRememberUserNameAndPassword.Checked
        End Get
        Set(ByVal value As Boolean)
            chRememberUserNameAndPassword.Checked = value
        End Set
    End Property

    Private Sub chRememberUserName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chRememberUserName.CheckedChanged
        ' Disabling and clearing the box together keeps StorePassword from reporting True while
        ' StoreUserName is False.
        chRememberUserNameAndPassword.Enabled = chRememberUserName.Checked
        If Not chRememberUserName.Checked Then
            chRememberUserNameAndPassword.Checked = False
        End If
    End Sub

    Private Sub textBoxes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtPassword.TextChanged, txtUserName.TextChanged
        ' Both fields must be non-empty. For example, user "a" with an empty password disables OK,
        ' and AcceptButton is cleared so that pressing Enter does not submit.
        btnOk.Enabled = Not String.IsNullOrEmpty(Me.txtUserName.Text) And Not String.IsNullOrEmpty(Me.txtPassword.Text)
        If btnOk.Enabled Then
            Me.AcceptButton = btnOk
        Else
            Me.AcceptButton = Nothing
        End If
    End Sub

    Private Sub newAccountLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles newAccountLinkLabel.LinkClicked
        RenvaTia.Desktop.AlneTro.FAGlobalStore.OpenLocalFiles({My.Resources.FANewAccountURL})
    End Sub

    Private Sub renvaTiaLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles renvaTiaLinkLabel.LinkClicked
        RenvaTia.Desktop.AlneTro.FAGlobalStore.OpenLocalFiles({My.Resources.FAURLBase})
    End Sub

    Private Sub LoginForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title carries the version string, so each login prompt names the running build.
        Me.Text = "Login to RenvaTia (ver: " & AboutForm.VersionString() & ")"
    End Sub
End Class
