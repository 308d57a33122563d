<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAStartupWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FAStartupWizard))
        Me.FAFirstRunWizard = New MivaVik.WizardTemplate
        Me.tbWelcomePage = New MivaVik.WizardPage
        Me.lblWelcomeText = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tbLicensePage = New MivaVik.WizardPage
        Me.rbtnDenyLicense = New System.Windows.Forms.RadioButton
        Me.rbtnAcceptLicense = New System.Windows.Forms.RadioButton
        Me.txtLicenseText = New System.Windows.Forms.TextBox
        Me.tbLoginPage = New MivaVik.WizardPage
        Me.newAccountLinkLabel = New System.Windows.Forms.LinkLabel
        Me.lblLoginStatus = New System.Windows.Forms.Label
        Me.btnLogin = New System.Windows.Forms.Button
        Me.secureLoginPictureBox = New System.Windows.Forms.PictureBox
        Me.chRememberUserNameAndPassword = New System.Windows.Forms.CheckBox
        Me.chRememberUserName = New System.Windows.Forms.CheckBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.tbStartupOptions = New MivaVik.WizardPage
        Me.btnMapDrive = New System.Windows.Forms.CheckBox
        Me.btnLaunchOnLogin = New System.Windows.Forms.CheckBox
        Me.btnCheckNewVersion = New System.Windows.Forms.CheckBox
        Me.FAFirstRunWizard.SuspendLayout()
        Me.tbWelcomePage.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbLicensePage.SuspendLayout()
        Me.tbLoginPage.SuspendLayout()
        CType(Me.secureLoginPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbStartupOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'FAFirstRunWizard
        '
        Me.FAFirstRunWizard.BannerImage = Nothing
        Me.FAFirstRunWizard.Controls.Add(Me.tbWelcomePage)
        Me.FAFirstRunWizard.Controls.Add(Me.tbLicensePage)
        Me.FAFirstRunWizard.Controls.Add(Me.tbLoginPage)
        Me.FAFirstRunWizard.Controls.Add(Me.tbStartupOptions)
        Me.FAFirstRunWizard.Location = New System.Drawing.Point(-3, 0)
        Me.FAFirstRunWizard.Name = "FAFirstRunWizard"
        Me.FAFirstRunWizard.Pages.Add(Me.tbWelcomePage)
        Me.FAFirstRunWizard.Pages.Add(Me.tbLicensePage)
        Me.FAFirstRunWizard.Pages.Add(Me.tbLoginPage)
        Me.FAFirstRunWizard.Pages.Add(Me.tbStartupOptions)
        Me.FAFirstRunWizard.Size = New System.Drawing.Size(536, 341)
        Me.FAFirstRunWizard.StartItemIndex = 0
        Me.FAFirstRunWizard.TabIndex = 0
        '
        'tbWelcomePage
        '
        Me.tbWelcomePage.Controls.Add(Me.lblWelcomeText)
        Me.tbWelcomePage.Controls.Add(Me.PictureBox1)
        Me.tbWelcomePage.HasCancelButton = True
        Me.tbWelcomePage.HasFinishButton = False
        Me.tbWelcomePage.HasNextButton = True
        Me.tbWelcomePage.HasPreviousButton = True
        Me.tbWelcomePage.HeaderCaption = "Welcome Page"
        Me.tbWelcomePage.Location = New System.Drawing.Point(0, 0)
        Me.tbWelcomePage.Name = "tbWelcomePage"
        Me.tbWelcomePage.PageStyle = MivaVik.PageStyle.Welcome
        Me.tbWelcomePage.Size = New System.Drawing.Size(536, 301)
        Me.tbWelcomePage.SubHeaderCaption = "Welcome Page"
        Me.tbWelcomePage.TabIndex = 4
        '
        'lblWelcomeText
        '
        Me.lblWelcomeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcomeText.Location = New System.Drawing.Point(175, 87)
        Me.lblWelcomeText.Name = "lblWelcomeText"
        Me.lblWelcomeText.Size = New System.Drawing.Size(341, 91)
        Me.lblWelcomeText.TabIndex = 1
        Me.lblWelcomeText.Text = "Welcome to the RenvaTia Desktop " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "First Run Wizard" & _
            "!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click N" & _
            "ext to set your Automatic Login and Startup preferences."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.AldaNia_Logo2
        Me.PictureBox1.Location = New System.Drawing.Point(3, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(166, 301)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'tbLicensePage
        '
        Me.tbLicensePage.Controls.Add(Me.rbtnDenyLicense)
        Me.tbLicensePage.Controls.Add(Me.rbtnAcceptLicense)
        Me.tbLicensePage.Controls.Add(Me.txtLicenseText)
        Me.tbLicensePage.HasCancelButton = True
        Me.tbLicensePage.HasFinishButton = False
        Me.tbLicensePage.HasNextButton = False
        Me.tbLicensePage.HasPreviousButton = False
        Me.tbLicensePage.HeaderCaption = "RenvaTia Desktop License Agreement"
        Me.tbLicensePage.Location = New System.Drawing.Point(0, 56)
        Me.tbLicensePage.Name = "tbLicensePage"
        Me.tbLicensePage.PageStyle = MivaVik.PageStyle.Normal
        Me.tbLicensePage.Size = New System.Drawing.Size(536, 245)
        Me.tbLicensePage.SubHeaderCaption = ""
        Me.tbLicensePage.TabIndex = 8
        '
        'rbtnDenyLicense
        '
        Me.rbtnDenyLicense.AutoSize = True
        Me.rbtnDenyLicense.Location = New System.Drawing.Point(33, 218)
        Me.rbtnDenyLicense.Name = "rbtnDenyLicense"
        Me.rbtnDenyLicense.Size = New System.Drawing.Size(204, 17)
        Me.rbtnDenyLicense.TabIndex = 2
        Me.rbtnDenyLicense.TabStop = True
        Me.rbtnDenyLicense.Text = "I do not accept the license agreement"
        Me.rbtnDenyLicense.UseVisualStyleBackColor = True
        '
        'rbtnAcceptLicense
        '
        Me.rbtnAcceptLicense.AutoSize = True
        Me.rbtnAcceptLicense.Location = New System.Drawing.Point(33, 196)
        Me.rbtnAcceptLicense.Name = "rbtnAcceptLicense"
        Me.rbtnAcceptLicense.Size = New System.Drawing.Size(171, 17)
        Me.rbtnAcceptLicense.TabIndex = 1
        Me.rbtnAcceptLicense.TabStop = True
        Me.rbtnAcceptLicense.Text = "I accept the license agreement"
        Me.rbtnAcceptLicense.UseVisualStyleBackColor = True
        '
        'txtLicenseText
        '
        Me.txtLicenseText.Location = New System.Drawing.Point(33, 16)
        Me.txtLicenseText.Multiline = True
        Me.txtLicenseText.Name = "txtLicenseText"
        Me.txtLicenseText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLicenseText.Size = New System.Drawing.Size(468, 167)
        Me.txtLicenseText.TabIndex = 0
        Me.txtLicenseText.Text = "license text goes here..."
        '
        'tbLoginPage
        '
        Me.tbLoginPage.Controls.Add(Me.newAccountLinkLabel)
        Me.tbLoginPage.Controls.Add(Me.lblLoginStatus)
        Me.tbLoginPage.Controls.Add(Me.btnLogin)
        Me.tbLoginPage.Controls.Add(Me.secureLoginPictureBox)
        Me.tbLoginPage.Controls.Add(Me.chRememberUserNameAndPassword)
        Me.tbLoginPage.Controls.Add(Me.chRememberUserName)
        Me.tbLoginPage.Controls.Add(Me.txtPassword)
        Me.tbLoginPage.Controls.Add(Me.txtUserName)
        Me.tbLoginPage.Controls.Add(Me.lblPassword)
        Me.tbLoginPage.Controls.Add(Me.lblUserName)
        Me.tbLoginPage.HasCancelButton = True
        Me.tbLoginPage.HasFinishButton = False
        Me.tbLoginPage.HasNextButton = False
        Me.tbLoginPage.HasPreviousButton = False
        Me.tbLoginPage.HeaderCaption = "RenvaTia Desktop Login"
        Me.tbLoginPage.Location = New System.Drawing.Point(0, 56)
        Me.tbLoginPage.Name = "tbLoginPage"
        Me.tbLoginPage.PageStyle = MivaVik.PageStyle.Normal
        Me.tbLoginPage.Size = New System.Drawing.Size(536, 245)
        Me.tbLoginPage.SubHeaderCaption = "Please enter your login credentials"
        Me.tbLoginPage.TabIndex = 9
        '
        'newAccountLinkLabel
        '
        Me.newAccountLinkLabel.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.bulb
        Me.newAccountLinkLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.newAccountLinkLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.newAccountLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.newAccountLinkLabel.LinkColor = System.Drawing.Color.SteelBlue
        Me.newAccountLinkLabel.Location = New System.Drawing.Point(55, 186)
        Me.newAccountLinkLabel.Name = "newAccountLinkLabel"
        Me.newAccountLinkLabel.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.newAccountLinkLabel.Size = New System.Drawing.Size(94, 20)
        Me.newAccountLinkLabel.TabIndex = 33
        Me.newAccountLinkLabel.TabStop = True
        Me.newAccountLinkLabel.Text = "New Account"
        Me.newAccountLinkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.newAccountLinkLabel.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblLoginStatus
        '
        Me.lblLoginStatus.AutoSize = True
        Me.lblLoginStatus.Location = New System.Drawing.Point(226, 218)
        Me.lblLoginStatus.Name = "lblLoginStatus"
        Me.lblLoginStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblLoginStatus.TabIndex = 32
        '
        'btnLogin
        '
        Me.btnLogin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogin.Location = New System.Drawing.Point(229, 183)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(204, 23)
        Me.btnLogin.TabIndex = 31
        Me.btnLogin.Text = "Login to RenvaTia"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'secureLoginPictureBox
        '
        Me.secureLoginPictureBox.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.SecureLogin
        Me.secureLoginPictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.secureLoginPictureBox.Location = New System.Drawing.Point(58, 44)
        Me.secureLoginPictureBox.Name = "secureLoginPictureBox"
        Me.secureLoginPictureBox.Size = New System.Drawing.Size(120, 118)
        Me.secureLoginPictureBox.TabIndex = 30
        Me.secureLoginPictureBox.TabStop = False
        '
        'chRememberUserNameAndPassword
        '
        Me.chRememberUserNameAndPassword.AutoSize = True
        Me.chRememberUserNameAndPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chRememberUserNameAndPassword.Location = New System.Drawing.Point(229, 149)
        Me.chRememberUserNameAndPassword.Name = "chRememberUserNameAndPassword"
        Me.chRememberUserNameAndPassword.Size = New System.Drawing.Size(125, 17)
        Me.chRememberUserNameAndPassword.TabIndex = 29
        Me.chRememberUserNameAndPassword.Text = "Remember password"
        Me.chRememberUserNameAndPassword.UseVisualStyleBackColor = True
        '
        'chRememberUserName
        '
        Me.chRememberUserName.AutoSize = True
        Me.chRememberUserName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chRememberUserName.Location = New System.Drawing.Point(229, 126)
        Me.chRememberUserName.Name = "chRememberUserName"
        Me.chRememberUserName.Size = New System.Drawing.Size(126, 17)
        Me.chRememberUserName.TabIndex = 28
        Me.chRememberUserName.Text = "Remember username"
        Me.chRememberUserName.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(229, 99)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(179, 20)
        Me.txtPassword.TabIndex = 27
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Location = New System.Drawing.Point(229, 60)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(179, 20)
        Me.txtUserName.TabIndex = 25
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPassword.Location = New System.Drawing.Point(226, 83)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 26
        Me.lblPassword.Text = "Password:"
        '
        'lblUserName
        '
        Me.lblUserName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUserName.Location = New System.Drawing.Point(226, 44)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(58, 13)
        Me.lblUserName.TabIndex = 24
        Me.lblUserName.Text = "Username:"
        '
        'tbStartupOptions
        '
        Me.tbStartupOptions.Controls.Add(Me.btnMapDrive)
        Me.tbStartupOptions.Controls.Add(Me.btnLaunchOnLogin)
        Me.tbStartupOptions.Controls.Add(Me.btnCheckNewVersion)
        Me.tbStartupOptions.HasCancelButton = True
        Me.tbStartupOptions.HasFinishButton = False
        Me.tbStartupOptions.HasNextButton = False
        Me.tbStartupOptions.HasPreviousButton = False
        Me.tbStartupOptions.HeaderCaption = "Startup Options"
        Me.tbStartupOptions.Location = New System.Drawing.Point(0, 56)
        Me.tbStartupOptions.Name = "tbStartupOptions"
        Me.tbStartupOptions.PageStyle = MivaVik.PageStyle.Normal
        Me.tbStartupOptions.Size = New System.Drawing.Size(536, 245)
        Me.tbStartupOptions.SubHeaderCaption = ""
        Me.tbStartupOptions.TabIndex = 10
        '
        'btnMapDrive
        '
        Me.btnMapDrive.AutoSize = True
        Me.btnMapDrive.Location = New System.Drawing.Point(111, 129)
        Me.btnMapDrive.Name = "btnMapDrive"
        Me.btnMapDrive.Size = New System.Drawing.Size(251, 17)
        Me.btnMapDrive.TabIndex = 2
        Me.btnMapDrive.Text = "Automatically Map a Drive Letter to My Account"
        Me.btnMapDrive.UseVisualStyleBackColor = True
        '
        'btnLaunchOnLogin
        '
        Me.btnLaunchOnLogin.AutoSize = True
        Me.btnLaunchOnLogin.Checked = True
        Me.btnLaunchOnLogin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnLaunchOnLogin.Location = New System.Drawing.Point(111, 87)
        Me.btnLaunchOnLogin.Name = "btnLaunchOnLogin"
        Me.btnLaunchOnLogin.Size = New System.Drawing.Size(320, 17)
        Me.btnLaunchOnLogin.TabIndex = 0
        Me.btnLaunchOnLogin.Text = "Start RenvaTia Desktop automatically on Windows Login"
        Me.btnLaunchOnLogin.UseVisualStyleBackColor = True
        '
        'btnCheckNewVersion
        '
        Me.btnCheckNewVersion.AutoSize = True
        Me.btnCheckNewVersion.Location = New System.Drawing.Point(42, 218)
        Me.btnCheckNewVersion.Name = "btnCheckNewVersion"
        Me.btnCheckNewVersion.Size = New System.Drawing.Size(267, 17)
        Me.btnCheckNewVersion.TabIndex = 1
        Me.btnCheckNewVersion.Text = "Check for newer version of RenvaTia Desktop"
        Me.btnCheckNewVersion.UseVisualStyleBackColor = True
        Me.btnCheckNewVersion.Visible = False
        '
        'FAStartupWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(530, 341)
        Me.Controls.Add(Me.FAFirstRunWizard)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FAStartupWizard"
        Me.Text = "FAStartupWizard"
        Me.FAFirstRunWizard.ResumeLayout(False)
        Me.tbWelcomePage.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbLicensePage.ResumeLayout(False)
        Me.tbLicensePage.PerformLayout()
        Me.tbLoginPage.ResumeLayout(False)
        Me.tbLoginPage.PerformLayout()
        CType(Me.secureLoginPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbStartupOptions.ResumeLayout(False)
        Me.tbStartupOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FAFirstRunWizard As MivaVik.WizardTemplate
    Friend WithEvents tbWelcomePage As MivaVik.WizardPage
    Friend WithEvents lblWelcomeText As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tbStartupOptions As MivaVik.WizardPage
    Friend WithEvents btnCheckNewVersion As System.Windows.Forms.CheckBox
    Friend WithEvents btnLaunchOnLogin As System.Windows.Forms.CheckBox
    Friend WithEvents tbLicensePage As MivaVik.WizardPage
    Friend WithEvents rbtnDenyLicense As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAcceptLicense As System.Windows.Forms.RadioButton
    Friend WithEvents txtLicenseText As System.Windows.Forms.TextBox
    Friend WithEvents tbLoginPage As MivaVik.WizardPage
    Friend WithEvents secureLoginPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents chRememberUserNameAndPassword As System.Windows.Forms.CheckBox
    Friend WithEvents chRememberUserName As System.Windows.Forms.CheckBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents btnMapDrive As System.Windows.Forms.CheckBox
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents lblLoginStatus As System.Windows.Forms.Label
    Friend WithEvents newAccountLinkLabel As System.Windows.Forms.LinkLabel
End Class
