''' <summary>Web links (J16), e-mailed links (J17) and faxes (J18) in the running program, from ReallyUploadFiles as a drop or the tray starts them.</summary>
Public Class ShareTests
    ''' <summary>
    ''' Each file gets a fresh folder and a name carrying its own Guid, so Single finds it and
    ''' uploads to \alice\Uploads never clash.
    ''' </summary>
    Private Shared Function LocalFile(ByVal text As String) As UploadFileItem
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "share-" & Guid.NewGuid().ToString("N") & ".txt"), text)
        Return New UploadFileItem(Directory.GetFiles(folder).Single())
    End Function

    ''' <summary>Starts the job as a drop with that action does, and returns the first dialog it opens.</summary>
    Private Shared Function Start(Of T As Form)(ByVal mode As TransferType, ByVal ParamArray items As UploadFileItem()) As T
        Dim app As FAAppContext = RunningApp.Context
        ' Posted, since ReallyUploadFiles opens a modal dialog that the test answers through the
        ' returned form.
        RunningApp.Post(Sub() app.ReallyUploadFiles(items, mode))
        Return RunningApp.Dialog(Of T)()
    End Function

    Private Shared Function Read(Of T)(ByVal form As Form, ByVal name As String, ByVal value As Func(Of Control, T)) As T
        ' Runs the selector on the program's thread against the control of that name, searched in
        ' all nested containers; Single fails when the name is missing or repeated.
        Return RunningApp.Send(Function() value(form.Controls.Find(name, True).Single()))
    End Function

    ''' <summary>Types a text, or ticks a check box.</summary>
    Private Shared Sub SetValue(ByVal form As Form, ByVal name As String, ByVal value As Object)
        RunningApp.Send(Function()
                            Dim c As Control = form.Controls.Find(name, True).Single()
                            ' Any control that isn't a check box gets the value as its text.
                            If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = CBool(value) Else c.Text = CStr(value)
                            Return True
                        End Function)
    End Sub

    Private Shared Sub Click(ByVal form As Form, ByVal name As String)
        ' Posted, so a dialog or message box opened by the click doesn't block the test.
        RunningApp.Post(Sub() CType(form.Controls.Find(name, True).Single(), Button).PerformClick())
    End Sub

    <Fact>
    Public Sub J16_CreateLinkOnly_UploadsAndGivesALinkToEachFileThatAsksForTheGuestPassword()
        ' With this setting the link is copied to the clipboard as soon as it is made.
        FAGlobalStore.SettingsStore.AlwaysCopyFileShareLinkToClipboard = True
        Dim item As UploadFileItem = LocalFile("linked bytes"), other As UploadFileItem = LocalFile("other bytes")
        Dim share As ShareFilesDialog = Start(Of ShareFilesDialog)(TransferType.SendLink, item, other)
        SetValue(share, "txtGuestPasswd", "guest")
        Click(share, "btnCreateLinkOnly")
        Dim result As GetLinkResultDialog = RunningApp.Dialog(Of GetLinkResultDialog)()
        Dim url As String = Read(result, "txtSendLinkUrl", Function(c) c.Text)
        ' The clipboard holds the same link as the result dialog.
        Assert.Equal(url, RunningApp.Send(Function() Clipboard.GetText()))
        Assert.True(Read(result, "lblLinkCopied", Function(c) c.Visible))
        RunningApp.Answer(result)
        ' The upload goes to \alice\Uploads under the file's own name.
        Assert.True(File.Exists(StubServer.Local("\alice\Uploads\" & Path.GetFileName(item.FileName))))
        Using web As New WebClient
            ' The link of the share is a page that links each file.
            Dim page As String = web.DownloadString(url & "?pw=guest")
            ' Each href is HTML-decoded and resolved against the share link, giving one absolute
            ' address per file.
            Dim links As IEnumerable(Of String) = Text.RegularExpressions.Regex.Matches(page, "href=""([^""]+)""").Cast(Of Text.RegularExpressions.Match)().
                Select(Function(m) New Uri(New Uri(url), WebUtility.HtmlDecode(m.Groups(1).Value)).ToString())
            ' Sorted, so the order of the files on the page doesn't matter.
            Assert.Equal({"linked bytes", "other bytes"}, links.Select(Function(l) web.DownloadString(l)).OrderBy(Function(t) t))
            ' Without the guest password the page is refused, and WebClient throws.
            Assert.Throws(Of WebException)(Function() web.DownloadString(url))
        End Using
    End Sub

    <Fact>
    Public Sub J17_SendLink_ChecksTheAddresses_ThenMailsEachRecipient()
        Dim item As UploadFileItem = LocalFile("mailed bytes")
        ' The Guid parts make both addresses unique to this run, so the outbox filter below finds
        ' only its own mails.
        Dim a As String = "a" & Guid.NewGuid().ToString("N") & "@example.com", b As String = "b" & Guid.NewGuid().ToString("N") & "@example.com"
        Dim share As ShareFilesDialog = Start(Of ShareFilesDialog)(TransferType.SendLink, item)
        ' The second address is invalid, so the send must be refused.
        SetValue(share, "txtEmailAddress", a & ",bad-address")
        Click(share, "btnOK")
        Assert.Equal("""bad-address"" does not appear to be a valid email address!", RunningApp.MessageBoxText())
        ' A refused Create Link Only leaves the next Send a mail.
        Click(share, "btnCreateLinkOnly")
        Assert.Equal("""bad-address"" does not appear to be a valid email address!", RunningApp.MessageBoxText())
        ' A space after the comma is accepted; the result shows the addresses joined by a comma
        ' alone.
        SetValue(share, "txtEmailAddress", a & ", " & b)
        Click(share, "btnOK")
        Dim result As GetLinkResultDialog = RunningApp.Dialog(Of GetLinkResultDialog)()
        Assert.Equal("The link has been sent to " & a & "," & b, Read(result, "lblLinkCopied", Function(c) c.Text))
        RunningApp.Answer(result)
        ' The stub keeps each mail as a file in outbox\mail, and only the mails naming a or b
        ' count.
        Dim messages As String() = Directory.GetFiles(Path.Combine(StubServer.Store, "outbox", "mail")).Select(Function(f) File.ReadAllText(f)).
            Where(Function(t) t.Contains(a) OrElse t.Contains(b)).ToArray()
        Assert.Equal(2, messages.Length)
        Using web As New WebClient
            ' The first line of the mail that starts with http is the file's link, and it serves
            ' the uploaded text.
            Assert.Equal("mailed bytes", web.DownloadString(messages(0).Split(ChrW(10)).First(Function(l) l.StartsWith("http"))))
        End Using
    End Sub

    <Fact>
    Public Sub J18_Fax_UploadsThenFaxDialogSendsAndSavesTheRecipientAndCover()
        Dim item As UploadFileItem = LocalFile("faxed bytes")
        ' Mod binds tighter than &, so the ticks give up to seven digits after "555": ticks ending
        ' in 0042137 give "55542137". The number changes from run to run, so a recipient stored
        ' earlier can't pass the check.
        Dim number As String = "555" & Now.Ticks Mod 10000000
        Dim fax As FaxDialog = Start(Of FaxDialog)(TransferType.SendFax, item)
        ' The fax dialog shows the uploaded file's remote path, which is compared below.
        Dim remote As String = Read(fax, "txtSelectFile", Function(c) c.Text)
        SetValue(fax, "txtFaxNumber", number)
        ' Both save-as-default choices are set on, so the next fax starts from the stored
        ' recipient and cover.
        SetValue(fax, "btnSaveASDefaultRecipient", True)
        SetValue(fax, "btnSaveAsDefaultCover", True)
        ' On the cover tab the sensitivity is picked from the list, as a user picks it, then Send takes the focus.
        Read(fax, "cmbCoverSensitivity", Function(c)
                                              CType(c.Parent.Parent, TabControl).SelectedTab = CType(c.Parent, TabPage)
                                              c.Focus()
                                              CType(c, ComboBox).SelectedItem = "Urgent"
                                              ' Focus on Send returns a Boolean, which Read hands
                                              ' back; the value isn't used.
                                              Return fax.Controls.Find("btnSendFax", True).Single().Focus()
                                          End Function)
        Click(fax, "btnSendFax")
        ' The dialog hides once the fax is sent.
        Assert.True(RunningApp.WaitFor(Function() Not RunningApp.Send(Function() fax.Visible)))
        Assert.Equal("\alice\Uploads\" & Path.GetFileName(item.FileName), remote)
        ' Each fax job is a folder in outbox\fax holding job.txt; the test picks the one whose
        ' Files line names this remote path up to its LF.
        Dim job As String = Directory.GetDirectories(Path.Combine(StubServer.Store, "outbox", "fax")).Select(Function(d) File.ReadAllText(Path.Combine(d, "job.txt"))).
            Single(Function(t) t.Contains("Files: " & remote & vbLf))
        Assert.Contains("RecipientFaxNumbers: " & number, job)
        Assert.Contains("FaxSensitivityCode: Urgent" & vbLf, job)
        ' The next fax, of a file whose extension is in capitals, starts from the stored recipient and cover.
        Dim upper As UploadFileItem = LocalFile("next fax")
        ' The extension is changed to capitals on disk before the second fax starts.
        File.Move(upper.FileName, Path.ChangeExtension(upper.FileName, "TXT"))
        Dim nextFax As FaxDialog = Start(Of FaxDialog)(TransferType.SendFax, New UploadFileItem(Path.ChangeExtension(upper.FileName, "TXT")))
        ' The number and the sensitivity both come from the stored defaults.
        Assert.Equal(number & " Urgent", Read(nextFax, "txtFaxNumber", Function(c) c.Text) & " " & Read(nextFax, "cmbCoverSensitivity", Function(c) c.Text))
        ' Cancel closes the dialog without sending a second fax.
        Click(nextFax, "btnCancelFax")
    End Sub
End Class
