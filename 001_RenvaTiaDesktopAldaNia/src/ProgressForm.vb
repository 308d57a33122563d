' Shows the progress of a transfer for a caller that drives it through ITransferControl. Start
' clears the labels, registers the form as the app's current progress display, shows the window if
' the settings allow it, and starts a one-second timer. Each ReportProgress call fills the labels
' and bars from a ProgressInfo and may store a remaining-time estimate, which the timer counts
' down while it also shows elapsed time. Finish stops the timer, removes the registration and
' closes the form, and the Closing handler turns that close into a hide. The Cancel button raises
' ProgressAborted for the caller to act on.
Imports RenvaTia.Desktop.AlneTro
Imports System.Globalization

Public Class ProgressForm
    Implements ITransferControl

    ''' <summary>
    ''' Created in Start and disposed in Finish, and Nothing outside that span, so Finish checks it
    ''' before stopping.
    ''' </summary>
    Private timer As Timer
    Private startTime As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Seconds left, lowered by one on each tick and replaced when a report carries an estimate; a
    ''' negative value leaves the time-left label blank.
    ''' </summary>
    Private estimatedSecondsLeft As Double = -1

    Public Sub Finish() Implements ITransferControl.Finish
        If timer IsNot Nothing Then
            Me.timer.Stop()
            Me.timer.Dispose()
            Me.timer = Nothing
        End If
        FAAppContext.CurrentProgressDisplay = Nothing
        ' The Closing handler cancels this close, so the form is hidden and the same instance can
        ' be started again.
        Me.Close()
    End Sub

    Public Event ProgressAborted As ITransferControl.ProgressAbortedEventHandler Implements ITransferControl.ProgressAborted

    Public Sub ReportProgress(ByVal uploadProgressInfo As ProgressInfo) Implements ITransferControl.ReportProgress
        Dim uploadedKB As Double
        Dim totalKB As Double
        ' With no current file, only the message is shown, or the value labels are cleared when
        ' there is no message.
        If String.IsNullOrEmpty(uploadProgressInfo.CurrentFile) Then
            If uploadProgressInfo.Message.Length > 0 Then
                Me.lblUploadingValue.Text = uploadProgressInfo.Message
                Me.lblUploading.Text = String.Empty
            Else
                Me.lblUploadingValue.Text = String.Empty
                Me.lblProgressValue.Text = String.Empty
            End If
        Else
            ' The KB values are rounded by the Long conversion below, so 5000 bytes (4.88 KB)
            ' shows as 5 KB.
            uploadedKB = uploadProgressInfo.SentBytes / 1024
            totalKB = uploadProgressInfo.CurrentFileSize / 1024
            If uploadProgressInfo.Message.Length > 0 Then
                Me.lblUploading.Text = uploadProgressInfo.Message
            Else
                Me.lblUploading.Text = "Transferring"
            End If
            ' CurrentFileIndex is zero-based, so index 0 of 3 files shows as "(1 of 3 files)".
            Me.lblUploadingValue.Text = String.Format("{0} ({1} of {2} files)", uploadProgressInfo.CurrentFile, uploadProgressInfo.CurrentFileIndex + 1, uploadProgressInfo.NumberOfFiles)
            Me.lblProgressValue.Text = String.Format("{0} KB of {1} KB", CType(uploadedKB, Long).ToString("G", CultureInfo.CurrentCulture), CType(totalKB, Long).ToString("G", CultureInfo.CurrentCulture))
            ' When a report has no estimate, the previous value keeps counting down in the timer.
            If uploadProgressInfo.EstimatedTimeLeft IsNot Nothing Then
                Me.estimatedSecondsLeft = CType(uploadProgressInfo.EstimatedTimeLeft, TimeSpan).TotalSeconds
            End If
        End If

        ' ProgressBar.Value throws if the value falls outside the bar's Minimum..Maximum range.
        Me.pbarCurrent.Value = CType(uploadProgressInfo.CurrentProgressPercent, Integer)
        Me.pbarTotal.Value = uploadProgressInfo.TotalProgressPercent
        Me.lblCurrentProgressValue.Text = CType(CType(uploadProgressInfo.CurrentProgressPercent, Integer), String) + " %"
        Me.lblTotalProgressValue.Text = CType(uploadProgressInfo.TotalProgressPercent, String) + " %"
        ' Reads "byte" for totals of 0 or 1.
        Me.lblUploadedValue.Text = String.Format("{0} {1}", uploadProgressInfo.TotalSentBytes.ToString("G", CultureInfo.CurrentCulture), IIf((uploadProgressInfo.TotalSentBytes > 1), "bytes", "byte"))
        If uploadProgressInfo.CurrentSpeed <= 0 Then
            Me.lblUploadSpeedValue.Text = String.Empty
        Else
            Dim speed As Double = uploadProgressInfo.CurrentSpeed
            Dim unit As String = "Bits/sec"
            ' The unit is the largest power of 1024 that the speed strictly exceeds. For example,
            ' 3,000,000 / 1,048,576 = 2.86, which selects MegaBits/sec; times 8 that is 22.9,
            ' shown as 23. A speed of exactly 1024 stays in Bits/sec.
            If speed / (1024 * 1024 * 1024) > 1 Then
                speed /= 1024 * 1024 * 1024
                unit = "GigaBits/sec"
            ElseIf speed / (1024 * 1024) > 1 Then
                speed /= 1024 * 1024
                unit = "MegaBits/sec"
            ElseIf speed / (1024) > 1 Then
                speed /= 1024
                unit = "KiloBits/sec"
            End If

            '' Convert to bits
            speed *= 8

            Me.lblUploadSpeedValue.Text = String.Format("{0} {1}", CType(speed, Integer).ToString("G00", CultureInfo.CurrentCulture), unit)
        End If
    End Sub

    ''' <summary>
    ''' Days appear only when non-zero, and hours always appear; minutes and seconds are padded to
    ''' two digits. Plurals are used only above 1, so 1 h 5 m 3 s gives "1 hour 05 minutes 03
    ''' seconds".
    ''' </summary>
    Private Function FormatTime(ByVal timeSpan As TimeSpan) As String
        Dim text As String = String.Empty
        If timeSpan.Days > 0 Then
            text += String.Format("{0} {1}", timeSpan.Days.ToString("G", CultureInfo.CurrentCulture), IIf((timeSpan.Days > 1), "days ", "day "))
        End If
        text += String.Format("{0} {1}", timeSpan.Hours.ToString("G", CultureInfo.CurrentCulture), IIf((timeSpan.Hours > 1), "hours ", "hour "))
        text += String.Format("{0} {1}", timeSpan.Minutes.ToString("00"), IIf((timeSpan.Minutes > 1), "minutes ", "minute "))
        text += String.Format("{0} {1}", timeSpan.Seconds.ToString("00"), IIf((timeSpan.Seconds > 1), "seconds", "second"))
        Return text
    End Function


    Public Sub Start() Implements ITransferControl.Start
        Me.lblUploadingValue.Text = String.Empty
        Me.lblProgressValue.Text = String.Empty
        Me.lblElapsedValue.Text = String.Empty
        Me.lblTimeLeftValue.Text = String.Empty
        Me.lblUploadedValue.Text = String.Empty
        Me.lblUploadSpeedValue.Text = String.Empty
        Me.lblCurrentProgressValue.Text = "0 %"
        Me.lblTotalProgressValue.Text = "0 %"

        FAAppContext.CurrentProgressDisplay = Me
        ' The setting controls visibility only; the registration and the timer still run, so
        ' reports update a hidden form.
        If FAGlobalStore.SettingsStore.DisplayProgressDialog Then
            Me.Show()
        End If
        Me.startTime = DateTime.Now

        Me.timer = New Timer
        ' The one-second interval matches the single second that each tick subtracts.
        Me.timer.Interval = 1000
        AddHandler Me.timer.Tick, AddressOf Me.timer_Tick
        Me.timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The decrement also runs when there is no estimate, so -1 keeps falling and the label
        ' stays blank until a report supplies a new value.
        Me.estimatedSecondsLeft -= 1
        Me.lblElapsedValue.Text = Me.FormatTime(DateTime.Now.Subtract(Me.startTime))
        If Me.estimatedSecondsLeft < 0 Then
            Me.lblTimeLeftValue.Text = String.Empty
        Else
            Me.lblTimeLeftValue.Text = FormatTime(TimeSpan.FromSeconds(Me.estimatedSecondsLeft))
        End If
    End Sub

    Private Sub btnCancelUpload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelUpload.Click
        ' This only raises the event; the form stays up until the caller calls Finish.
        RaiseEvent ProgressAborted(Me, EventArgs.Empty)
    End Sub

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' This will ensure that we do not dispose any other forms that are not being used.
    ''' This will be hit when user does Ctrl+F4, Alt+F4 or clicks the X in the top right corner.
    ''' </summary>
    Private Shadows Sub FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' don't dispose, just hide
        e.Cancel = True
        Me.Visible = False
    End Sub

    Private Sub ProgressForm_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

    End Sub
End Class
