<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ThreeDLine
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.Name = "ThreeDLine"
        Me.Size = New System.Drawing.Size(150, 16)

    End Sub
End Class
