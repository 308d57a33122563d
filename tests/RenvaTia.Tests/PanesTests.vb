''' <summary>The Explorer window's file operations on both panes (jobs J11, J12, J23-J32), driven
''' through the window's own menus, toolbar and context menus against the local disk and the stub server.</summary>
Public Class PanesTests
    Private Shared ReadOnly Docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

    ''' <summary>A fresh local folder under Documents.</summary>
    Private Shared Function LocalDir(ByVal name As String) As String
        Dim d As String = Path.Combine(Docs, name & Guid.NewGuid().ToString("N").Substring(0, 6))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>A fresh remote folder in alice's volume, made on the server's disk.</summary>
    Private Shared Function RemoteDir(ByVal name As String) As String
        Dim d As String = "\alice\" & name & Guid.NewGuid().ToString("N").Substring(0, 6)
        StubServer.Login()
        Directory.CreateDirectory(StubServer.Local(d))
        Return d
    End Function

    <Fact>
    Public Sub J11_LocalPaneListsFilesAndFollowsTheDisk()
        Dim d As String = LocalDir("j11")
        File.WriteAllBytes(Path.Combine(d, "a.txt"), New Byte(2047) {})
        Using p As New Panes()
            Dim item As IBrowserTreeItem = Panes.RowOf(p.Local, Path.Combine(d, "a.txt")).Item
            Assert.Equal(2048L, item.Size)
            Assert.False(String.IsNullOrEmpty(item.ItemType))
            Assert.True(item.LastModified.HasValue)
            File.WriteAllText(Path.Combine(d, "b.txt"), "b")
            Assert.True(Panes.WaitFor(Function() Panes.RowOf(p.Local, Path.Combine(d, "b.txt")) IsNot Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub J12_RemotePaneListsVolumeAndFolders()
        Dim d As String = RemoteDir("j12")
        File.WriteAllBytes(Path.Combine(StubServer.Local(d), "r.bin"), New Byte(99) {})
        Using p As New Panes()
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
            p.Names.Enqueue("made")
            p.Click("mnuFile_NewFolder")
            Assert.True(Directory.Exists(Path.Combine(d, "made")))
            p.Pick(p.Local, d)
            p.Names.Enqueue("made")
            p.Click("ctxMenu_NewFolder")
            Assert.Contains(p.Messages, Function(m) m.Contains("already exists"))
            p.Pick(p.Remote, r)
            p.Names.Enqueue("rmade")
            p.Click("newFolderRToolStripButton")
            Assert.True(Directory.Exists(Path.Combine(StubServer.Local(r), "rmade")))
            Assert.NotNull(Panes.RowOf(p.Remote, r & "\rmade"))
        End Using
    End Sub
End Class
