<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.lblUserName = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.chRememberUserName = New System.Windows.Forms.CheckBox
        Me.chRememberUserNameAndPassword = New System.Windows.Forms.CheckBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.renvaTiaHeaderPictureBox = New System.Windows.Forms.PictureBox
        Me.secureLoginPictureBox = New System.Windows.Forms.PictureBox
        Me.newAccountLinkLabel = New System.Windows.Forms.LinkLabel
        Me.renvaTiaLinkLabel = New System.Windows.Forms.LinkLabel
        CType(Me.renvaTiaHeaderPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.secureLoginPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'chRememberUserName
        '
        resources.ApplyResources(Me.chRememberUserName, "chRememberUserName")
        Me.chRememberUserName.Name = "chRememberUserName"
        Me.chRememberUserName.UseVisualStyleBackColor = True
        '
        'chRememberUserNameAndPassword
        '
        resources.ApplyResources(Me.chRememberUserNameAndPassword, "chRememberUserNameAndPassword")
        Me.chRememberUserNameAndPassword.Name = "chRememberUserNameAndPassword"
        Me.chRememberUserNameAndPassword.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'renvaTiaHeaderPictureBox
        '
        resources.ApplyResources(Me.renvaTiaHeaderPictureBox, "renvaTiaHeaderPictureBox")
        Me.renvaTiaHeaderPictureBox.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.AldaNia_TitleBar_Small
        Me.renvaTiaHeaderPictureBox.Name = "renvaTiaHeaderPictureBox"
        Me.renvaTiaHeaderPictureBox.TabStop = False
        '
        'secureLoginPictureBox
        '
        Me.secureLoginPictureBox.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.SecureLogin
        resources.ApplyResources(Me.secureLoginPictureBox, "secureLoginPictureBox")
        Me.secureLoginPictureBox.Name = "secureLoginPictureBox"
        Me.secureLoginPictureBox.TabStop = False
        '
        'newAccountLinkLabel
        '
        Me.newAccountLinkLabel.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.bulb
        resources.ApplyResources(Me.newAccountLinkLabel, "newAccountLinkLabel")
        Me.newAccountLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.newAccountLinkLabel.LinkColor = System.Drawing.Color.SteelBlue
        Me.newAccountLinkLabel.Name = "newAccountLinkLabel"
        Me.newAccountLinkLabel.TabStop = True
        Me.newAccountLinkLabel.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'renvaTiaLinkLabel
        '
        Me.renvaTiaLinkLabel.Image = Global.RenvaTia.Desktop.AldaNia.My.Resources.Resources.www
        resources.ApplyResources(Me.renvaTiaLinkLabel, "renvaTiaLinkLabel")
        Me.renvaTiaLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.renvaTiaLinkLabel.LinkColor = System.Drawing.Color.SteelBlue
        Me.renvaTiaLinkLabel.Name = "renvaTiaLinkLabel"
        Me.renvaTiaLinkLabel.TabStop = True
        Me.renvaTiaLinkLabel.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'LoginForm
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.renvaTiaHeaderPictureBox)
        Me.Controls.Add(Me.renvaTiaLinkLabel)
        Me.Controls.Add(Me.newAccountLinkLabel)
        Me.Controls.Add(Me.secureLoginPictureBox)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.chRememberUserNameAndPassword)
        Me.Controls.Add(Me.chRememberUserName)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblUserName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginForm"
        CType(Me.renvaTiaHeaderPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.secureLoginPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents chRememberUserName As CheckBox
    Friend WithEvents chRememberUserNameAndPassword As CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents renvaTiaHeaderPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents secureLoginPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents newAccountLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents renvaTiaLinkLabel As System.Windows.Forms.LinkLabel
End Class
