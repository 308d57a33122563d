''' <summary>Session, tray, desktop uploader, command file and preference jobs, run in the running program.</summary>
Public Class SessionJobsTests
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "renvatia-session-" & Guid.NewGuid().ToString("N"))

    Private Shared Function LocalFile(ByVal name As String) As String
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, name), "content of " & name)
        Return Path.Combine(Folder, name)
    End Function

    ' Uploads from the tray, drops and command files go to the permanent folder, so no folder chooser opens.
    Private Shared Sub UsePermanentFolder(ByVal remote As String)
        Directory.CreateDirectory(StubServer.Local(remote))
        FAGlobalStore.SettingsStore.PermanentRemoteFolder = remote
        FAGlobalStore.SettingsStore.UsePermanentRemoteFolder = True
    End Sub

    <Fact>
    Public Sub J21_CommandFile_StartsTheUpload_AndIsRemoved()
        Dim unused As FAAppContext = RunningApp.Context
        UsePermanentFolder("\alice\cmc")
        Try
            Dim source As String = LocalFile("fromcmc.txt")
            Dim commands As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenvaTia", "FAContextMenu", "Commands")
            File.WriteAllText(Path.Combine(commands, "job.cmc"), CommandLineArguments.Command_Upload & vbCrLf & source)
            RunningApp.Dialog(Of ResultDialog)().DialogResult = DialogResult.OK
            Assert.Equal("content of fromcmc.txt", File.ReadAllText(StubServer.Local("\alice\cmc\fromcmc.txt")))
            Assert.False(File.Exists(Path.Combine(commands, "job.cmc")))
        Finally
            FAGlobalStore.SettingsStore.UsePermanentRemoteFolder = False
        End Try
    End Sub

End Class
