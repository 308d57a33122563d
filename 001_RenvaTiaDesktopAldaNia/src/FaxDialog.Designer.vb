<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FaxDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FaxDialog))
        Me.tbFax = New System.Windows.Forms.TabControl
        Me.tbFaxPage = New System.Windows.Forms.TabPage
        Me.lblExp4 = New System.Windows.Forms.Label
        Me.txtAlternateNumber = New System.Windows.Forms.TextBox
        Me.lblAlternateNumber = New System.Windows.Forms.Label
        Me.txtVoiceNumber = New System.Windows.Forms.TextBox
        Me.lblVoiceNumber = New System.Windows.Forms.Label
        Me.txtCompanyName = New System.Windows.Forms.TextBox
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtFaxNumber = New System.Windows.Forms.TextBox
        Me.lblfaxNumber = New System.Windows.Forms.Label
        Me.lblExp1 = New System.Windows.Forms.Label
        Me.btnSaveSentFax = New System.Windows.Forms.CheckBox
        Me.btnSaveASDefaultRecipient = New System.Windows.Forms.CheckBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.tbCoverPage = New System.Windows.Forms.TabPage
        Me.btnSaveAsDefaultCover = New System.Windows.Forms.CheckBox
        Me.cmbCoverSensitivity = New System.Windows.Forms.ComboBox
        Me.lblSensitivity = New System.Windows.Forms.Label
        Me.txtCoverReference = New System.Windows.Forms.TextBox
        Me.lblReference = New System.Windows.Forms.Label
        Me.btnCoverSendSheet = New System.Windows.Forms.CheckBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.txtCoverSubject = New System.Windows.Forms.TextBox
        Me.lblSubject = New System.Windows.Forms.Label
        Me.txtCoverMessage = New System.Windows.Forms.TextBox
        Me.tbFromPage = New System.Windows.Forms.TabPage
        Me.lblExp3 = New System.Windows.Forms.Label
        Me.txtSenderCompany = New System.Windows.Forms.TextBox
        Me.lblFromCompany = New System.Windows.Forms.Label
        Me.txtSenderFax = New System.Windows.Forms.TextBox
        Me.lblFromFaxNumber = New System.Windows.Forms.Label
        Me.txtSenderVoice = New System.Windows.Forms.TextBox
        Me.lblFromVoiceNumber = New System.Windows.Forms.Label
        Me.txtSenderEmail = New System.Windows.Forms.TextBox
        Me.lblFromEmail = New System.Windows.Forms.Label
        Me.lblExp2 = New System.Windows.Forms.Label
        Me.btnSenderSaveAsDefaultSender = New System.Windows.Forms.CheckBox
        Me.txtSenderName = New System.Windows.Forms.TextBox
        Me.lblFromName = New System.Windows.Forms.Label
        Me.txtSelectFile = New System.Windows.Forms.TextBox
        Me.lblFaxMain = New System.Windows.Forms.Label
        Me.btnSendFax = New System.Windows.Forms.Button
        Me.btnCancelFax = New System.Windows.Forms.Button
        Me.lblFileToSend = New System.Windows.Forms.Label
        Me.lblStatusMessage = New System.Windows.Forms.Label
        Me.bxFaxMachine = New System.Windows.Forms.PictureBox
        Me.tbFax.SuspendLayout()
        Me.tbFaxPage.SuspendLayout()
        Me.tbCoverPage.SuspendLayout()
        Me.tbFromPage.SuspendLayout()
        CType(Me.bxFaxMachine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbFax
        '
        Me.tbFax.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbFax.Controls.Add(Me.tbFaxPage)
        Me.tbFax.Controls.Add(Me.tbCoverPage)
        Me.tbFax.Controls.Add(Me.tbFromPage)
        Me.tbFax.Location = New System.Drawing.Point(12, 111)
        Me.tbFax.Name = "tbFax"
        Me.tbFax.SelectedIndex = 0
        Me.tbFax.Size = New System.Drawing.Size(537, 310)
        Me.tbFax.TabIndex = 0
        '
        'tbFaxPage
        '
        Me.tbFaxPage.Controls.Add(Me.lblExp4)
        Me.tbFaxPage.Controls.Add(Me.txtAlternateNumber)
        Me.tbFaxPage.Controls.Add(Me.lblAlternateNumber)
        Me.tbFaxPage.Controls.Add(Me.txtVoiceNumber)
        Me.tbFaxPage.Controls.Add(Me.lblVoiceNumber)
        Me.tbFaxPage.Controls.Add(Me.txtCompanyName)
        Me.tbFaxPage.Controls.Add(Me.lblCompanyName)
        Me.tbFaxPage.Controls.Add(Me.txtEmail)
        Me.tbFaxPage.Controls.Add(Me.lblEmail)
        Me.tbFaxPage.Controls.Add(Me.txtFaxNumber)
        Me.tbFaxPage.Controls.Add(Me.lblfaxNumber)
        Me.tbFaxPage.Controls.Add(Me.lblExp1)
        Me.tbFaxPage.Controls.Add(Me.btnSaveSentFax)
        Me.tbFaxPage.Controls.Add(Me.btnSaveASDefaultRecipient)
        Me.tbFaxPage.Controls.Add(Me.txtName)
        Me.tbFaxPage.Controls.Add(Me.lblName)
        Me.tbFaxPage.Location = New System.Drawing.Point(4, 22)
        Me.tbFaxPage.Name = "tbFaxPage"
        Me.tbFaxPage.Padding = New System.Windows.Forms.Padding(3)
        Me.tbFaxPage.Size = New System.Drawing.Size(529, 284)
        Me.tbFaxPage.TabIndex = 0
        Me.tbFaxPage.Text = "           FAX TO           "
        Me.tbFaxPage.UseVisualStyleBackColor = True
        '
        'lblExp4
        '
        Me.lblExp4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExp4.Enabled = False
        Me.lblExp4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExp4.ForeColor = System.Drawing.Color.DarkGray
        Me.lblExp4.Location = New System.Drawing.Point(330, 80)
        Me.lblExp4.Name = "lblExp4"
        Me.lblExp4.Size = New System.Drawing.Size(185, 33)
        Me.lblExp4.TabIndex = 17
        Me.lblExp4.Text = "Recipient will receive a fax delivery notice and a link to download the file"
        '
        'txtAlternateNumber
        '
        Me.txtAlternateNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAlternateNumber.Location = New System.Drawing.Point(127, 187)
        Me.txtAlternateNumber.Name = "txtAlternateNumber"
        Me.txtAlternateNumber.Size = New System.Drawing.Size(192, 20)
        Me.txtAlternateNumber.TabIndex = 16
        '
        'lblAlternateNumber
        '
        Me.lblAlternateNumber.AutoSize = True
        Me.lblAlternateNumber.Location = New System.Drawing.Point(16, 190)
        Me.lblAlternateNumber.Name = "lblAlternateNumber"
        Me.lblAlternateNumber.Size = New System.Drawing.Size(112, 13)
        Me.lblAlternateNumber.TabIndex = 15
        Me.lblAlternateNumber.Text = "Alternate Fax Number:"
        '
        'txtVoiceNumber
        '
        Me.txtVoiceNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVoiceNumber.Location = New System.Drawing.Point(127, 161)
        Me.txtVoiceNumber.Name = "txtVoiceNumber"
        Me.txtVoiceNumber.Size = New System.Drawing.Size(192, 20)
        Me.txtVoiceNumber.TabIndex = 14
        '
        'lblVoiceNumber
        '
        Me.lblVoiceNumber.AutoSize = True
        Me.lblVoiceNumber.Location = New System.Drawing.Point(16, 164)
        Me.lblVoiceNumber.Name = "lblVoiceNumber"
        Me.lblVoiceNumber.Size = New System.Drawing.Size(77, 13)
        Me.lblVoiceNumber.TabIndex = 13
        Me.lblVoiceNumber.Text = "Voice Number:"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCompanyName.Location = New System.Drawing.Point(127, 135)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(192, 20)
        Me.txtCompanyName.TabIndex = 12
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Location = New System.Drawing.Point(16, 138)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(85, 13)
        Me.lblCompanyName.TabIndex = 11
        Me.lblCompanyName.Text = "Company Name:"
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail.Location = New System.Drawing.Point(127, 82)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(192, 20)
        Me.txtEmail.TabIndex = 10
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(16, 85)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(76, 13)
        Me.lblEmail.TabIndex = 9
        Me.lblEmail.Text = "Email Address:"
        '
        'txtFaxNumber
        '
        Me.txtFaxNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFaxNumber.Location = New System.Drawing.Point(127, 56)
        Me.txtFaxNumber.Name = "txtFaxNumber"
        Me.txtFaxNumber.Size = New System.Drawing.Size(192, 20)
        Me.txtFaxNumber.TabIndex = 8
        '
        'lblfaxNumber
        '
        Me.lblfaxNumber.AutoSize = True
        Me.lblfaxNumber.Location = New System.Drawing.Point(16, 59)
        Me.lblfaxNumber.Name = "lblfaxNumber"
        Me.lblfaxNumber.Size = New System.Drawing.Size(67, 13)
        Me.lblfaxNumber.TabIndex = 7
        Me.lblfaxNumber.Text = "Fax Number:"
        '
        'lblExp1
        '
        Me.lblExp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExp1.AutoSize = True
        Me.lblExp1.Enabled = False
        Me.lblExp1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExp1.ForeColor = System.Drawing.Color.DarkGray
        Me.lblExp1.Location = New System.Drawing.Point(330, 59)
        Me.lblExp1.Name = "lblExp1"
        Me.lblExp1.Size = New System.Drawing.Size(193, 13)
        Me.lblExp1.TabIndex = 6
        Me.lblExp1.Text = "Add 011 for calls outside North America"
        '
        'btnSaveSentFax
        '
        Me.btnSaveSentFax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveSentFax.AutoSize = True
        Me.btnSaveSentFax.Location = New System.Drawing.Point(127, 237)
        Me.btnSaveSentFax.Name = "btnSaveSentFax"
        Me.btnSaveSentFax.Size = New System.Drawing.Size(96, 17)
        Me.btnSaveSentFax.TabIndex = 5
        Me.btnSaveSentFax.Text = "Save Sent Fax"
        Me.btnSaveSentFax.UseVisualStyleBackColor = True
        '
        'btnSaveASDefaultRecipient
        '
        Me.btnSaveASDefaultRecipient.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveASDefaultRecipient.AutoSize = True
        Me.btnSaveASDefaultRecipient.Location = New System.Drawing.Point(127, 214)
        Me.btnSaveASDefaultRecipient.Name = "btnSaveASDefaultRecipient"
        Me.btnSaveASDefaultRecipient.Size = New System.Drawing.Size(151, 17)
        Me.btnSaveASDefaultRecipient.TabIndex = 4
        Me.btnSaveASDefaultRecipient.Text = "Save As Default Recipient"
        Me.btnSaveASDefaultRecipient.UseVisualStyleBackColor = True
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(127, 30)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(192, 20)
        Me.txtName.TabIndex = 3
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(16, 33)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        '
        'tbCoverPage
        '
        Me.tbCoverPage.Controls.Add(Me.btnSaveAsDefaultCover)
        Me.tbCoverPage.Controls.Add(Me.cmbCoverSensitivity)
        Me.tbCoverPage.Controls.Add(Me.lblSensitivity)
        Me.tbCoverPage.Controls.Add(Me.txtCoverReference)
        Me.tbCoverPage.Controls.Add(Me.lblReference)
        Me.tbCoverPage.Controls.Add(Me.btnCoverSendSheet)
        Me.tbCoverPage.Controls.Add(Me.lblMessage)
        Me.tbCoverPage.Controls.Add(Me.txtCoverSubject)
        Me.tbCoverPage.Controls.Add(Me.lblSubject)
        Me.tbCoverPage.Controls.Add(Me.txtCoverMessage)
        Me.tbCoverPage.Location = New System.Drawing.Point(4, 22)
        Me.tbCoverPage.Name = "tbCoverPage"
        Me.tbCoverPage.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCoverPage.Size = New System.Drawing.Size(529, 284)
        Me.tbCoverPage.TabIndex = 1
        Me.tbCoverPage.Text = "    Cover Sheet / Message   "
        Me.tbCoverPage.UseVisualStyleBackColor = True
        '
        'btnSaveAsDefaultCover
        '
        Me.btnSaveAsDefaultCover.AutoSize = True
        Me.btnSaveAsDefaultCover.Location = New System.Drawing.Point(137, 261)
        Me.btnSaveAsDefaultCover.Name = "btnSaveAsDefaultCover"
        Me.btnSaveAsDefaultCover.Size = New System.Drawing.Size(161, 17)
        Me.btnSaveAsDefaultCover.TabIndex = 12
        Me.btnSaveAsDefaultCover.Text = "Save as Default Cover Page"
        Me.btnSaveAsDefaultCover.UseVisualStyleBackColor = True
        '
        'cmbCoverSensitivity
        '
        Me.cmbCoverSensitivity.FormattingEnabled = True
        Me.cmbCoverSensitivity.Items.AddRange(New Object() {"", "Confidential", "Personal", "Urgent", "FYI", "Your Copy"})
        Me.cmbCoverSensitivity.Location = New System.Drawing.Point(137, 191)
        Me.cmbCoverSensitivity.Name = "cmbCoverSensitivity"
        Me.cmbCoverSensitivity.Size = New System.Drawing.Size(215, 21)
        Me.cmbCoverSensitivity.TabIndex = 11
        '
        'lblSensitivity
        '
        Me.lblSensitivity.AutoSize = True
        Me.lblSensitivity.Location = New System.Drawing.Point(26, 191)
        Me.lblSensitivity.Name = "lblSensitivity"
        Me.lblSensitivity.Size = New System.Drawing.Size(83, 13)
        Me.lblSensitivity.TabIndex = 10
        Me.lblSensitivity.Text = "Sensitivity/Type"
        '
        'txtCoverReference
        '
        Me.txtCoverReference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCoverReference.Location = New System.Drawing.Point(137, 226)
        Me.txtCoverReference.Name = "txtCoverReference"
        Me.txtCoverReference.Size = New System.Drawing.Size(215, 20)
        Me.txtCoverReference.TabIndex = 9
        '
        'lblReference
        '
        Me.lblReference.AutoSize = True
        Me.lblReference.Location = New System.Drawing.Point(26, 229)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(87, 13)
        Me.lblReference.TabIndex = 8
        Me.lblReference.Text = "Reference/Code"
        '
        'btnCoverSendSheet
        '
        Me.btnCoverSendSheet.AutoSize = True
        Me.btnCoverSendSheet.Location = New System.Drawing.Point(29, 17)
        Me.btnCoverSendSheet.Name = "btnCoverSendSheet"
        Me.btnCoverSendSheet.Size = New System.Drawing.Size(142, 17)
        Me.btnCoverSendSheet.TabIndex = 7
        Me.btnCoverSendSheet.Text = "Send a Fax Cover Sheet"
        Me.btnCoverSendSheet.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(26, 83)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(86, 13)
        Me.lblMessage.TabIndex = 6
        Me.lblMessage.Text = "Message/Notes:"
        '
        'txtCoverSubject
        '
        Me.txtCoverSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCoverSubject.Location = New System.Drawing.Point(137, 45)
        Me.txtCoverSubject.Name = "txtCoverSubject"
        Me.txtCoverSubject.Size = New System.Drawing.Size(295, 20)
        Me.txtCoverSubject.TabIndex = 5
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.Location = New System.Drawing.Point(26, 48)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(46, 13)
        Me.lblSubject.TabIndex = 4
        Me.lblSubject.Text = "Subject:"
        '
        'txtCoverMessage
        '
        Me.txtCoverMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCoverMessage.Location = New System.Drawing.Point(137, 80)
        Me.txtCoverMessage.Multiline = True
        Me.txtCoverMessage.Name = "txtCoverMessage"
        Me.txtCoverMessage.Size = New System.Drawing.Size(295, 95)
        Me.txtCoverMessage.TabIndex = 0
        '
        'tbFromPage
        '
        Me.tbFromPage.Controls.Add(Me.lblExp3)
        Me.tbFromPage.Controls.Add(Me.txtSenderCompany)
        Me.tbFromPage.Controls.Add(Me.lblFromCompany)
        Me.tbFromPage.Controls.Add(Me.txtSenderFax)
        Me.tbFromPage.Controls.Add(Me.lblFromFaxNumber)
        Me.tbFromPage.Controls.Add(Me.txtSenderVoice)
        Me.tbFromPage.Controls.Add(Me.lblFromVoiceNumber)
        Me.tbFromPage.Controls.Add(Me.txtSenderEmail)
        Me.tbFromPage.Controls.Add(Me.lblFromEmail)
        Me.tbFromPage.Controls.Add(Me.lblExp2)
        Me.tbFromPage.Controls.Add(Me.btnSenderSaveAsDefaultSender)
        Me.tbFromPage.Controls.Add(Me.txtSenderName)
        Me.tbFromPage.Controls.Add(Me.lblFromName)
        Me.tbFromPage.Location = New System.Drawing.Point(4, 22)
        Me.tbFromPage.Name = "tbFromPage"
        Me.tbFromPage.Size = New System.Drawing.Size(529, 284)
        Me.tbFromPage.TabIndex = 2
        Me.tbFromPage.Text = "          From            "
        Me.tbFromPage.UseVisualStyleBackColor = True
        '
        'lblExp3
        '
        Me.lblExp3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExp3.AutoSize = True
        Me.lblExp3.Enabled = False
        Me.lblExp3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExp3.ForeColor = System.Drawing.Color.DarkGray
        Me.lblExp3.Location = New System.Drawing.Point(140, 249)
        Me.lblExp3.Name = "lblExp3"
        Me.lblExp3.Size = New System.Drawing.Size(161, 13)
        Me.lblExp3.TabIndex = 31
        Me.lblExp3.Text = "You will receive a delivery notice"
        '
        'txtSenderCompany
        '
        Me.txtSenderCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSenderCompany.Location = New System.Drawing.Point(143, 146)
        Me.txtSenderCompany.Name = "txtSenderCompany"
        Me.txtSenderCompany.Size = New System.Drawing.Size(215, 20)
        Me.txtSenderCompany.TabIndex = 30
        '
        'lblFromCompany
        '
        Me.lblFromCompany.AutoSize = True
        Me.lblFromCompany.Location = New System.Drawing.Point(32, 149)
        Me.lblFromCompany.Name = "lblFromCompany"
        Me.lblFromCompany.Size = New System.Drawing.Size(79, 13)
        Me.lblFromCompany.TabIndex = 29
        Me.lblFromCompany.Text = "Your Company:"
        '
        'txtSenderFax
        '
        Me.txtSenderFax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSenderFax.Location = New System.Drawing.Point(143, 120)
        Me.txtSenderFax.Name = "txtSenderFax"
        Me.txtSenderFax.Size = New System.Drawing.Size(215, 20)
        Me.txtSenderFax.TabIndex = 28
        '
        'lblFromFaxNumber
        '
        Me.lblFromFaxNumber.AutoSize = True
        Me.lblFromFaxNumber.Location = New System.Drawing.Point(32, 123)
        Me.lblFromFaxNumber.Name = "lblFromFaxNumber"
        Me.lblFromFaxNumber.Size = New System.Drawing.Size(92, 13)
        Me.lblFromFaxNumber.TabIndex = 27
        Me.lblFromFaxNumber.Text = "Your Fax Number:"
        '
        'txtSenderVoice
        '
        Me.txtSenderVoice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSenderVoice.Location = New System.Drawing.Point(143, 94)
        Me.txtSenderVoice.Name = "txtSenderVoice"
        Me.txtSenderVoice.Size = New System.Drawing.Size(215, 20)
        Me.txtSenderVoice.TabIndex = 26
        '
        'lblFromVoiceNumber
        '
        Me.lblFromVoiceNumber.AutoSize = True
        Me.lblFromVoiceNumber.Location = New System.Drawing.Point(32, 97)
        Me.lblFromVoiceNumber.Name = "lblFromVoiceNumber"
        Me.lblFromVoiceNumber.Size = New System.Drawing.Size(102, 13)
        Me.lblFromVoiceNumber.TabIndex = 25
        Me.lblFromVoiceNumber.Text = "Your Voice Number:"
        '
        'txtSenderEmail
        '
        Me.txtSenderEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSenderEmail.Location = New System.Drawing.Point(143, 68)
        Me.txtSenderEmail.Name = "txtSenderEmail"
        Me.txtSenderEmail.Size = New System.Drawing.Size(215, 20)
        Me.txtSenderEmail.TabIndex = 24
        '
        'lblFromEmail
        '
        Me.lblFromEmail.AutoSize = True
        Me.lblFromEmail.Location = New System.Drawing.Point(32, 71)
        Me.lblFromEmail.Name = "lblFromEmail"
        Me.lblFromEmail.Size = New System.Drawing.Size(101, 13)
        Me.lblFromEmail.TabIndex = 23
        Me.lblFromEmail.Text = "Your Email Address:"
        '
        'lblExp2
        '
        Me.lblExp2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExp2.AutoSize = True
        Me.lblExp2.Enabled = False
        Me.lblExp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExp2.ForeColor = System.Drawing.Color.DarkGray
        Me.lblExp2.Location = New System.Drawing.Point(362, 71)
        Me.lblExp2.Name = "lblExp2"
        Me.lblExp2.Size = New System.Drawing.Size(161, 13)
        Me.lblExp2.TabIndex = 22
        Me.lblExp2.Text = "You will receive a delivery notice"
        '
        'btnSenderSaveAsDefaultSender
        '
        Me.btnSenderSaveAsDefaultSender.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSenderSaveAsDefaultSender.AutoSize = True
        Me.btnSenderSaveAsDefaultSender.Location = New System.Drawing.Point(143, 188)
        Me.btnSenderSaveAsDefaultSender.Name = "btnSenderSaveAsDefaultSender"
        Me.btnSenderSaveAsDefaultSender.Size = New System.Drawing.Size(140, 17)
        Me.btnSenderSaveAsDefaultSender.TabIndex = 20
        Me.btnSenderSaveAsDefaultSender.Text = "Save As Default Sender"
        Me.btnSenderSaveAsDefaultSender.UseVisualStyleBackColor = True
        '
        'txtSenderName
        '
        Me.txtSenderName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSenderName.Location = New System.Drawing.Point(143, 42)
        Me.txtSenderName.Name = "txtSenderName"
        Me.txtSenderName.Size = New System.Drawing.Size(215, 20)
        Me.txtSenderName.TabIndex = 19
        '
        'lblFromName
        '
        Me.lblFromName.AutoSize = True
        Me.lblFromName.Location = New System.Drawing.Point(32, 45)
        Me.lblFromName.Name = "lblFromName"
        Me.lblFromName.Size = New System.Drawing.Size(63, 13)
        Me.lblFromName.TabIndex = 18
        Me.lblFromName.Text = "Your Name:"
        '
        'txtSelectFile
        '
        Me.txtSelectFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectFile.Location = New System.Drawing.Point(224, 73)
        Me.txtSelectFile.Name = "txtSelectFile"
        Me.txtSelectFile.Size = New System.Drawing.Size(256, 20)
        Me.txtSelectFile.TabIndex = 2
        '
        'lblFaxMain
        '
        Me.lblFaxMain.AutoSize = True
        Me.lblFaxMain.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFaxMain.Location = New System.Drawing.Point(162, 29)
        Me.lblFaxMain.Name = "lblFaxMain"
        Me.lblFaxMain.Size = New System.Drawing.Size(226, 19)
        Me.lblFaxMain.TabIndex = 3
        Me.lblFaxMain.Text = "RenvaTia Fax Service"
        '
        'btnSendFax
        '
        Me.btnSendFax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSendFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendFax.Location = New System.Drawing.Point(143, 428)
        Me.btnSendFax.Name = "btnSendFax"
        Me.btnSendFax.Size = New System.Drawing.Size(123, 23)
        Me.btnSendFax.TabIndex = 4
        Me.btnSendFax.Text = "Send Fax"
        Me.btnSendFax.UseVisualStyleBackColor = True
        '
        'btnCancelFax
        '
        Me.btnCancelFax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFax.Location = New System.Drawing.Point(487, 428)
        Me.btnCancelFax.Name = "btnCancelFax"
        Me.btnCancelFax.Size = New System.Drawing.Size(59, 23)
        Me.btnCancelFax.TabIndex = 5
        Me.btnCancelFax.Text = "Cancel"
        Me.btnCancelFax.UseVisualStyleBackColor = True
        '
        'lblFileToSend
        '
        Me.lblFileToSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileToSend.AutoSize = True
        Me.lblFileToSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileToSend.ForeColor = System.Drawing.Color.Black
        Me.lblFileToSend.Location = New System.Drawing.Point(163, 78)
        Me.lblFileToSend.Name = "lblFileToSend"
        Me.lblFileToSend.Size = New System.Drawing.Size(55, 13)
        Me.lblFileToSend.TabIndex = 7
        Me.lblFileToSend.Text = "File to fax:"
        '
        'lblStatusMessage
        '
        Me.lblStatusMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatusMessage.AutoSize = True
        Me.lblStatusMessage.Enabled = False
        Me.lblStatusMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusMessage.ForeColor = System.Drawing.Color.DarkGray
        Me.lblStatusMessage.Location = New System.Drawing.Point(272, 434)
        Me.lblStatusMessage.Name = "lblStatusMessage"
        Me.lblStatusMessage.Size = New System.Drawing.Size(35, 13)
        Me.lblStatusMessage.TabIndex = 8
        Me.lblStatusMessage.Text = "status"
        '
        'bxFaxMachine
        '
        Me.bxFaxMachine.Image = CType(resources.GetObject("bxFaxMachine.Image"), System.Drawing.Image)
        Me.bxFaxMachine.Location = New System.Drawing.Point(12, 12)
        Me.bxFaxMachine.Name = "bxFaxMachine"
        Me.bxFaxMachine.Size = New System.Drawing.Size(128, 92)
        Me.bxFaxMachine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.bxFaxMachine.TabIndex = 9
        Me.bxFaxMachine.TabStop = False
        '
        'FaxDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(558, 460)
        Me.Controls.Add(Me.bxFaxMachine)
        Me.Controls.Add(Me.lblStatusMessage)
        Me.Controls.Add(Me.lblFileToSend)
        Me.Controls.Add(Me.btnCancelFax)
        Me.Controls.Add(Me.btnSendFax)
        Me.Controls.Add(Me.lblFaxMain)
        Me.Controls.Add(Me.txtSelectFile)
        Me.Controls.Add(Me.tbFax)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(566, 422)
        Me.Name = "FaxDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RenvaTia Fax Service"
        Me.tbFax.ResumeLayout(False)
        Me.tbFaxPage.ResumeLayout(False)
        Me.tbFaxPage.PerformLayout()
        Me.tbCoverPage.ResumeLayout(False)
        Me.tbCoverPage.PerformLayout()
        Me.tbFromPage.ResumeLayout(False)
        Me.tbFromPage.PerformLayout()
        CType(Me.bxFaxMachine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbFax As System.Windows.Forms.TabControl
    Friend WithEvents tbFaxPage As System.Windows.Forms.TabPage
    Friend WithEvents tbCoverPage As System.Windows.Forms.TabPage
    Friend WithEvents txtSelectFile As System.Windows.Forms.TextBox
    Friend WithEvents tbFromPage As System.Windows.Forms.TabPage
    Friend WithEvents txtAlternateNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblAlternateNumber As System.Windows.Forms.Label
    Friend WithEvents txtVoiceNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblVoiceNumber As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtFaxNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblfaxNumber As System.Windows.Forms.Label
    Friend WithEvents lblExp1 As System.Windows.Forms.Label
    Friend WithEvents btnSaveSentFax As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveASDefaultRecipient As System.Windows.Forms.CheckBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblExp4 As System.Windows.Forms.Label
    Friend WithEvents txtCoverMessage As System.Windows.Forms.TextBox
    Friend WithEvents cmbCoverSensitivity As System.Windows.Forms.ComboBox
    Friend WithEvents lblSensitivity As System.Windows.Forms.Label
    Friend WithEvents txtCoverReference As System.Windows.Forms.TextBox
    Friend WithEvents lblReference As System.Windows.Forms.Label
    Friend WithEvents btnCoverSendSheet As System.Windows.Forms.CheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtCoverSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents lblExp3 As System.Windows.Forms.Label
    Friend WithEvents txtSenderCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblFromCompany As System.Windows.Forms.Label
    Friend WithEvents txtSenderFax As System.Windows.Forms.TextBox
    Friend WithEvents lblFromFaxNumber As System.Windows.Forms.Label
    Friend WithEvents txtSenderVoice As System.Windows.Forms.TextBox
    Friend WithEvents lblFromVoiceNumber As System.Windows.Forms.Label
    Friend WithEvents txtSenderEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblFromEmail As System.Windows.Forms.Label
    Friend WithEvents lblExp2 As System.Windows.Forms.Label
    Friend WithEvents btnSenderSaveAsDefaultSender As System.Windows.Forms.CheckBox
    Friend WithEvents txtSenderName As System.Windows.Forms.TextBox
    Friend WithEvents lblFromName As System.Windows.Forms.Label
    Friend WithEvents lblFaxMain As System.Windows.Forms.Label
    Friend WithEvents btnSendFax As System.Windows.Forms.Button
    Friend WithEvents btnCancelFax As System.Windows.Forms.Button
    Friend WithEvents lblFileToSend As System.Windows.Forms.Label
    Friend WithEvents lblStatusMessage As System.Windows.Forms.Label
    Friend WithEvents bxFaxMachine As System.Windows.Forms.PictureBox
    Friend WithEvents btnSaveAsDefaultCover As System.Windows.Forms.CheckBox

End Class
