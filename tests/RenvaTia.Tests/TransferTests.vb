Imports RenvaTia.Desktop.AlneTro.MelraTo
''' <summary>Upload, download, cancel and the upload record, through FAGlobalStore and the workers with the program's progress form.</summary>
Public Class TransferTests
    ''' <summary>
    ''' Shared generator with a fixed seed, so random file contents repeat from run to run; every
    ''' test draws from the one sequence, so the bytes a test gets depend on which tests ran before
    ''' it.
    ''' </summary>
    Private Shared ReadOnly Random As New Random(7)

    ''' <summary>
    ''' Each call makes a new, empty folder under the system temp path, named with a dashless GUID,
    ''' so tests never see each other's local files.
    ''' </summary>
    Private Shared Function LocalDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "renvatia-local-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Writes size bytes to file, creating its folder first, and returns them so a test can compare
    ''' them with what reaches the other side. Compressible content repeats one letter for 100
    ''' bytes, then moves to the next: bytes 0–99 are "a", 100–199 are "b", and byte 2600 wraps back
    ''' to "a", since (2600 \ 100) Mod 26 is 0.
    ''' </summary>
    Private Shared Function Write(ByVal file As String, ByVal size As Integer, Optional ByVal compressible As Boolean = False) As Byte()
        ' For size 0 the upper bound is -1, which gives an empty array and so an empty file.
        Dim bytes(size - 1) As Byte
        If compressible Then
            For i As Integer = 0 To size - 1 : bytes(i) = CByte(Asc("a"c) + (i \ 100) Mod 26) : Next
        Else
            Random.NextBytes(bytes)
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllBytes(file, bytes)
        Return bytes
    End Function

    ''' <summary>A fresh remote folder under alice's volume; returns its path with a trailing backslash.</summary>
    Private Shared Function RemoteDir() As String
        StubServer.Login()
        ' The login comes before the folder is created, and the 8-character GUID prefix keeps each
        ' test's remote folder distinct.
        Dim name As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.True(FAGlobalStore.CreateNewFolder("\alice\", name))
        Return "\alice\" & name & "\"
    End Function

    ''' <summary>Runs start, pumping messages until FAGlobalStore reports the end; answers a message box with answer.</summary>
    Private Shared Function Run(ByVal start As Action, Optional ByVal answer As DialogResult = DialogResult.None, Optional ByVal onProgress As Action(Of ProgressForm) = Nothing) As RunWorkerCompletedEventArgs
        Dim done As RunWorkerCompletedEventArgs = Nothing
        ' done is set from the completion event and is the loop's main exit test; it stays Nothing
        ' when no worker completes, and one test asserts exactly that.
        Dim finished As RunWorkerCompletedEventHandler = Sub(s, e) done = e
        ' onProgress gets the current worker's progress control cast to ProgressForm, so it only
        ' works while CurrentWorker is set and its control is that form type.
        Dim reported As ProgressChangedEventHandler = Sub(s, e) If onProgress IsNot Nothing Then onProgress(DirectCast(FAGlobalStore.CurrentWorker.TransferControl, ProgressForm))
        ' Every 200 ms the timer sets answer on any open message box, which closes it; without
        ' this a modal box opened during start would block the test. ToArray takes a snapshot
        ' because closing a form changes Application.OpenForms during the walk.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       If f.GetType().Name.Contains("MessageBox") Then f.DialogResult = answer
                                   Next
                               End Sub
        AddHandler FAGlobalStore.ProgressFinished, finished
        AddHandler FAGlobalStore.ProgressReported, reported
        timer.Start()
        Try
            start()
            ' The wait ends on completion, on CurrentWorker becoming Nothing, or after 120 s;
            ' DoEvents pumps this thread's messages so the timer ticks and the events raised on
            ' this thread arrive.
            Dim limit As DateTime = DateTime.Now.AddSeconds(120)
            While done Is Nothing AndAlso FAGlobalStore.CurrentWorker IsNot Nothing AndAlso DateTime.Now < limit
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
        Finally
            ' Cleanup sits in Finally so a failing start leaves no handler on the shared
            ' FAGlobalStore events for later tests.
            timer.Dispose()
            RemoveHandler FAGlobalStore.ProgressFinished, finished
            RemoveHandler FAGlobalStore.ProgressReported, reported
        End Try
        Return done
    End Function

    Private Shared Function Upload(ByVal target As String, ByVal ParamArray files() As String) As UploadWorker
        ' Cleared so the wait in Run follows only the worker this call starts.
        FAGlobalStore.CurrentWorker = Nothing
        ' Every path becomes an UploadFileItem, and any message box is answered Yes.
        Dim e As RunWorkerCompletedEventArgs = Run(Sub() FAGlobalStore.UploadFiles(files.Select(Function(f) New UploadFileItem(f)).ToArray(), target, New UploadProgressForm(), Nothing, False, Nothing), DialogResult.Yes)
        Assert.False(e.Cancelled)
        ' Result holds the finished UploadWorker, which callers read for counts and error text.
        Return DirectCast(e.Result, UploadWorker)
    End Function

    <Fact>
    Public Sub J22_UploadSpeedShownIsTheFilesBytesOverItsTime()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        ' 32768 × 60 is 1,966,080 bytes.
        Write(Path.Combine(local, "big.bin"), 32768 * 60)
        Dim speeds As New List(Of Double)
        ' Keeps every speed reported with a ProgressInfo state, in the order reported.
        Dim reported As ProgressChangedEventHandler = Sub(s, e) If TypeOf e.UserState Is ProgressInfo Then speeds.Add(CType(e.UserState, ProgressInfo).CurrentSpeed)
        AddHandler FAGlobalStore.ProgressReported, reported
        ' The clock starts before the upload, so the elapsed time is at least the transfer's. At 2
        ' s the upper bound 3 × 1,966,080 / 2 is 2,949,120 B/s, and the lower bound 1 only asks
        ' for a positive speed.
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Try
            Assert.True(Upload(remote, Path.Combine(local, "big.bin")).IsTotalSuccess)
        Finally
            RemoveHandler FAGlobalStore.ProgressReported, reported
        End Try
        ' The last speed shown is close to the file's size over the time it took, not a multiple of it.
        Assert.InRange(speeds.Last(Function(v) v > 0), 1, 3 * 32768 * 60 / clock.Elapsed.TotalSeconds)
    End Sub

    <Fact>
    Public Sub UploadPutsEachSizeAndTreeOnTheServerByteForByte()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        ' Sizes cover 0 bytes, exactly 32768 bytes and 98,309 bytes (three times 32768 plus 5), in
        ' both random and repetitive content, plus a nested tree. The keys are paths below the
        ' remote folder.
        Dim sizes As New Dictionary(Of String, Byte()) From {
            {"empty.bin", Write(Path.Combine(local, "empty.bin"), 0)},
            {"one.bin", Write(Path.Combine(local, "one.bin"), 32768)},
            {"many.bin", Write(Path.Combine(local, "many.bin"), 32768 * 3 + 5)},
            {"many.txt", Write(Path.Combine(local, "many.txt"), 32768 * 3 + 5, True)},
            {"tree/a.txt", Write(Path.Combine(local, "tree", "a.txt"), 10)},
            {"tree/sub/b.bin", Write(Path.Combine(local, "tree", "sub", "b.bin"), 40000)}}
        ' Four files plus the "tree" folder, whose two files go along with it, make the 6
        ' transferred files.
        Dim worker As UploadWorker = Upload(remote, {"empty.bin", "one.bin", "many.bin", "many.txt", "tree"}.Select(Function(n) Path.Combine(local, n)).ToArray())
        Assert.True(worker.IsTotalSuccess, worker.ErrorMessage)
        Assert.Equal(6, worker.NumberOfTransferredFiles)
        For Each pair In sizes
            ' StubServer.Local maps the remote folder to the stub's folder on disk, so each file
            ' is compared byte for byte.
            Assert.Equal(pair.Value, IO.File.ReadAllBytes(Path.Combine(StubServer.Local(remote), pair.Key)))
        Next
    End Sub

    <Fact>
    Public Sub DownloadBringsBackAFileAndAFolderTree()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        Dim one As Byte() = Write(Path.Combine(local, "one.bin"), 70000)
        Dim deep As Byte() = Write(Path.Combine(local, "tree", "sub", "deep.txt"), 5, True)
        ' The upload puts content on the server for the download to fetch.
        Assert.True(Upload(remote, Path.Combine(local, "one.bin"), Path.Combine(local, "tree")).IsTotalSuccess)

        Dim target As String = LocalDir()
        ' Lists the remote folder's top level, which is one.bin and the tree folder.
        Dim items As DownloadFileItem() = FAGlobalStore.GetItems(remote).Select(Function(i) New DownloadFileItem(i)).ToArray()
        FAGlobalStore.CurrentWorker = Nothing
        Dim e As RunWorkerCompletedEventArgs = Run(Sub() FAGlobalStore.DownloadFiles(items, New DirectoryInfo(target), New DownloadProgressForm(), Nothing, False, False, Nothing))
        Dim worker As DownloadWorker = DirectCast(e.Result, DownloadWorker)
        Assert.True(worker.IsTotalSuccess, worker.ErrorMessage)
        ' The two counted files are one.bin and deep.txt from inside the tree.
        Assert.Equal(2, worker.NumberOfTransferredFiles)
        Assert.Equal(one, IO.File.ReadAllBytes(Path.Combine(target, "one.bin")))
        Assert.Equal(deep, IO.File.ReadAllBytes(Path.Combine(target, "tree", "sub", "deep.txt")))
    End Sub

    ''' <summary>Shows the progress window and gives the handler that clicks its Cancel Transfer button once the first chunk is through.</summary>
    Private Shared Function CancelAfterFirstChunk() As Action(Of ProgressForm)
        ' The progress dialog is turned on so the form with the Cancel button exists.
        ' CurrentWorker is cleared as Upload does.
        FAGlobalStore.SettingsStore.DisplayProgressDialog = True
        FAGlobalStore.CurrentWorker = Nothing
        Dim clicked As Boolean = False
        ' Runs on each progress report; it waits until some bytes have moved, then clicks once,
        ' and clicked stops later reports from clicking again.
        Return Sub(form)
                   If clicked OrElse FAGlobalStore.CurrentWorker.TotalTransferredBytes = 0 Then Return
                   clicked = True
                   ' Find searches child controls recursively, and Single fails the test if the
                   ' button is missing or found twice.
                   DirectCast(form.Controls.Find("btnCancelUpload", True).Single(), Button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub CancelStopsAnUploadInTheMiddle()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        ' 9,830,400 bytes, so the upload is still running when the first report triggers the
        ' cancel.
        Write(Path.Combine(local, "big.bin"), 32768 * 300)
        Dim e As RunWorkerCompletedEventArgs = Run(Sub() FAGlobalStore.UploadFiles({New UploadFileItem(Path.Combine(local, "big.bin"))}, remote, New UploadProgressForm(), Nothing, False, Nothing), onProgress:=CancelAfterFirstChunk())
        Assert.True(e.Cancelled)
        ' A cancelled upload leaves no file on the server side, not even a partial one.
        Assert.False(IO.File.Exists(Path.Combine(StubServer.Local(remote), "big.bin")))
    End Sub

    <Fact>
    Public Sub CancelStopsADownloadInTheMiddleAndKeepsNoPartOfTheFile()
        Dim remote As String = RemoteDir(), target As String = LocalDir()
        ' Made directly in the stub's folder instead of uploaded; SetLength gives 268,435,456
        ' bytes without writing them one by one, so setup is quick and the download long.
        Using big As New FileStream(Path.Combine(StubServer.Local(remote), "big.bin"), FileMode.Create)
            big.SetLength(256L * 1024 * 1024)
        End Using
        Dim items As DownloadFileItem() = FAGlobalStore.GetItems(remote).Select(Function(i) New DownloadFileItem(i)).ToArray()
        Dim e As RunWorkerCompletedEventArgs = Run(Sub() FAGlobalStore.DownloadFiles(items, New DirectoryInfo(target), New DownloadProgressForm(), Nothing, False, False, Nothing), onProgress:=CancelAfterFirstChunk())
        Assert.True(e.Cancelled)
        Assert.False(IO.File.Exists(Path.Combine(target, "big.bin")))
    End Sub

    <Fact>
    Public Sub RefusedFileIsCountedAsAnErrorWithTheServersText()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        Write(Path.Combine(local, "x|y.txt"), 3)
        ' A name with "|" is a good one here but not on the server, which refuses the file.
        Dim worker As UploadWorker = Upload(remote, Path.Combine(local, "x|y.txt"))
        ' The refusal counts as a failure: no file is transferred and the server's reply reaches
        ' ErrorMessage.
        Assert.False(worker.IsTotalSuccess)
        Assert.Equal(0, worker.NumberOfTransferredFiles)
        Assert.Contains("10007", worker.ErrorMessage)
    End Sub

    <Fact>
    Public Sub UploadIntoAFolderGoneFromTheServerStopsAtItsListing()
        Dim local As String = LocalDir()
        StubServer.Login()
        Write(Path.Combine(local, "late.txt"), 3)
        ' With CurrentWorker cleared and no worker started, Run's wait loop ends as soon as
        ' UploadFiles returns, so the result stays Nothing.
        FAGlobalStore.CurrentWorker = Nothing
        ' The listing's error is shown (its message box answered) and no transfer starts.
        Assert.Null(Run(Sub() FAGlobalStore.UploadFiles({New UploadFileItem(Path.Combine(local, "late.txt"))}, "\alice\gone\", New UploadProgressForm(), Nothing, False, Nothing), DialogResult.OK))
        Assert.Null(FAGlobalStore.CurrentWorker)
    End Sub

    <Fact>
    Public Sub UnchangedFileIsSkippedTheSecondTimeAndAChangedOneUploadedAgain()
        ' The upload record is initialised before this test's first upload, so that upload is
        ' recorded and the second one is checked against it.
        Call New AldaNiaDBWrapper().InitUpoadDB()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        Dim file As String = Path.Combine(local, "doc.txt")
        Write(file, 100)
        Assert.Equal(1, Upload(remote, file).NumberOfTransferredFiles)
        Dim again As UploadWorker = Upload(remote, file)
        Assert.Equal(1, again.NumberOfSkippedFiles)
        ' The record lies in the program's folder, so the next start finds it.
        Assert.True(IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenvaTia", "AldaNia", "FA_UPLOAD_DB.tsv")))
        Dim changed As Byte() = Write(file, 120)
        ' The rewrite to 120 bytes and the time one minute ahead make both the size and the
        ' modification time differ from the first upload's.
        IO.File.SetLastWriteTime(file, DateTime.Now.AddMinutes(1))
        Dim third As UploadWorker = Upload(remote, file)
        Assert.Equal(0, third.NumberOfSkippedFiles)
        ' The third upload sends the new content, so the server holds the 120 new bytes.
        Assert.Equal(changed, IO.File.ReadAllBytes(Path.Combine(StubServer.Local(remote), "doc.txt")))
    End Sub
    <Fact>
    Public Sub MoveLeavesTheFilesOnlyAtTheDestinationAndDeletesNothingWhenOneFailed()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        Dim a As Byte() = Write(Path.Combine(local, "a.bin"), 70000)
        Write(Path.Combine(local, "tree", "b.txt"), 10)
        Write(Path.Combine(local, "c.bin"), 10)
        ' A local file named "clash" meets a remote folder of the same name made just below.
        Write(Path.Combine(local, "clash"), 10)
        Assert.True(FAGlobalStore.CreateNewFolder(remote, "clash"))
        Using form As New FileBrowserForm()
            form.Show()
            ' The remote pane shows the target folder, as when it was picked for the paste; the cut nodes are the local pane's.
            Dim remotePane As RemoteFileBrowserControl = DirectCast(form.Controls.Find("remoteFileBrowserControl", True).Single(), RemoteFileBrowserControl)
            remotePane.GetTreeRowByPath("\alice").Expanded = True
            ' move calls UploadFiles with the move flag set and one tree item per path:
            ' FolderTreeItem for folders, FileTreeItem for files. The cast gives If a common
            ' IBrowserTreeItem type.
            Dim move As Action(Of String()) = Sub(names)
                                                   Dim paths As String() = names.Select(Function(n) Path.Combine(local, n)).ToArray()
                                                   FAGlobalStore.CurrentWorker = Nothing
                                                   Run(Sub() FAGlobalStore.UploadFiles(paths.Select(Function(p) New UploadFileItem(p)).ToArray(), remote, New UploadProgressForm(), remotePane, True,
                                                       paths.Select(Function(p) If(Directory.Exists(p), New FolderTreeItem(p, Nothing, Nothing), CType(New FileTreeItem(p, Nothing), IBrowserTreeItem))).ToArray()), DialogResult.Yes)
                                               End Sub
            move({"a.bin", "tree"})
            ' The sources may be removed after the transfer ends, so the test pumps messages for
            ' up to 30 s until both are gone.
            Dim limit As DateTime = DateTime.Now.AddSeconds(30)
            While (IO.File.Exists(Path.Combine(local, "a.bin")) OrElse Directory.Exists(Path.Combine(local, "tree"))) AndAlso DateTime.Now < limit
                Application.DoEvents()
            End While
            Assert.False(IO.File.Exists(Path.Combine(local, "a.bin")))
            Assert.False(Directory.Exists(Path.Combine(local, "tree")))
            Assert.Equal(a, IO.File.ReadAllBytes(Path.Combine(StubServer.Local(remote), "a.bin")))
            Assert.True(IO.File.Exists(Path.Combine(StubServer.Local(remote), "tree", "b.txt")))
            ' A folder on the server has the name of "clash": that file fails, so c.bin stays too.
            move({"c.bin", "clash"})
            ' Pumps messages for 1 s to give any deletion time to happen, then checks that both
            ' files are still there.
            limit = DateTime.Now.AddSeconds(1)
            While DateTime.Now < limit : Application.DoEvents() : End While
            Assert.True(IO.File.Exists(Path.Combine(local, "c.bin")))
            Assert.True(IO.File.Exists(Path.Combine(local, "clash")))
        End Using
    End Sub
    <Fact>
    Public Sub AddFilesDialogListsAFileDroppedTwiceOnce()
        Dim file As String = Path.Combine(LocalDir(), "twice.txt")
        Write(file, 10)
        Using dialog As New AddFilesDialog(TransferType.CreateLinkOnly)
            dialog.Show()
            Dim list As Control = dialog.Controls.Find("lstSelectedFiles", True).Single()
            For i As Integer = 1 To 2
                ' OnDragDrop is protected, so reflection raises it; the same file is dropped
                ' twice.
                GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)})
            Next
            Assert.Single(dialog.SelectedFiles)
            ' WaitFor polls because the total size text may update later; 10 bytes show as "10 B".
            Assert.True(Panes.WaitFor(Function() dialog.Controls.Find("txtTotalSize", True).Single().Text = "10 B"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadDialogAddsAFolderRecursivelyForTheDownload()
        Dim local As String = LocalDir(), remote As String = RemoteDir()
        Dim deep As Byte() = Write(Path.Combine(local, "tree", "sub", "deep.bin"), 40000)
        Assert.True(Upload(remote, Path.Combine(local, "tree")).IsTotalSuccess)
        Dim target As String = LocalDir()
        Using dialog As New DownloadDialog()
            dialog.Show()
            Dim list As ListView = DirectCast(dialog.Controls.Find("lvwRemoteFiles", True).Single(), ListView)
            ' Selects one item by its key and raises the protected OnDoubleClick through
            ' reflection.
            Dim open As Action(Of String) = Sub(name)
                                                list.SelectedItems.Clear() : list.Items(name).Selected = True
                                                GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
                                            End Sub
            ' The volumes list, then the folder the test made; "Add selected" takes the tree below it.
            open("alice")
            ' A remote path such as "\alice\t1234abcd\" splits on "\" into "", "alice",
            ' "t1234abcd" and "", so index 2 is the folder's name, used as the list key.
            list.SelectedItems.Clear() : list.Items(remote.Split("\"c)(2)).Selected = True
            DirectCast(dialog.Controls.Find("btnAdd", True).Single(), Button).PerformClick()
            ' The target is typed into the text box; the download then reads it back through
            ' dialog.TargetDirectory.
            dialog.Controls.Find("txtLocalFolder", True).Single().Text = target
            FAGlobalStore.CurrentWorker = Nothing
            Dim e As RunWorkerCompletedEventArgs = Run(Sub() FAGlobalStore.DownloadFiles(dialog.SelectedFiles, dialog.TargetDirectory, New DownloadProgressForm(), Nothing, False, False, Nothing))
            Assert.True(DirectCast(e.Result, DownloadWorker).IsTotalSuccess)
        End Using
        ' The search covers all subfolders because the tree is recreated below target, and Single
        ' demands exactly one deep.bin.
        Assert.Equal(deep, IO.File.ReadAllBytes(Directory.GetFiles(target, "deep.bin", SearchOption.AllDirectories).Single()))
    End Sub
End Class
