Public Class ResultDialog


    Public Sub New(ByVal mode As AlneTro.TransferType)

        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

        _mode = mode

        Select Case _mode

            Case AlneTro.TransferType.Download_Batch, AlneTro.TransferType.Download_Quick
                mainTitleLabel.Text = "Files Downloaded"

            Case AlneTro.TransferType.File_Share_Send
                mainTitleLabel.Text = "File Share Sent"

            Case AlneTro.TransferType.File_Share_Link
                mainTitleLabel.Text = "File Share Link Created"

            Case AlneTro.TransferType.Fax_Send
                mainTitleLabel.Text = "Fax Sent"

            ' Any type not listed here is titled as an upload.
            Case Else
                mainTitleLabel.Text = "Files Uploaded"
        End Select

    End Sub

	Public Sub New()

		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub

	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Visible = False      'make us look like we are going away for a moment
		Application.DoEvents()  'and notice that we are actually going away even if the queue is quite large.
		Me.Close()

	End Sub


	Private _transferResult As AlneTro.TransferWorker = Nothing
	''' <summary>
	''' Property that must be set to a non-null value before the form can be shown!
	''' </summary>
	Public Property TransferResult() As AlneTro.TransferWorker
		Get
			Return Me._transferResult
		End Get
		Set(ByVal value As AlneTro.TransferWorker)
			' Labels refresh only when a different object is assigned. Reassigning the same
			' instance does not update them.
			If Me._transferResult IsNot value Then
				Me._transferResult = value
				Me.OnTransferResultChanged(value)
			End If
		End Set
	End Property
	Protected Overridable Sub OnTransferResultChanged(ByVal transferResult As AlneTro.TransferWorker)
		If transferResult Is Nothing Then
			lblAverageSpeedValue.Text = String.Empty
			lblNumberOfFilesValue.Text = String.Empty
			lblTotalBytesValue.Text = String.Empty
			lblTotalTimeValue.Text = String.Empty
			lblErr1.Hide()
			lblErr2.Hide()
			lnkError.Hide()
		Else

			'check if there are any errors, and if so, show the error labels
			If String.IsNullOrEmpty(transferResult.ErrorMessage) Then
				lblErr1.Hide()
				lblErr2.Hide()
				lnkError.Hide()
				If _mode = AlneTro.TransferType.Download_Batch Or _mode = AlneTro.TransferType.Download_Quick Then
					lblAverageSpeed.Text = "Your actual download speed"
				Else
					lblAverageSpeed.Text = "Your actual upload speed"
				End If
			Else
				lblErr1.Show()
				lblErr2.Show()
				lnkError.Show()
			End If

			' CInt rounds to the nearest whole number and throws OverflowException past
			' Int32.MaxValue. For example, 128000 gives 128000 * 8 / 1024 = 1000 kbps.
			lblAverageSpeedValue.Text = CInt(transferResult.AverageSpeedOfTransfer * 8 / 1024).ToString("N00") & " kbps"
			lblNumberOfFilesValue.Text = transferResult.NumberOfFiles.ToString("N00")

			Dim kbytes As Double = transferResult.TotalTransferredBytes / 1024
			' Rounded to whole kilobytes. For example, 1536 bytes is 1.5 KB and shows as "2 KB".
			lblTotalBytesValue.Text = String.Format("{0} KB", CInt(kbytes).ToString("G00"))
			' Whole minutes come from truncated TotalMinutes, and Seconds is the 0–59 remainder,
			' so hours fold into minutes. For example, 1 h 3 min 7 s shows "63 min, 7 sec".
			lblTotalTimeValue.Text = CInt(Math.Truncate(transferResult.TotalTimeOfProgress.TotalMinutes)).ToString("G00") & " min, " & transferResult.TotalTimeOfProgress.Seconds.ToString("G00") & " sec"

		End If
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)
		e.Graphics.DrawLine(Pens.Black, 0, Me.buttonPanel.Top - 1, Me.Width, Me.buttonPanel.Top - 1)
	End Sub

	Private Sub lnkError_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkError.LinkClicked

		MessageBox.Show(Me.TransferResult.ErrorMessage)

	End Sub

	''' <summary>
	''' The parameterless constructor leaves this at StandardUpload and the main title blank.
	''' </summary>
	Protected _mode As AlneTro.TransferType = AlneTro.TransferType.StandardUpload


End Class
