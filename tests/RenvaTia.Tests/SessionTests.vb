''' <summary>Signing in and listing through FAGlobalStore against the stub server.</summary>
Public Class SessionTests
    <Fact>
    Public Sub LoginListsTheUsersVolume()
        ' A non-empty token shows that the sign-in succeeded.
        Assert.False(String.IsNullOrEmpty(StubServer.Login()))
        Dim volumes As RenvaTia.Desktop.AlneTro.MelraTo.UserVolume() = FAGlobalStore.GetVolumes()
        Assert.Equal("alice", volumes.Single().Username)
    End Sub

    <Fact>
    Public Sub ListingShowsWhatTheServerHolds()
        StubServer.Login()
        Directory.CreateDirectory(StubServer.Local("\alice\listing\sub"))
        ' New Byte(1233) gives the upper bound 1233, so the file holds 1234 bytes, which the
        ' listing reports as the string "1234".
        File.WriteAllBytes(StubServer.Local("\alice\listing\a.txt"), New Byte(1233) {})
        Dim items As RenvaTia.Desktop.AlneTro.MelraTo.Item() = FAGlobalStore.GetItems("\alice\listing\")
        ' Folders come before files in the listing.
        Assert.Equal({"sub", "a.txt"}, items.Select(Function(i) i.Name))
        Assert.Equal("1234", items(1).Size)
        ' An item's Path is its parent folder, not its own full path.
        Assert.Equal("\alice\listing\", items(1).Path)
        ' The lists given are filled with the folders and the files (the server spells the types in lower case).
        Dim folders As New List(Of RenvaTia.Desktop.AlneTro.MelraTo.Item), files As New List(Of RenvaTia.Desktop.AlneTro.MelraTo.Item)
        FAGlobalStore.GetItems("\alice\listing\", Nothing, folders, files)
        Assert.Equal({"sub"}, folders.Select(Function(i) i.Name))
        Assert.Equal({"a.txt"}, files.Select(Function(i) i.Name))
        Assert.Equal({"sub"}, FAGlobalStore.GetFolders("\alice\listing\").Select(Function(i) i.Name))
        Assert.Equal({"a.txt"}, FAGlobalStore.GetFiles("\alice\listing\").Select(Function(i) i.Name))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        ' A wrong password raises InvalidUserNameOrPasswordException instead of returning a token.
        Assert.Throws(Of InvalidUserNameOrPasswordException)(Function() StubServer.Login("alice", "wrong"))
    End Sub
End Class
