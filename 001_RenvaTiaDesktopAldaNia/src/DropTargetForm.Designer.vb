<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DropTargetForm
    Inherits ClippedForm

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
        Me.progressBar = New DropTargetProgressBar
        Me.SuspendLayout()
        '
        'progressBar (not added to Controls: it is drawn into the window's bitmap)
        '
        Me.progressBar.BackColor = System.Drawing.Color.White
        Me.progressBar.ForeColor = System.Drawing.Color.SteelBlue
        Me.progressBar.Name = "progressBar"
        '
        'DropTargetForm
        '
        Me.AllowDrop = True
        Me.Name = "DropTargetForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Desktop Uploader"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Private progressBar As DropTargetProgressBar
End Class
