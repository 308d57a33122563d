''' <summary>
''' Collects a folder name and shows a caller-supplied caption in a modal dialog. Each edit
''' re-checks the name, enabling OK and the Enter key only for valid input. OK or Cancel sets the
''' dialog result and closes the form. Callers set Caption and optionally NewFolderName before
''' showing it, then read NewFolderName after an OK result.
''' </summary>
Public Class CreateRemoteFolderDialog

    ''' <summary>
    ''' Matches any backslash, plus, dollar, question mark, asterisk or slash; a single hit anywhere
    ''' in the name disables OK, as does an empty or blank name.
    ''' </summary>
    Private validateRegex As New System.Text.RegularExpressions.Regex("[\\+$?*/]+", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or _
                                                                        System.Text.RegularExpressions.RegexOptions.Multiline)

    Private Sub txtNewFolderName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewFolderName.TextChanged
        Dim matchFound As System.Text.RegularExpressions.Match = validateRegex.Match(txtNewFolderName.Text)
        ' Not binds before AndAlso, so "  " is rejected by the trim check and "a/b" by the regex.
        btnOk.Enabled = Not (matchFound.Success) AndAlso txtNewFolderName.Text.Trim().Length > 0
        If btnOk.Enabled Then
            ' Enter only accepts the dialog while the name passes validation.
            Me.AcceptButton = btnOk
        Else
            Me.AcceptButton = Nothing
        End If
    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property NewFolderName() As String
        Get
            ' Returns the text untrimmed, so surrounding spaces reach the caller.
            Return txtNewFolderName.Text
        End Get
        Set(ByVal value As String)
            txtNewFolderName.Text = value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return lblNewFolder.Text
        End Get
        Set(ByVal value As String)
            lblNewFolder.Text = value
        End Set
    End Property

End Class
