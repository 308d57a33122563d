''' <summary>
''' Shows a 0–100 percentage as a bar: setting Value clamps it to that range, repaints the whole
''' control and raises ValueChanged, and OnPaint draws the background, an outline and then a
''' ForeColor fill proportional to Value.
''' </summary>
Public Class DropTargetProgressBar
    Inherits System.Windows.Forms.UserControl

    Private _value As Integer
    Event ValueChanged As EventHandler


    Property Value() As Integer
        Get
            Return _value
        End Get
        Set(ByVal Value As Integer)
            ' The comparison uses the unclamped input, so assigning 150 while already at 100 still
            ' raises ValueChanged.
            If Value <> _value Then
                If Value < 0 Then
                    _value = 0
                ElseIf Value > 100 Then
                    _value = 100
                Else
                    _value = Value
                End If
                OnValueChanged(EventArgs.Empty)

            End If
        End Set
    End Property


    Private Sub OnValueChanged(ByVal e As EventArgs)
        Invalidate(New Rectangle(0, 0, Me.Width, Me.Height))
        RaiseEvent ValueChanged(Me, e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' One pixel less on each side because DrawRectangle covers width+1 pixels, keeping the
        ' outline inside the control.
        Dim r As New Rectangle(0, 0, Math.Max(0, Width - 1), Math.Max(0, Height - 1))
        Using backBrush As New SolidBrush(Me.BackColor), outline As New Pen(Me.ForeColor)
            e.Graphics.FillRectangle(backBrush, r)
            e.Graphics.DrawRectangle(outline, r)
        End Using
        If Value > 0 Then
            Dim value_rect As New Rectangle(2, 2, Math.Max(r.Width - 3, 0), Math.Max(r.Height - 3, 0))
            ' With Width 101, r.Width is 100, so the inset bar is 97 wide; at Value 50, 97/100*50
            ' = 48.5 and CInt rounds it to 48.
            value_rect.Width = CInt(value_rect.Width / 100 * Value)
            Using fill As New SolidBrush(Me.ForeColor)
                e.Graphics.FillRectangle(fill, value_rect)
            End Using
        End If
    End Sub
End Class
