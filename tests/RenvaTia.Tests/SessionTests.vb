''' <summary>Signing in and listing through FAGlobalStore against the stub server.</summary>
Public Class SessionTests
    <Fact>
    Public Sub LoginListsTheUsersVolume()
        Assert.False(String.IsNullOrEmpty(StubServer.Login()))
        Dim volumes As RenvaTia.Desktop.AlneTro.MelraTo.UserVolume() = FAGlobalStore.GetVolumes()
        Assert.Equal("alice", volumes.Single().Username)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Assert.Throws(Of InvalidUserNameOrPasswordException)(Function() StubServer.Login("alice", "wrong"))
    End Sub
End Class
