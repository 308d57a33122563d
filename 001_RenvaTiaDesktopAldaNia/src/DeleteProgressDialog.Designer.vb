<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeleteProgressDialog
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
        Me.animationPictureBox = New System.Windows.Forms.PictureBox
        Me.FileNameLabel = New System.Windows.Forms.Label
        Me.PathLabel = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.CancelOperationlButton = New System.Windows.Forms.Button
        Me.TimeRemaingingLabel = New System.Windows.Forms.Label
        CType(Me.animationPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'animationPictureBox
        '
        Me.animationPictureBox.Image = My.Resources.Resources.FILEDELR_16
        Me.animationPictureBox.Location = New System.Drawing.Point(12, 12)
        Me.animationPictureBox.Name = "animationPictureBox"
        Me.animationPictureBox.Size = New System.Drawing.Size(304, 60)
        Me.animationPictureBox.TabIndex = 0
        Me.animationPictureBox.TabStop = False
        '
        'FileNameLabel
        '
        Me.FileNameLabel.AutoSize = True
        Me.FileNameLabel.Location = New System.Drawing.Point(9, 75)
        Me.FileNameLabel.Name = "FileNameLabel"
        Me.FileNameLabel.Size = New System.Drawing.Size(39, 13)
        Me.FileNameLabel.TabIndex = 1
        Me.FileNameLabel.Text = "Label1"
        '
        'PathLabel
        '
        Me.PathLabel.AutoSize = True
        Me.PathLabel.Location = New System.Drawing.Point(9, 93)
        Me.PathLabel.Name = "PathLabel"
        Me.PathLabel.Size = New System.Drawing.Size(39, 13)
        Me.PathLabel.TabIndex = 2
        Me.PathLabel.Text = "Label2"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(12, 113)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(304, 15)
        Me.ProgressBar.TabIndex = 3
        '
        'CancelOperationlButton
        '
        Me.CancelOperationlButton.Location = New System.Drawing.Point(322, 113)
        Me.CancelOperationlButton.Name = "CancelOperationlButton"
        Me.CancelOperationlButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelOperationlButton.TabIndex = 4
        Me.CancelOperationlButton.Text = "Cancel"
        Me.CancelOperationlButton.UseVisualStyleBackColor = True
        '
        'TimeRemaingingLabel
        '
        Me.TimeRemaingingLabel.AutoSize = True
        Me.TimeRemaingingLabel.Location = New System.Drawing.Point(9, 135)
        Me.TimeRemaingingLabel.Name = "TimeRemaingingLabel"
        Me.TimeRemaingingLabel.Size = New System.Drawing.Size(39, 13)
        Me.TimeRemaingingLabel.TabIndex = 5
        Me.TimeRemaingingLabel.Text = "Label3"
        '
        'DeleteProgressDialog
        '
        Me.AcceptButton = Me.CancelOperationlButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 156)
        Me.Controls.Add(Me.TimeRemaingingLabel)
        Me.Controls.Add(Me.CancelOperationlButton)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.PathLabel)
        Me.Controls.Add(Me.FileNameLabel)
        Me.Controls.Add(Me.animationPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DeleteProgressDialog"
        Me.Text = "Deleting files"
        Me.TopMost = True
        CType(Me.animationPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents animationPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents FileNameLabel As System.Windows.Forms.Label
    Private WithEvents PathLabel As System.Windows.Forms.Label
    Private WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Private WithEvents CancelOperationlButton As System.Windows.Forms.Button
    Private WithEvents TimeRemaingingLabel As System.Windows.Forms.Label
End Class
