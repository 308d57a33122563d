Imports MivaVik

''' <summary>
''' First-run wizard: welcome, licence, login, then startup options saved as settings on Finish.
''' </summary>
Public Class FAStartupWizard

    Private _userName As String = String.Empty
    Private _passwd As String = String.Empty
    Private _token As String = String.Empty
    Private _isFirstRun As Boolean = False

    Private Sub FAFirstRunWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAFirstRunWizard.Load
        Dim settings As RenvaTia.Desktop.AlneTro.SettingsStore = RenvaTia.Desktop.AlneTro.FAGlobalStore.SettingsStore
        ' Starts from the stored setting, overriding the designer default of checked.
        btnLaunchOnLogin.Checked = settings.LaunchApplicationAutomatically
    End Sub

    Private Sub tbWelcomePage_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub rbtnDenyLicense_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDenyLicense.CheckedChanged

        ' Checking accept unchecks deny and fires this handler too, so it alone keeps Next enabled
        ' only while accept is selected.
        tbLicensePage.HasNextButton = rbtnAcceptLicense.Checked

    End Sub

    Private Sub rbtnAcceptLicense_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        tbLicensePage.HasNextButton = rbtnAcceptLicense.Checked

    End Sub

    Private Sub FAFirstRunWizard_CancelClick() Handles FAFirstRunWizard.CancelClick

        Me.Close()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub FAFirstRunWizard_FinishClick() Handles FAFirstRunWizard.FinishClick

        'save our initial application preferences
        Dim settings As RenvaTia.Desktop.AlneTro.SettingsStore = RenvaTia.Desktop.AlneTro.FAGlobalStore.SettingsStore
        ' These have no visible control and are always turned on.
        settings.CheckForNewVersion = True
        settings.InstallFAContextMenu = True
        settings.LaunchApplicationAutomatically = btnLaunchOnLogin.Checked
        ' A hidden box counts as off even if checked.
        settings.MapNetworkDrive = btnMapDrive.Visible And btnMapDrive.Checked

        ' deal with creating the startup link here...
        PreferencesDialog.HandleStartupLink(True)

        ' Closed only now: closing a modal wizard hides its pages at once, and the hidden drive
        ' box would then read as off.
        Me.Close()
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub FAFirstRunWizard_OnMoveNext(ByVal NextWizPanel As MivaVik.WizardPage) Handles FAFirstRunWizard.OnMoveNext

        'Put any code you want to execute each time the MoveNext Method is fired (ie the user clicks the Next button
        'booleans can be used to track whether code should fire, based on which panel you came from and which panel you are moving to

        If FAFirstRunWizard.CurrentPage Is tbLicensePage Then
            Dim licenseText As String = My.Resources.RENVATIA_DESKTOP_LICENSE
            txtLicenseText.Text = licenseText
            ' Each entry to the licence page resets to deny, so Next stays off until accept is
            ' chosen again.
            rbtnAcceptLicense.Checked = False
            rbtnDenyLicense.Checked = True
        End If

        If FAFirstRunWizard.CurrentPage Is tbLoginPage Then
            ' clear controls
            txtUserName.Text = String.Empty
            txtPassword.Text = String.Empty
            chRememberUserName.Checked = False
            chRememberUserNameAndPassword.Checked = False

            ' Next stays off until a login succeeds; Login stays off until both fields have text.
            tbLoginPage.HasNextButton = False
            btnLogin.Enabled = False

            ' Startup options is the last page, so it shows Finish instead of Next.
            tbStartupOptions.HasNextButton = False
            tbStartupOptions.HasFinishButton = True

            Dim os As OperatingSystem = Environment.OSVersion

            btnMapDrive.Checked = False

            ' The drive option is offered only when the password is remembered, the Windows major
            ' version is 6 or higher and WebDAV is enabled. The box was just cleared and the
            ' account is not known yet, so it is hidden here and decided again at the login.
            If chRememberUserNameAndPassword.Checked And os.Version.Major >= 6 And RenvaTia.Desktop.AlneTro.FAGlobalStore.gsWebdavEnabled Then
                btnMapDrive.Visible = True
            Else
                btnMapDrive.Visible = False
            End If
        End If


    End Sub


    Public Sub New(ByVal isFirstRun As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _isFirstRun = isFirstRun

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

        Dim token As String = String.Empty
        lblLoginStatus.Text = "Logging on, please wait..."
        Me.Cursor = Cursors.WaitCursor
        ' Lets the status text and wait cursor paint before the blocking login call.
        Me.Update()
        Application.DoEvents()

        Try
            token = RenvaTia.Desktop.AlneTro.FAGlobalStore.LoginToRenvaTia(txtUserName.Text, txtPassword.Text, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message, RenvaTia.Desktop.AlneTro.FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
        ' A non-empty return is the session token and means success; empty, or an exception, means
        ' failure.
        If Not String.IsNullOrEmpty(token) Then
            Dim key As Microsoft.Win32.RegistryKey
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\RenvaTia")
            If chRememberUserName.Checked Then

                Dim UserNameRegistryValue As String = RenvaTia.Desktop.AlneTro.FAGlobalStore.Encrypt(txtUserName.Text, RenvaTia.Desktop.AlneTro.FAGlobalStore.GetUserName())
                key.SetValue("User name", UserNameRegistryValue, Microsoft.Win32.RegistryValueKind.String)

                If chRememberUserNameAndPassword.Checked Then
                    Dim PasswordRegistryValue As String = ""
                    PasswordRegistryValue = RenvaTia.Desktop.AlneTro.FAGlobalStore.Encrypt(txtPassword.Text, RenvaTia.Desktop.AlneTro.FAGlobalStore.GetUserName())
                    key.SetValue("Password", PasswordRegistryValue, Microsoft.Win32.RegistryValueKind.String)
                Else
                    ' Clearing the box removes any stored password; False means no error if none
                    ' exists.
                    key.DeleteValue("Password", False)
                End If
            End If
            If Not key Is Nothing Then
                key.Close()
                key = Nothing
            End If

            ' The global store gets the credentials whatever the remember boxes say.
            RenvaTia.Desktop.AlneTro.FAGlobalStore.gsToken = token
            RenvaTia.Desktop.AlneTro.FAGlobalStore.gsUserName = txtUserName.Text
            RenvaTia.Desktop.AlneTro.FAGlobalStore.gsPassword = txtPassword.Text
            tbLoginPage.HasNextButton = True
            btnMapDrive.Visible = chRememberUserNameAndPassword.Checked And Environment.OSVersion.Version.Major >= 6 And RenvaTia.Desktop.AlneTro.FAGlobalStore.gsWebdavEnabled
            lblLoginStatus.Text = "Logon successful!"
        Else
            lblLoginStatus.Text = "Logon failed!"
        End If

        Me.Cursor = Cursors.Default
        Me.Update()
        Application.DoEvents()


        If Not String.IsNullOrEmpty(token) Then
            ' On Success goto next page
            FAFirstRunWizard.GotoPage(3)
            tbStartupOptions.HasNextButton = False
            tbStartupOptions.HasFinishButton = True
            Me.Update()
            Application.DoEvents()
        End If
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        btnLogin.Enabled = (Not String.IsNullOrEmpty(txtUserName.Text)) And (Not String.IsNullOrEmpty(txtPassword.Text))
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        btnLogin.Enabled = (Not String.IsNullOrEmpty(txtUserName.Text)) And (Not String.IsNullOrEmpty(txtPassword.Text))
    End Sub

    Private Sub chRememberUserNameAndPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chRememberUserNameAndPassword.CheckedChanged
        If chRememberUserNameAndPassword.Checked Then
            ' The password is saved only inside the username branch, so remembering it requires
            ' remembering the username.
            chRememberUserName.Checked = True
        End If
    End Sub

    Private Sub newAccountLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles newAccountLinkLabel.LinkClicked
        RenvaTia.Desktop.AlneTro.FAGlobalStore.OpenLocalFiles({My.Resources.FANewAccountURL})
    End Sub
End Class
