<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreferencesDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PreferencesDialog))
        Me.gbPreferences = New System.Windows.Forms.GroupBox()
        Me.chkMapDrive = New System.Windows.Forms.CheckBox()
        Me.txtDefaultPassword = New System.Windows.Forms.TextBox()
        Me.lblDefaultPassword = New System.Windows.Forms.Label()
        Me.chUseRemoteFolder = New System.Windows.Forms.CheckBox()
        Me.chCopyLinkToClipboard = New System.Windows.Forms.CheckBox()
        Me.chDisplayProgressWindow = New System.Windows.Forms.CheckBox()
        Me.chLaunchAtStartup = New System.Windows.Forms.CheckBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtRemoteFolder = New System.Windows.Forms.TextBox()
        Me.lblRemoteFolder = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.tabPageGeneral = New System.Windows.Forms.TabPage()
        Me.chkHasCheckboxes = New System.Windows.Forms.CheckBox()
        Me.gbPreferences.SuspendLayout()
        Me.tabControl.SuspendLayout()
        Me.tabPageGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbPreferences
        '
        Me.gbPreferences.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPreferences.Controls.Add(Me.chkHasCheckboxes)
        Me.gbPreferences.Controls.Add(Me.chkMapDrive)
        Me.gbPreferences.Controls.Add(Me.txtDefaultPassword)
        Me.gbPreferences.Controls.Add(Me.lblDefaultPassword)
        Me.gbPreferences.Controls.Add(Me.chUseRemoteFolder)
        Me.gbPreferences.Controls.Add(Me.chCopyLinkToClipboard)
        Me.gbPreferences.Controls.Add(Me.chDisplayProgressWindow)
        Me.gbPreferences.Controls.Add(Me.chLaunchAtStartup)
        Me.gbPreferences.Controls.Add(Me.btnBrowse)
        Me.gbPreferences.Controls.Add(Me.txtRemoteFolder)
        Me.gbPreferences.Controls.Add(Me.lblRemoteFolder)
        Me.gbPreferences.Location = New System.Drawing.Point(6, 7)
        Me.gbPreferences.Name = "gbPreferences"
        Me.gbPreferences.Size = New System.Drawing.Size(368, 367)
        Me.gbPreferences.TabIndex = 0
        Me.gbPreferences.TabStop = False
        Me.gbPreferences.Text = "Application Settings"
        '
        'chkMapDrive
        '
        Me.chkMapDrive.AutoSize = True
        Me.chkMapDrive.Location = New System.Drawing.Point(8, 282)
        Me.chkMapDrive.Name = "chkMapDrive"
        Me.chkMapDrive.Size = New System.Drawing.Size(251, 17)
        Me.chkMapDrive.TabIndex = 16
        Me.chkMapDrive.Text = "Automatically Map a Drive Letter to My Account"
        Me.chkMapDrive.UseVisualStyleBackColor = True
        '
        'txtDefaultPassword
        '
        Me.txtDefaultPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultPassword.Location = New System.Drawing.Point(174, 103)
        Me.txtDefaultPassword.Name = "txtDefaultPassword"
        Me.txtDefaultPassword.Size = New System.Drawing.Size(185, 20)
        Me.txtDefaultPassword.TabIndex = 12
        '
        'lblDefaultPassword
        '
        Me.lblDefaultPassword.AutoSize = True
        Me.lblDefaultPassword.Location = New System.Drawing.Point(5, 106)
        Me.lblDefaultPassword.Name = "lblDefaultPassword"
        Me.lblDefaultPassword.Size = New System.Drawing.Size(163, 13)
        Me.lblDefaultPassword.TabIndex = 11
        Me.lblDefaultPassword.Text = "Default FileShare Link Password:"
        '
        'chUseRemoteFolder
        '
        Me.chUseRemoteFolder.AutoSize = True
        Me.chUseRemoteFolder.Location = New System.Drawing.Point(8, 64)
        Me.chUseRemoteFolder.Name = "chUseRemoteFolder"
        Me.chUseRemoteFolder.Size = New System.Drawing.Size(181, 17)
        Me.chUseRemoteFolder.TabIndex = 10
        Me.chUseRemoteFolder.Text = "Use permanent destination folder"
        Me.chUseRemoteFolder.UseVisualStyleBackColor = True
        '
        'chCopyLinkToClipboard
        '
        Me.chCopyLinkToClipboard.AutoSize = True
        Me.chCopyLinkToClipboard.Location = New System.Drawing.Point(8, 196)
        Me.chCopyLinkToClipboard.Name = "chCopyLinkToClipboard"
        Me.chCopyLinkToClipboard.Size = New System.Drawing.Size(210, 17)
        Me.chCopyLinkToClipboard.TabIndex = 15
        Me.chCopyLinkToClipboard.Text = "Always copy FileShare link to Clipboard"
        Me.chCopyLinkToClipboard.UseVisualStyleBackColor = True
        '
        'chDisplayProgressWindow
        '
        Me.chDisplayProgressWindow.AutoSize = True
        Me.chDisplayProgressWindow.Location = New System.Drawing.Point(8, 173)
        Me.chDisplayProgressWindow.Name = "chDisplayProgressWindow"
        Me.chDisplayProgressWindow.Size = New System.Drawing.Size(142, 17)
        Me.chDisplayProgressWindow.TabIndex = 14
        Me.chDisplayProgressWindow.Text = "Display progress window"
        Me.chDisplayProgressWindow.UseVisualStyleBackColor = True
        '
        'chLaunchAtStartup
        '
        Me.chLaunchAtStartup.AutoSize = True
        Me.chLaunchAtStartup.Location = New System.Drawing.Point(8, 150)
        Me.chLaunchAtStartup.Name = "chLaunchAtStartup"
        Me.chLaunchAtStartup.Size = New System.Drawing.Size(258, 17)
        Me.chLaunchAtStartup.TabIndex = 13
        Me.chLaunchAtStartup.Text = "Start FA Desktop automatically on Windows login"
        Me.chLaunchAtStartup.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(230, 36)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(129, 23)
        Me.btnBrowse.TabIndex = 9
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtRemoteFolder
        '
        Me.txtRemoteFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemoteFolder.Location = New System.Drawing.Point(8, 38)
        Me.txtRemoteFolder.Name = "txtRemoteFolder"
        Me.txtRemoteFolder.Size = New System.Drawing.Size(216, 20)
        Me.txtRemoteFolder.TabIndex = 8
        '
        'lblRemoteFolder
        '
        Me.lblRemoteFolder.AutoSize = True
        Me.lblRemoteFolder.Location = New System.Drawing.Point(5, 22)
        Me.lblRemoteFolder.Name = "lblRemoteFolder"
        Me.lblRemoteFolder.Size = New System.Drawing.Size(170, 13)
        Me.lblRemoteFolder.TabIndex = 7
        Me.lblRemoteFolder.Text = "Use this setting now for all uploads"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(232, 417)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(313, 417)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tabControl
        '
        Me.tabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl.Controls.Add(Me.tabPageGeneral)
        Me.tabControl.Location = New System.Drawing.Point(5, 5)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(387, 406)
        Me.tabControl.TabIndex = 0
        '
        'tabPageGeneral
        '
        Me.tabPageGeneral.Controls.Add(Me.gbPreferences)
        Me.tabPageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabPageGeneral.Name = "tabPageGeneral"
        Me.tabPageGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageGeneral.Size = New System.Drawing.Size(379, 380)
        Me.tabPageGeneral.TabIndex = 0
        Me.tabPageGeneral.Text = "General"
        Me.tabPageGeneral.UseVisualStyleBackColor = True
        '
        'chkHasCheckboxes
        '
        Me.chkHasCheckboxes.AutoSize = True
        Me.chkHasCheckboxes.Location = New System.Drawing.Point(8, 219)
        Me.chkHasCheckboxes.Name = "chkHasCheckboxes"
        Me.chkHasCheckboxes.Size = New System.Drawing.Size(172, 17)
        Me.chkHasCheckboxes.TabIndex = 17
        Me.chkHasCheckboxes.Text = "FA Explorer Show Checkboxes"
        Me.chkHasCheckboxes.UseVisualStyleBackColor = True
        '
        'PreferencesDialog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 447)
        Me.Controls.Add(Me.tabControl)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PreferencesDialog"
        Me.Text = "RenvaTia Desktop Preferences"
        Me.gbPreferences.ResumeLayout(False)
        Me.gbPreferences.PerformLayout()
        Me.tabControl.ResumeLayout(False)
        Me.tabPageGeneral.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tabControl As System.Windows.Forms.TabControl
    Private WithEvents tabPageGeneral As System.Windows.Forms.TabPage
    Private WithEvents gbPreferences As System.Windows.Forms.GroupBox
    Private WithEvents chLaunchAtStartup As System.Windows.Forms.CheckBox
    Private WithEvents btnBrowse As System.Windows.Forms.Button
    Private WithEvents txtRemoteFolder As System.Windows.Forms.TextBox
    Private WithEvents lblRemoteFolder As System.Windows.Forms.Label
    Private WithEvents btnOk As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents chCopyLinkToClipboard As System.Windows.Forms.CheckBox
    Private WithEvents chDisplayProgressWindow As System.Windows.Forms.CheckBox
    Private WithEvents txtDefaultPassword As System.Windows.Forms.TextBox
    Private WithEvents chUseRemoteFolder As System.Windows.Forms.CheckBox
    Private WithEvents lblDefaultPassword As System.Windows.Forms.Label
    Private WithEvents chkMapDrive As System.Windows.Forms.CheckBox
    Private WithEvents chkHasCheckboxes As System.Windows.Forms.CheckBox
End Class
