<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UploadActionDialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblAction = New System.Windows.Forms.Label
        Me.rbtnUpload = New System.Windows.Forms.RadioButton
        Me.rbtnGetLink = New System.Windows.Forms.RadioButton
        Me.rbtnSendLink = New System.Windows.Forms.RadioButton
        Me.rbtnFax = New System.Windows.Forms.RadioButton
        Me.chkRemember = New System.Windows.Forms.CheckBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        Me.lblAction.Location = New System.Drawing.Point(12, 12)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.TabIndex = 0
        Me.lblAction.Text = "What do you want to do with this item?"
        '
        'rbtnUpload
        '
        Me.rbtnUpload.AutoSize = True
        Me.rbtnUpload.Checked = True
        Me.rbtnUpload.Location = New System.Drawing.Point(24, 36)
        Me.rbtnUpload.Name = "rbtnUpload"
        Me.rbtnUpload.TabIndex = 1
        Me.rbtnUpload.TabStop = True
        Me.rbtnUpload.Text = "Upload Files/Folders"
        '
        'rbtnGetLink
        '
        Me.rbtnGetLink.AutoSize = True
        Me.rbtnGetLink.Location = New System.Drawing.Point(24, 60)
        Me.rbtnGetLink.Name = "rbtnGetLink"
        Me.rbtnGetLink.TabIndex = 2
        Me.rbtnGetLink.Text = "Create a Web Link to Files"
        '
        'rbtnSendLink
        '
        Me.rbtnSendLink.AutoSize = True
        Me.rbtnSendLink.Location = New System.Drawing.Point(24, 84)
        Me.rbtnSendLink.Name = "rbtnSendLink"
        Me.rbtnSendLink.TabIndex = 3
        Me.rbtnSendLink.Text = "Email a Web Link to Files"
        '
        'rbtnFax
        '
        Me.rbtnFax.AutoSize = True
        Me.rbtnFax.Location = New System.Drawing.Point(24, 108)
        Me.rbtnFax.Name = "rbtnFax"
        Me.rbtnFax.TabIndex = 4
        Me.rbtnFax.Text = "Send Fax"
        '
        'chkRemember
        '
        Me.chkRemember.AutoSize = True
        Me.chkRemember.Location = New System.Drawing.Point(12, 140)
        Me.chkRemember.Name = "chkRemember"
        Me.chkRemember.TabIndex = 5
        Me.chkRemember.Text = "Remember my choice and don't ask again"
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(146, 170)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(227, 170)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'UploadActionDialog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(314, 205)
        Me.Controls.Add(Me.lblAction)
        Me.Controls.Add(Me.rbtnUpload)
        Me.Controls.Add(Me.rbtnGetLink)
        Me.Controls.Add(Me.rbtnSendLink)
        Me.Controls.Add(Me.rbtnFax)
        Me.Controls.Add(Me.chkRemember)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UploadActionDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AldaNia"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lblAction As System.Windows.Forms.Label
    Private WithEvents rbtnUpload As System.Windows.Forms.RadioButton
    Private WithEvents rbtnGetLink As System.Windows.Forms.RadioButton
    Private WithEvents rbtnSendLink As System.Windows.Forms.RadioButton
    Private WithEvents rbtnFax As System.Windows.Forms.RadioButton
    Private WithEvents chkRemember As System.Windows.Forms.CheckBox
    Private WithEvents btnOk As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
End Class
