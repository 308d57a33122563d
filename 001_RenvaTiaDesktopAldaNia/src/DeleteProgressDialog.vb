Public Class DeleteProgressDialog

    Public Event OperationCanceled As EventHandler

    Public Property CurrentFile() As String
        Get
            Return Me.FileNameLabel.Text
        End Get
        Set(ByVal value As String)
            FileNameLabel.Text = value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return Me.PathLabel.Text
        End Get
        Set(ByVal value As String)
            PathLabel.Text = value
        End Set
    End Property

    Public Property TimeRemaining() As String
        Get
            Return TimeRemaingingLabel.Text
        End Get
        Set(ByVal value As String)
            TimeRemaingingLabel.Text = value
        End Set
    End Property

    Public Property ProgressValue() As Integer
        Get
            Return ProgressBar.Value
        End Get
        Set(ByVal value As Integer)
            ' A negative value hides the bar instead of showing progress, and the bar is then held
            ' at 0.
            If value < 0 Then
                ProgressBar.Visible = False
                value = 0
            Else
                ProgressBar.Visible = True
            End If

            ' Values above 100 are clamped, so 150 shows as 100, while -5 leaves a hidden bar at
            ' 0.
            If value >= 0 And value <= 100 Then
                ProgressBar.Value = value
            ElseIf value < 0 Then
                ProgressBar.Value = 0
            Else
                ProgressBar.Value = 100
            End If
        End Set
    End Property

    Protected Sub OnOperationCanceled(ByVal e As EventArgs)
        ' The button is disabled before handlers run, so it cannot be clicked again while they
        ' work.
        Me.CancelOperationlButton.Enabled = False
        RaiseEvent OperationCanceled(Me, e)
    End Sub
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelOperationlButton.Click
        OnOperationCanceled(EventArgs.Empty)
    End Sub

    Private _closeCalled As Boolean = False

    ''' <summary>
    ''' The owner's Close once the work is done. Windows Forms reports it as UserClosing as well,
    ''' so the flag tells it from a user's close.
    ''' </summary>
    Public Shadows Sub Close()
        _closeCalled = True
        MyBase.Close()
    End Sub

    Private Sub DeleteProgressDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A user close, such as the title bar X, becomes a cancel request and the form stays open;
        ' the owner's Close closes it.
        If e.CloseReason = CloseReason.UserClosing And Not _closeCalled Then
            OnOperationCanceled(EventArgs.Empty)
            e.Cancel = True
        End If
    End Sub

    Public Sub HideCancelButton()
        CancelOperationlButton.Visible = False
    End Sub
End Class
