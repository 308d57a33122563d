''' <summary>
''' About box opened by the wizard designer's "&amp;About" verb. It names the MivaVik library when
''' IsCallingAssembly is set, otherwise the program that is running.
''' </summary>
Friend Class About
    Inherits System.Windows.Forms.Form

    Private m_bIsCallingAssembly As Boolean
    Private lblInfo As New Label
    Private WithEvents btnOK As New Button

    Public Sub New()
        MyBase.New()
        Text = "About"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 110)
        lblInfo.Bounds = New Rectangle(12, 12, 276, 56)
        btnOK.Bounds = New Rectangle(213, 76, 75, 23)
        btnOK.Text = "OK"
        ' Clicking OK sets the form's DialogResult, which closes it when it is shown with
        ' ShowDialog.
        btnOK.DialogResult = DialogResult.OK
        AcceptButton = btnOK
        Controls.Add(lblInfo)
        Controls.Add(btnOK)
    End Sub

    Public Property IsCallingAssembly() As Boolean
        Get
            Return m_bIsCallingAssembly
        End Get
        Set(ByVal Value As Boolean)
            m_bIsCallingAssembly = Value
        End Set
    End Property

    ''' <summary>
    ''' The text is built when the form loads, so IsCallingAssembly must be set before the form is
    ''' shown.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
        ' GetEntryAssembly returns Nothing when there is no managed entry point. In that case the
        ' library's own assembly is named instead.
        If m_bIsCallingAssembly Or asm Is Nothing Then asm = GetType(About).Assembly
        Dim name As System.Reflection.AssemblyName = asm.GetName()
        lblInfo.Text = name.Name & vbCrLf & "Version " & name.Version.ToString()
        MyBase.OnLoad(e)
    End Sub
End Class
