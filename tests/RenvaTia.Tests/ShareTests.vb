Imports System.ComponentModel
Imports System.Net
Imports RenvaTia.Desktop.AldaNia

''' <summary>Web links (J16), e-mailed links (J17) and faxes (J18) through FAGlobalStore and FaxDialog against the stub server.</summary>
Public Class ShareTests
    ''' <summary>Starts a job as ReallyUploadFiles does, with an UploadProgressForm, and pumps messages until the worker finishes.</summary>
    Private Shared Function RunJob(ByVal start As Action(Of ProgressForm)) As TransferWorker
        Assert.False(String.IsNullOrEmpty(StubServer.Login()))
        Dim finished As RunWorkerCompletedEventArgs = Nothing
        Dim handler As RunWorkerCompletedEventHandler = Sub(s, e) finished = e
        AddHandler FAGlobalStore.ProgressFinished, handler
        Try
            start(New UploadProgressForm())
            Dim deadline As Date = Now.AddSeconds(30)
            While finished Is Nothing AndAlso Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        Finally
            RemoveHandler FAGlobalStore.ProgressFinished, handler
        End Try
        Assert.NotNull(finished)
        Assert.Null(finished.Error)
        Dim worker As TransferWorker = DirectCast(finished.Result, TransferWorker)
        Assert.Null(worker.ErrorMessage)
        Return worker
    End Function

    Private Shared Function LocalFile(ByVal name As String, ByVal text As String) As UploadFileItem
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, name), text)
        Return New UploadFileItem(Path.Combine(folder, name))
    End Function

    <Fact>
    Public Sub GetLinkUploadsAndServesTheFileWithItsPassword()
        Dim item As UploadFileItem = LocalFile("link-" & Guid.NewGuid().ToString("N") & ".txt", "linked bytes")
        Dim worker As GetLinkWorker = DirectCast(RunJob(Sub(p) FAGlobalStore.GetLinkFiles({item}, "guest", p)), GetLinkWorker)
        Assert.True(File.Exists(StubServer.Local("\alice\Uploads\" & Path.GetFileName(item.FileName))))
        Using web As New WebClient
            Assert.Equal("linked bytes", web.DownloadString(worker.UploadURL & "?pw=guest"))
            Assert.Throws(Of WebException)(Function() web.DownloadString(worker.UploadURL))
        End Using
    End Sub

    <Fact>
    Public Sub SendLinkMailsEachRecipient()
        Dim item As UploadFileItem = LocalFile("mail-" & Guid.NewGuid().ToString("N") & ".txt", "mailed bytes")
        Dim a As String = "a" & Guid.NewGuid().ToString("N") & "@example.com", b As String = "b" & Guid.NewGuid().ToString("N") & "@example.com"
        Dim worker As SendLinkWorker = DirectCast(RunJob(Sub(p) FAGlobalStore.SendLinkFiles({item}, "", a & "," & b, "hello", p)), SendLinkWorker)
        Assert.Equal(a & "," & b, worker.EmailAddress)
        Dim messages As String() = Directory.GetFiles(Path.Combine(StubServer.Store, "outbox", "mail")).Select(Function(f) File.ReadAllText(f)).
            Where(Function(t) t.Contains(a) OrElse t.Contains(b)).ToArray()
        Assert.Equal(2, messages.Length)
        Dim url As String = messages(0).Split(ChrW(10)).First(Function(l) l.StartsWith("http"))
        Using web As New WebClient
            Assert.Equal("mailed bytes", web.DownloadString(url))
        End Using
    End Sub

    <Fact>
    Public Sub FaxUploadThenFaxDialogSendsAndSavesDefaults()
        Dim item As UploadFileItem = LocalFile("fax-" & Guid.NewGuid().ToString("N") & ".txt", "faxed bytes")
        Dim worker As FaxUploadWorker = DirectCast(RunJob(Sub(p) FAGlobalStore.FaxFile({item}, p)), FaxUploadWorker)
        Dim remote As String = worker.RemotePath & Path.GetFileName(item.FileName)
        Dim number As String = "555" & Now.Ticks Mod 10000000
        ' An error box (a failed send) is closed after 10 s, so the run goes on and the asserts fail.
        Dim guard As New Timer With {.Interval = 10000, .Enabled = True}
        AddHandler guard.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        Using dialog As New FaxDialog(remote)
            dialog.Show()
            Application.DoEvents()
            Control(Of TextBox)(dialog, "txtFaxNumber").Text = number
            Control(Of CheckBox)(dialog, "btnSaveASDefaultRecipient").Checked = True
            Control(Of Button)(dialog, "btnSendFax").PerformClick()
            Application.DoEvents()
            Assert.False(dialog.Visible)
        End Using
        guard.Dispose()
        Dim job As String = Directory.GetDirectories(Path.Combine(StubServer.Store, "outbox", "fax")).Select(Function(d) Path.Combine(d, "job.txt")).
            Select(Function(f) File.ReadAllText(f)).Single(Function(t) t.Contains("Files: " & remote))
        Assert.Contains("RecipientFaxNumbers: " & number, job)
        Using dialog As New FaxDialog(remote)
            dialog.Show()
            Assert.Equal(number, Control(Of TextBox)(dialog, "txtFaxNumber").Text)
            dialog.Close()
        End Using
    End Sub

    Private Shared Function Control(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function
End Class
