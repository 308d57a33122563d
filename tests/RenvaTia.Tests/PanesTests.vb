''' <summary>The Explorer window's file operations on both panes (jobs J11, J12, J23-J32), driven
''' through the window's own menus, toolbar and context menus against the local disk and the stub server.</summary>
Public Class PanesTests
    Private Shared ReadOnly Docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    ''' <summary>
    ''' Computed once for the whole class: the path of a file that holds one line per path handed to
    ''' the program's opener, which WasOpened reads.
    ''' </summary>
    Private Shared ReadOnly Opened As String = StubServer.RecordingOpener()

    Private Shared Function WasOpened(ByVal p As Panes, ByVal file As String) As Boolean
        ' Opening can finish after the click returns, so this polls through Panes.WaitFor and
        ' gives False only after 20 seconds without the path among the file's lines.
        Return Panes.WaitFor(Function() IO.File.Exists(Opened) AndAlso IO.File.ReadAllLines(Opened).Contains(file))
    End Function

    ''' <summary>A fresh local folder under Documents.</summary>
    Private Shared Function LocalDir(ByVal name As String) As String
        ' Six hex characters of a new GUID make the folder unique per call, so runs never see each
        ' other's leftovers in Documents.
        Dim d As String = Path.Combine(Docs, name & Guid.NewGuid().ToString("N").Substring(0, 6))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>A fresh remote folder in alice's volume, made on the server's disk.</summary>
    Private Shared Function RemoteDir(ByVal name As String) As String
        ' Remote paths are backslash paths under alice's volume, and StubServer.Local turns one
        ' into the folder on the server's disk where the test prepares content.
        Dim d As String = "\alice\" & name & Guid.NewGuid().ToString("N").Substring(0, 6)
        StubServer.Login()
        Directory.CreateDirectory(StubServer.Local(d))
        Return d
    End Function

    <Fact>
    Public Sub J11_LocalPaneListsFilesAndFollowsTheDisk()
        Dim d As String = LocalDir("j11")
        ' A VB array bound is its upper index, so Byte(2047) holds 2048 bytes, the size asserted
        ' below.
        File.WriteAllBytes(Path.Combine(d, "a.txt"), New Byte(2047) {})
        Using p As New Panes()
            Dim item As IBrowserTreeItem = Panes.RowOf(p.Local, Path.Combine(d, "a.txt")).Item
            Assert.Equal(2048L, item.Size)
            Assert.False(String.IsNullOrEmpty(item.ItemType))
            Assert.True(item.LastModified.HasValue)
            File.WriteAllText(Path.Combine(d, "b.txt"), "b")
            ' b.txt is written after the pane has listed the folder, so its row appears only once
            ' the pane notices the change on disk; the test polls rather than checking at once.
            Assert.True(Panes.WaitFor(Function() Panes.RowOf(p.Local, Path.Combine(d, "b.txt")) IsNot Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub J12_RemotePaneListsVolumeAndFolders()
        Dim d As String = RemoteDir("j12")
        File.WriteAllBytes(Path.Combine(StubServer.Local(d), "r.bin"), New Byte(99) {})
        Using p As New Panes()
            ' The volume root is a protected item; later tests rely on this when they expect
            ' rename and delete of "\alice" to be refused.
            Assert.True(CType(Panes.RowOf(p.Remote, "\alice").Item, IBrowserTreeItem).IsProtectedItem)
            Dim item As IBrowserTreeItem = Panes.RowOf(p.Remote, d & "\r.bin").Item
            Assert.Equal(100L, item.Size)
            Assert.True(item.LastModified.HasValue)
        End Using
    End Sub

    <Fact>
    Public Sub J25_NewFolderInBothPanes()
        Dim d As String = LocalDir("j25")
        Dim r As String = RemoteDir("j25")
        Using p As New Panes()
            p.Pick(p.Local, d)
            ' The Panes timer takes this name from the queue when the new-folder dialog opens;
            ' with an empty queue that dialog is cancelled.
            p.Names.Enqueue("made")
            p.Click("mnuFile_NewFolder")
            Assert.True(Directory.Exists(Path.Combine(d, "made")))
            p.Pick(p.Local, d)
            p.Names.Enqueue("made")
            p.Click("ctxMenu_NewFolder")
            ' The second request repeats "made" in the same folder; the timer records the
            ' resulting message box, and its text must say the folder already exists.
            Assert.Contains(p.Messages, Function(m) m.Contains("already exists"))
            p.Pick(p.Remote, r)
            p.Names.Enqueue("rmade")
            p.Click("newFolderRToolStripButton")
            Assert.True(Directory.Exists(Path.Combine(StubServer.Local(r), "rmade")))
            ' The folder must exist both on the server's disk and as a row in the remote tree, so
            ' the pane refreshed after creating it.
            Assert.NotNull(Panes.RowOf(p.Remote, r & "\rmade"))
        End Using
    End Sub
    <Fact>
    Public Sub J25_ABlankFolderNameCannotBeConfirmed()
        ' The dialog is shown on its own, outside Panes, so no timer answers it and its state can
        ' be read directly.
        Using dialog As New CreateRemoteFolderDialog()
            dialog.Show()
            Dim ok As Button = DirectCast(dialog.Controls.Find("btnOk", True).Single(), Button)
            For Each name As String In {"   ", ""}
                ' Setting a non-blank name first makes each blank value a real change, so the
                ' disabled state comes from the blank value and not from how the dialog started.
                dialog.NewFolderName = "made"
                dialog.NewFolderName = name
                Assert.False(ok.Enabled)
                ' With no AcceptButton, pressing Enter cannot confirm a blank name either.
                Assert.Null(dialog.AcceptButton)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub J26_RenameInBothPanesButNotTheVolume()
        Dim d As String = LocalDir("j26")
        File.WriteAllText(Path.Combine(d, "old.txt"), "x")
        Dim r As String = RemoteDir("j26")
        Directory.CreateDirectory(Path.Combine(StubServer.Local(r), "rold"))
        Using p As New Panes()
            p.Pick(p.Local, Path.Combine(d, "old.txt"))
            p.Names.Enqueue("new.txt")
            p.Click("mnuFile_Rename")
            Assert.True(File.Exists(Path.Combine(d, "new.txt")))
            p.Pick(p.Remote, r & "\rold")
            p.Names.Enqueue("rnew")
            p.Click("rctxMenu_Rename")
            Assert.True(Directory.Exists(Path.Combine(StubServer.Local(r), "rnew")))
            Assert.NotNull(Panes.RowOf(p.Remote, r & "\rnew"))
            p.Pick(p.Remote, "\alice")
            ' No name is queued: the volume must be refused with a message, and if a name prompt
            ' did open it would be cancelled.
            p.Click("RenameRToolStripButton")
            Assert.Contains(p.Messages, Function(m) m.Contains("cannot be renamed"))
        End Using
    End Sub

    <Fact>
    Public Sub J27_DeleteInBothPanesRemoteFoldersRecursively()
        Dim d As String = LocalDir("j27")
        File.WriteAllText(Path.Combine(d, "gone.txt"), "x")
        Dim r As String = RemoteDir("j27")
        Directory.CreateDirectory(Path.Combine(StubServer.Local(r), "sub", "deeper"))
        File.WriteAllText(Path.Combine(StubServer.Local(r), "sub", "deeper", "f.txt"), "x")
        File.WriteAllText(Path.Combine(StubServer.Local(r), "a_r.txt"), "x")
        Using p As New Panes()
            p.Pick(p.Local, Path.Combine(d, "gone.txt"))
            p.Click("deleteToolStripButton")
            ' Deleting runs in the background, so the test polls for the file to disappear and
            ' then waits for the window to be enabled again before picking in the other pane.
            Assert.True(Panes.WaitFor(Function() Not File.Exists(Path.Combine(d, "gone.txt"))))
            Panes.WaitFor(Function() p.Form.Enabled)
            ' Both a folder two levels deep and a file are selected, so the remote delete must
            ' empty subfolders before removing them; the joined messages become the failure text
            ' if it does not.
            p.Pick(p.Remote, r & "\sub", r & "\a_r.txt")
            p.Click("mnuFile_Delete")
            Assert.True(Panes.WaitFor(Function() Not Directory.Exists(Path.Combine(StubServer.Local(r), "sub"))), String.Join("|", p.Messages))
            Assert.True(Panes.WaitFor(Function() p.Form.Enabled AndAlso Panes.RowOf(p.Remote, r & "\sub") Is Nothing), String.Join("|", p.Messages))
            Assert.False(File.Exists(Path.Combine(StubServer.Local(r), "a_r.txt")))
            ' The recursive delete lists each remote folder; no listing error may have been
            ' reported along the way.
            Assert.DoesNotContain(p.Messages, Function(m) m.Contains("Could not list"))
            p.Pick(p.Remote, "\alice")
            p.Click("rctxMenu_Delete")
            Assert.Contains(p.Messages, Function(m) m.Contains("cannot be deleted"))
        End Using
    End Sub

    <Fact>
    Public Sub J27_TheProgressDialogClosesWhenItsOwnerClosesIt_WithoutACancel()
        Using dialog As New DeleteProgressDialog()
            Dim cancels As Integer = 0
            ' The handler counts OperationCanceled events; closing from code must hide the dialog
            ' without raising any.
            AddHandler dialog.OperationCanceled, Sub() cancels += 1
            dialog.Show()
            dialog.Close()
            Assert.False(dialog.Visible)
            Assert.Equal(0, cancels)
        End Using
    End Sub

    <Fact>
    Public Sub J30_PropertiesShowNameSizeAndDates()
        Dim d As String = LocalDir("j30")
        ' 1536 bytes is exactly 1.5 KB; the expected text formats 1.5 with "N", so it follows the
        ' current culture, e.g. "1.50 KB (1536 bytes)".
        File.WriteAllBytes(Path.Combine(d, "p.bin"), New Byte(1535) {})
        Dim r As String = RemoteDir("j30")
        File.WriteAllBytes(Path.Combine(StubServer.Local(r), "rp.bin"), New Byte(9) {})
        Using p As New Panes()
            p.Pick(p.Local, Path.Combine(d, "p.bin"))
            p.Click("mnuFile_Properties")
            ' The Panes timer records each properties dialog's control texts by control name and
            ' closes it; Last() is the dialog opened by the click just made.
            Assert.Equal("p.bin", p.Dialogs.Last()("txtFileName"))
            Assert.Equal(1.5.ToString("N") & " KB (1536 bytes)", p.Dialogs.Last()("txtSize"))
            Assert.NotEqual("", p.Dialogs.Last()("txtUpdated"))
            p.Pick(p.Remote, r & "\rp.bin")
            p.Click("rctxMenu_Properties")
            Assert.Equal("rp.bin", p.Dialogs.Last()("txtFileName"))
            ' A 10-byte file; only the number is checked, not its unit wording.
            Assert.Contains("10", p.Dialogs.Last()("txtSize"))
        End Using
    End Sub

    <Fact>
    Public Sub J31_RefreshShowsWhatChangedOnTheServer()
        Dim r As String = RemoteDir("j31")
        ' "eleven byte" is 11 characters and "now twenty-four bytes..." is 24, so the size must
        ' change from 11 to 24 after the refresh.
        File.WriteAllText(Path.Combine(StubServer.Local(r), "changed.txt"), "eleven byte")
        Using p As New Panes()
            Assert.Equal(11L, CType(Panes.RowOf(p.Remote, r & "\changed.txt").Item, IBrowserTreeItem).Size)
            File.WriteAllText(Path.Combine(StubServer.Local(r), "late.txt"), "x")
            File.WriteAllText(Path.Combine(StubServer.Local(r), "changed.txt"), "now twenty-four bytes...")
            ' Refresh acts on the active pane, so the remote pane is made active first.
            p.Form.SetActiveBrowserControl(p.Remote)
            p.Click("mnuTools_Refresh")
            Assert.NotNull(Panes.RowOf(p.Remote, r & "\late.txt"))
            Assert.Equal(24L, CType(Panes.RowOf(p.Remote, r & "\changed.txt").Item, IBrowserTreeItem).Size)
        End Using
    End Sub

    <Fact>
    Public Sub J31_RefreshOfTheLocalPaneHoldsNoMoreHandles()
        Dim d As String = LocalDir("j31")
        Directory.CreateDirectory(Path.Combine(d, "sub"))
        Using p As New Panes()
            ' Finding the row expands the folders on the way, so the refreshes below also cover an
            ' expanded subfolder.
            Panes.RowOf(p.Local, Path.Combine(d, "sub"))
            p.Form.SetActiveBrowserControl(p.Local)
            p.Click("mnuTools_Refresh")
            ' Counted after one refresh, so the baseline already includes whatever a single
            ' refresh holds; /proc/self/fd lists this process's open descriptors on Linux.
            Dim open As Integer = Directory.GetFiles("/proc/self/fd").Length
            For i As Integer = 1 To 10
                p.Click("mnuTools_Refresh")
            Next
            ' Each refreshed folder gives back its old watcher's handle.
            Assert.InRange(Directory.GetFiles("/proc/self/fd").Length, 0, open + 5)
        End Using
    End Sub

    <Fact>
    Public Sub J32_TickedItemsAreWhatTheOperationsActOn()
        Dim d As String = LocalDir("j32")
        For Each n As String In {"t1.txt", "t2.txt", "keep.txt"}
            File.WriteAllText(Path.Combine(d, n), n)
        Next
        Using p As New Panes()
            p.Form.HasCheckBoxes = True
            ' With no paths given, Pick only clears the selection and activates the pane, so the
            ' ticks alone decide what is deleted.
            p.Pick(p.Local)
            For Each n As String In {"t1.txt", "t2.txt"}
                CType(Panes.RowOf(p.Local, Path.Combine(d, n)).Item, IBrowserTreeItem).CheckState = CheckState.Checked
            Next
            p.Click("mnuFile_Delete")
            Assert.True(Panes.WaitFor(Function() Not File.Exists(Path.Combine(d, "t1.txt")) AndAlso Not File.Exists(Path.Combine(d, "t2.txt"))))
            ' keep.txt was never ticked and must survive the delete.
            Assert.True(File.Exists(Path.Combine(d, "keep.txt")))
            Panes.WaitFor(Function() p.Form.Enabled)
            p.Form.SetActiveBrowserControl(p.Remote)
            p.Click("mnuEdit_CheckAll")
            ' Check All on the remote pane must tick the volume row too.
            Assert.Equal(CheckState.Checked, CType(Panes.RowOf(p.Remote, "\alice").Item, IBrowserTreeItem).CheckState)
        End Using
    End Sub
    <Fact>
    Public Sub J28_CopyAndMoveOnTheLocalDisk()
        Dim src As String = LocalDir("j28s"), dst As String = LocalDir("j28d")
        Directory.CreateDirectory(Path.Combine(src, "f", "s"))
        File.WriteAllText(Path.Combine(src, "f", "s", "x.txt"), "x")
        File.WriteAllText(Path.Combine(src, "a.txt"), "a")
        File.WriteAllText(Path.Combine(src, "b.txt"), "b")
        Using p As New Panes()
            p.Pick(p.Local, Path.Combine(src, "f"))
            p.Click("mnuEdit_Copy")
            p.Pick(p.Local, dst)
            p.Click("PasteToolStripButton")
            ' The copy is asserted without waiting, and the nested file shows that the folder was
            ' copied with its subfolder.
            Assert.True(File.Exists(Path.Combine(dst, "f", "s", "x.txt")))
            p.Pick(p.Local, Path.Combine(src, "a.txt"))
            p.Click("ctxMenu_Cut")
            p.Pick(p.Local, dst)
            p.Click("ctxMenu_Paste")
            Assert.True(File.Exists(Path.Combine(dst, "a.txt")))
            ' The pasted file shows up at once, but the source is removed only after the move
            ' finishes, so that part is polled.
            Assert.True(Panes.WaitFor(Function() p.Form.Enabled AndAlso Not File.Exists(Path.Combine(src, "a.txt"))))
            ' As the following asserts show, a drop with False as the first argument moves b.txt
            ' into dst instead of copying it.
            p.Local.DragDropped(False, Panes.RowOf(p.Local, dst).Item, {Panes.RowOf(p.Local, Path.Combine(src, "b.txt")).Item})
            Assert.True(File.Exists(Path.Combine(dst, "b.txt")))
            Assert.True(Panes.WaitFor(Function() p.Form.Enabled AndAlso Not File.Exists(Path.Combine(src, "b.txt"))))
        End Using
    End Sub

    <Fact>
    Public Sub J29_CopyAndMoveOnTheServer()
        Dim src As String = RemoteDir("j29s"), dst As String = RemoteDir("j29d")
        Directory.CreateDirectory(Path.Combine(StubServer.Local(src), "f"))
        File.WriteAllText(Path.Combine(StubServer.Local(src), "f", "in.txt"), "x")
        File.WriteAllText(Path.Combine(StubServer.Local(src), "a.txt"), "a")
        File.WriteAllText(Path.Combine(StubServer.Local(src), "b.txt"), "b")
        Using p As New Panes()
            p.Pick(p.Remote, src & "\f")
            p.Click("CopyRToolStripButton")
            p.Pick(p.Remote, dst)
            p.Click("rctxMenu_Paste")
            Assert.True(Panes.WaitFor(Function() p.Form.Enabled AndAlso File.Exists(Path.Combine(StubServer.Local(dst), "f", "in.txt"))))
            ' Copy on the server must leave the source in place, unlike the cut and drag steps
            ' below.
            Assert.True(File.Exists(Path.Combine(StubServer.Local(src), "f", "in.txt")))
            p.Pick(p.Remote, src & "\a.txt")
            p.Click("mnuEdit_Cut")
            p.Pick(p.Remote, dst)
            p.Click("mnuEdit_Paste")
            Assert.True(Panes.WaitFor(Function() p.Form.Enabled AndAlso File.Exists(Path.Combine(StubServer.Local(dst), "a.txt"))))
            Assert.False(File.Exists(Path.Combine(StubServer.Local(src), "a.txt")))
            ' The moved file must also be listed under dst in the remote tree.
            Assert.NotNull(Panes.RowOf(p.Remote, dst & "\a.txt"))
            p.Remote.DragDropped(False, Panes.RowOf(p.Remote, dst).Item, {Panes.RowOf(p.Remote, src & "\b.txt").Item})
            Assert.True(Panes.WaitFor(Function() p.Form.Enabled AndAlso File.Exists(Path.Combine(StubServer.Local(dst), "b.txt"))))
            Assert.False(File.Exists(Path.Combine(StubServer.Local(src), "b.txt")))
        End Using
    End Sub
    <Fact>
    Public Sub J23_LocalFileOpensWithItsProgram()
        Dim d As String = LocalDir("j23")
        File.WriteAllText(Path.Combine(d, "o.txt"), "x")
        Using p As New Panes()
            p.Pick(p.Local, Path.Combine(d, "o.txt"))
            p.Click("OpenToolStripButton")
            Assert.True(WasOpened(p, Path.Combine(d, "o.txt")))
            ' A folder goes to the opener too, and the program goes on.
            p.Pick(p.Local, d)
            p.Click("ctxMenu_Open")
            ' A folder is passed to the opener just like a file, and the test goes on in the same
            ' window afterwards.
            Assert.True(WasOpened(p, d))
        End Using
    End Sub

    <Fact>
    Public Sub J24_RemoteFileIsDownloadedToDocumentsAndOpened()
        Dim r As String = RemoteDir("j24")
        ' The download lands in the shared Documents folder, so a unique name keeps a file from an
        ' earlier run from satisfying the checks.
        Dim name As String = "o" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".txt"
        File.WriteAllText(Path.Combine(StubServer.Local(r), name), "remote")
        Using p As New Panes()
            p.Pick(p.Remote, r & "\" & name)
            p.Click("OpenRToolStripButton")
            Assert.True(WasOpened(p, Path.Combine(Docs, name)))
            ' The file's content shows the opened file is the downloaded copy of the server's
            ' file.
            Assert.Equal("remote", File.ReadAllText(Path.Combine(Docs, name)))
        End Using
    End Sub

    <Fact>
    Public Sub J25_NewFolderInTheUploadFolderChooser()
        Dim r As String = RemoteDir("j25c")
        Using p As New Panes(), chooser As New RenvaTia.Desktop.AldaNia.BrowseRemoteFolder()
            ' Kept stops the Panes timer from closing the chooser, while it still answers the name
            ' prompt the chooser opens.
            p.Kept.Add(chooser)
            chooser.Show()
            chooser.LoadPath(r)
            p.Names.Enqueue("chosen")
            CType(chooser.Controls.Find("btnCreateNew", True)(0), Button).PerformClick()
            Assert.True(Directory.Exists(Path.Combine(StubServer.Local(r), "chosen")))
            ' SelectedPath has no leading backslash: for "\alice\j25cXXXXXX" it is
            ' "alice\j25cXXXXXX\chosen".
            Assert.Equal(r.TrimStart("\"c) & "\chosen", chooser.SelectedPath)
        End Using
    End Sub

    <Fact>
    Public Sub J25_WithoutASession_TheUploadFolderChooserOffersNoNewFolder()
        Using p As New Panes(), chooser As New RenvaTia.Desktop.AldaNia.BrowseRemoteFolder()
            p.Kept.Add(chooser)
            ' With no session no volume is listed, so there is no folder to make a new one in.
            FAGlobalStore.gsToken = Nothing : FAGlobalStore.gsUserName = Nothing
            Try
                chooser.Show()
                p.Names.Enqueue("orphan")
                CType(chooser.Controls.Find("btnCreateNew", True)(0), Button).PerformClick()
                ' The queued name is still there, which shows no name prompt opened.
                Assert.Equal(1, p.Names.Count)
            Finally
                ' Logging in again in Finally leaves a session for the tests that follow, even
                ' when the assert fails.
                StubServer.Login()
            End Try
        End Using
    End Sub
End Class
