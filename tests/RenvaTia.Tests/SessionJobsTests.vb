''' <summary>Session, tray, desktop uploader, command file and preference jobs, run in the running program.</summary>
Public Class SessionJobsTests
    ''' <summary>
    ''' A fresh folder under the temp path for each test run, so files written by LocalFile never
    ''' meet those of an earlier run.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "renvatia-session-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Writes a small file whose text is "content of " plus its name and returns its full path; the
    ''' upload tests compare the server's copy against that same text.
    ''' </summary>
    Friend Shared Function LocalFile(ByVal name As String) As String
        ' CreateDirectory does nothing when the folder already exists, so every call can make sure
        ' of it before writing.
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, name), "content of " & name)
        Return Path.Combine(Folder, name)
    End Function

    ' Uploads from the tray, drops and command files go to the permanent folder, so no folder chooser opens.
    Friend Shared Sub UsePermanentFolder(ByVal remote As String)
        ' The remote folder is made on the stub server's disk first, through StubServer.Local, so
        ' the program finds it existing; callers switch UsePermanentRemoteFolder back off in a
        ' Finally block.
        Directory.CreateDirectory(StubServer.Local(remote))
        FAGlobalStore.SettingsStore.PermanentRemoteFolder = remote
        FAGlobalStore.SettingsStore.UsePermanentRemoteFolder = True
    End Sub

    <Fact>
    Public Sub J3_LoginAgain_RefusesWrongCredentials_SwitchesUser_AndRemembersThem()
        RunningApp.Tray("Automatic Login...")
        ' Answer fills the named controls with the values given in pairs, then confirms the form;
        ' here alice's password is wrong.
        RunningApp.Answer(RunningApp.Dialog(Of LoginForm)(), "txtUserName", "alice", "txtPassword", "wrong")
        Assert.Equal("The user name or password is not valid. Please try again.", RunningApp.MessageBoxText())
        ' The login form opens again after the refusal, and bob signs in with both remember boxes
        ' ticked.
        RunningApp.Answer(RunningApp.Dialog(Of LoginForm)(), "txtUserName", "bob", "txtPassword", "password2", "chRememberUserName", True, "chRememberUserNameAndPassword", True)
        ' The file browser's title holding the user name shows that the switch to bob is done;
        ' WaitFor polls the check, which Send runs on the program's thread.
        Assert.True(RunningApp.WaitFor(Function() RunningApp.Send(Function() RunningApp.Context.FileBrowser IsNot Nothing AndAlso RunningApp.Context.FileBrowser.Text.Contains("bob"))))
        ' The remembered credentials, written at the login, fill the next login form.
        RunningApp.Tray("Automatic Login...")
        Dim form As LoginForm = RunningApp.Dialog(Of LoginForm)()
        ' UserName and Password are joined by a space, so "bob password2" proves that both
        ' remembered values filled the form.
        Assert.Equal("bob password2", RunningApp.Send(Function() form.UserName & " " & form.Password))
        ' Signing back in as alice leaves the session as the other tests expect it, since their
        ' remote paths lie under \alice.
        RunningApp.Answer(form, "txtUserName", "alice", "txtPassword", "secret")
        Assert.True(RunningApp.WaitFor(Function() RunningApp.Send(Function() RunningApp.Context.FileBrowser IsNot Nothing AndAlso RunningApp.Context.FileBrowser.Text.Contains("alice"))))
    End Sub

    <Fact>
    Public Sub J21_CommandFile_StartsTheUpload_AndIsRemoved()
        ' Context is read only for its effect, so the running program is there before any setting
        ' is changed.
        Dim unused As FAAppContext = RunningApp.Context
        UsePermanentFolder("\alice\cmc")
        Try
            Dim source As String = LocalFile("fromcmc.txt")
            ' The command folder under the roaming application data, where the test drops its
            ' command file.
            Dim commands As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenvaTia", "FAContextMenu", "Commands")
            ' A command file holds the upload command on its first line and the local path on the
            ' next, separated by CRLF.
            File.WriteAllText(Path.Combine(commands, "job.cmc"), CommandLineArguments.Command_Upload & vbCrLf & source)
            ' The upload ends in a ResultDialog; closing it with OK lets the job finish before the
            ' server's copy is checked.
            RunningApp.Dialog(Of ResultDialog)().DialogResult = DialogResult.OK
            ' The file lands in the permanent folder under its own name, and its text proves that
            ' the whole content arrived.
            Assert.Equal("content of fromcmc.txt", File.ReadAllText(StubServer.Local("\alice\cmc\fromcmc.txt")))
            ' The processed command file is gone afterwards, so it can't start the upload a second
            ' time.
            Assert.False(File.Exists(Path.Combine(commands, "job.cmc")))
        Finally
            ' Resetting in Finally keeps a failed assertion from leaving the permanent folder
            ' switched on for later tests.
            FAGlobalStore.SettingsStore.UsePermanentRemoteFolder = False
        End Try
    End Sub

    <Fact>
    Public Sub J19_DroppedFiles_AskForTheAction_ThenTheRememberedActionIsReused()
        Dim unused As FAAppContext = RunningApp.Context
        UsePermanentFolder("\alice\drop")
        Try
            ' Two drops in a row: the first asks for the action, and the second must reuse the
            ' remembered one without an action dialog.
            For Each name As String In {"drop1.txt", "drop2.txt"}
                ' A FileDrop DataObject carries an array of paths, as a drop from the desktop
                ' shell does.
                Dim data As New DataObject(DataFormats.FileDrop, New String() {LocalFile(name)})
                ' Posted rather than sent, because UploadFiles opens modal dialogs that the test
                ' thread must be free to answer.
                RunningApp.Post(Sub() RunningApp.Context.UploadFiles(data))
                ' Only the first drop answers the action dialog, choosing upload and ticking
                ' remember.
                If name = "drop1.txt" Then RunningApp.Answer(RunningApp.Dialog(Of UploadActionDialog)(), "rbtnUpload", True, "chkRemember", True)
                RunningApp.Dialog(Of ResultDialog)().DialogResult = DialogResult.OK
                Assert.Equal("content of " & name, File.ReadAllText(StubServer.Local("\alice\drop\" & name)))
            Next
            ' The remember tick ends up in the stored settings.
            Assert.True(FAGlobalStore.SettingsStore.RememberUploadAction)
        Finally
            FAGlobalStore.SettingsStore.UsePermanentRemoteFolder = False
        End Try
    End Sub

    <Fact>
    Public Sub J19_PastedFiles_AreOfferedInTheTrayMenu_AndUploaded()
        Dim unused As FAAppContext = RunningApp.Context
        UsePermanentFolder("\alice\paste")
        ' Cleared so that the action dialog appears even when an earlier drop test left an action
        ' remembered.
        FAGlobalStore.SettingsStore.RememberUploadAction = False
        Try
            Dim files As New Specialized.StringCollection From {LocalFile("paste1.txt")}
            RunningApp.Post(Sub()
                                ' The clipboard is filled on the program's own thread, and the
                                ' tray menu opened after it, so the paste item finds files to
                                ' offer.
                                Clipboard.SetFileDropList(files)
                                RunningApp.Context.operationHandlerForm.NotifyContextMenu.Show(0, 0)
                            End Sub)
            RunningApp.Tray("Paste Files from Clipboard")
            ' With no remembered action the paste asks which action to take, and upload is chosen.
            RunningApp.Answer(RunningApp.Dialog(Of UploadActionDialog)(), "rbtnUpload", True)
            RunningApp.Dialog(Of ResultDialog)().DialogResult = DialogResult.OK
            Assert.Equal("content of paste1.txt", File.ReadAllText(StubServer.Local("\alice\paste\paste1.txt")))
        Finally
            FAGlobalStore.SettingsStore.UsePermanentRemoteFolder = False
        End Try
    End Sub

    <Fact>
    Public Sub J9_Preferences_CreateTheMissingPermanentFolder_AndStoreTheSettings()
        Dim unused As FAAppContext = RunningApp.Context
        ' The session token before the preferences are saved, kept for the comparison below.
        Dim sessionBefore As String = FAGlobalStore.VerifyCurrentToken()
        RunningApp.Tray("Preferences...")
        ' Turns on the permanent folder with a path two levels below a missing folder, together
        ' with the checkboxes view and launch at start-up.
        RunningApp.Answer(RunningApp.Dialog(Of PreferencesDialog)(), "chUseRemoteFolder", True, "txtRemoteFolder", "\alice\prefs\deep", "chkHasCheckboxes", True, "chLaunchAtStartup", True)
        ' The folder is missing on the server, so the program offers to create it; answering Yes
        ' lets the save go on.
        Assert.Equal("The specified path doesn't exist. Would you like to create it?", RunningApp.MessageBoxText(DialogResult.Yes))
        ' The dialog closing is the sign that the settings were accepted.
        Assert.True(RunningApp.WaitFor(Function() RunningApp.Send(Function() Application.OpenForms.OfType(Of PreferencesDialog)().Count() = 0)))
        ' Both missing levels, prefs and deep, now exist on the server's disk.
        Assert.True(Directory.Exists(StubServer.Local("\alice\prefs\deep")))
        ' The settings are read back from the registry under the program's root key, where "Has
        ' CheckBoxes" is stored as the number 1.
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(FAAppContext.RegistryRootKey)
        Assert.Equal("\alice\prefs\deep", key.GetValue("Permanent remote folder"))
        Assert.Equal(1, key.GetValue("Has CheckBoxes"))
        ' The file browser that is already open takes the new checkbox setting at once.
        Assert.True(RunningApp.Send(Function() RunningApp.Context.FileBrowser.HasCheckBoxes))
        ' Saving the preferences leaves a new, non-empty session token in gsToken.
        Assert.True(RunningApp.WaitFor(Function() Not String.IsNullOrEmpty(FAGlobalStore.gsToken) AndAlso FAGlobalStore.gsToken <> sessionBefore))
        ' The start-up shortcut lies in the Startup folder itself, and goes when the box is unticked.
        Dim link As String = Path.Combine(CreateObject("WScript.Shell").SpecialFolders("Startup"), Path.GetFileName(Application.ExecutablePath) & ".lnk")
        Assert.True(File.Exists(link))
        RunningApp.Tray("Preferences...")
        ' Unticking launch at start-up alone and confirming must remove the shortcut.
        RunningApp.Answer(RunningApp.Dialog(Of PreferencesDialog)(), "chLaunchAtStartup", False)
        Assert.True(RunningApp.WaitFor(Function() Not File.Exists(link)))
    End Sub

    <Fact>
    Public Sub J9_Preferences_KeepAnUnknownAccountADeclinedOrAnUnlistedFolderOpen_AndStoreNone()
        Dim unused As FAAppContext = RunningApp.Context
        RunningApp.Tray("Preferences...")
        Dim prefs As PreferencesDialog = RunningApp.Dialog(Of PreferencesDialog)()
        ' An account name that the server doesn't know is refused with a plain message, without an
        ' offer to create it.
        RunningApp.Answer(prefs, "chUseRemoteFolder", True, "txtRemoteFolder", "\nobody\x")
        Assert.Equal("The specified path not exists.", RunningApp.MessageBoxText())
        ' WaitFor with a limit of 2 has to run out here: the dialog stays visible after the
        ' refusal.
        Assert.False(RunningApp.WaitFor(Function() Not RunningApp.Send(Function() prefs.Visible), 2))
        ' A missing folder in alice's own volume prompts to create it instead.
        RunningApp.Answer(prefs, "txtRemoteFolder", "\alice\declined")
        ' Answering No keeps the dialog open and stores nothing.
        Assert.Equal("The specified path doesn't exist. Would you like to create it?", RunningApp.MessageBoxText(DialogResult.No))
        Assert.False(RunningApp.WaitFor(Function() Not RunningApp.Send(Function() prefs.Visible), 2))
        ' A folder that the server lists but won't open: the stub refuses a name with ":" in it.
        Directory.CreateDirectory(StubServer.Local("\alice\old:2025"))
        Try
            ' A path below that folder makes the program list it, and the listing fails.
            RunningApp.Answer(prefs, "txtRemoteFolder", "\alice\old:2025\x")
            Assert.StartsWith("Could not list the contents of \alice\old:2025 reason:", RunningApp.MessageBoxText())
            Assert.False(RunningApp.WaitFor(Function() Not RunningApp.Send(Function() prefs.Visible), 2))
        Finally
            ' Removed again in Finally, so the odd folder doesn't stay in alice's volume for other
            ' listings.
            Directory.Delete(StubServer.Local("\alice\old:2025"))
        End Try
        ' The stored folder must be none of the three refused paths; CStr of a missing value gives
        ' Nothing, which matches none of them.
        Assert.DoesNotContain(CStr(Registry.CurrentUser.OpenSubKey(FAAppContext.RegistryRootKey).GetValue("Permanent remote folder")), {"\nobody\x", "\alice\declined", "\alice\old:2025\x"})
        ' Cancel closes the dialog; the click is posted so that the test doesn't wait on the
        ' closing.
        RunningApp.Post(Sub() CType(prefs.Controls.Find("btnCancel", True).Single(), Button).PerformClick())
        Assert.True(RunningApp.WaitFor(Function() Not RunningApp.Send(Function() prefs.Visible)))
    End Sub

    <Fact>
    Public Sub J20_TrayToggle_HidesAndShowsTheUploader_AndADragPlacesIt()
        ' The tray's context menu and the single desktop uploader form, both used for the whole
        ' test.
        Dim menu As ContextMenuStrip = RunningApp.Context.operationHandlerForm.NotifyContextMenu
        Dim uploader As DropTargetForm = RunningApp.Send(Function() Application.OpenForms.OfType(Of DropTargetForm)().Single())
        ' The uploader starts shown, so the first click hides it and the second shows it again;
        ' each pass checks the form and the registry value, 0 or 1.
        For Each shown As Boolean In {False, True}
            ' The menu reads the check mark from the setting when it opens.
            RunningApp.Send(Function()
                                ' The menu is opened before the click, so the item carries the
                                ' current check mark.
                                menu.Show(Point.Empty)
                                menu.Items.OfType(Of ToolStripItem)().Single(Function(i) i.Text = "Show Desktop Uploader").PerformClick()
                                Return True
                            End Function)
            Assert.Equal(shown, RunningApp.Send(Function() uploader.Visible))
            Assert.Equal(If(shown, 1, 0), Registry.CurrentUser.OpenSubKey(FAAppContext.RegistryRootKey).GetValue("Show desktop uploader"))
        Next
        RunningApp.Send(Function()
                            ' The drag starts from a known place.
                            uploader.Location = New Point(200, 300)
                            For Each m As String In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
                                ' The protected mouse handlers of Form are called by reflection: a
                                ' left press at (5,5), then a move and a release at (15,25), which
                                ' is a drag of 10 to the right and 20 down.
                                GetType(Form).GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(uploader, {New MouseEventArgs(MouseButtons.Left, 1, If(m = "OnMouseDown", 5, 15), If(m = "OnMouseDown", 5, 25), 0)})
                            Next
                            Return True
                        End Function)
        ' The place after the drag is written to the registry as this binary value.
        Assert.Equal(New Byte() {0, 210, 1, 64}, Registry.CurrentUser.OpenSubKey(FAAppContext.RegistryRootKey).GetValue("DesktopUploader location"))
        ' The next start reads the place back, also one left of the primary screen (a negative X).
        FAGlobalStore.SettingsStore.DesktopUploaderLocation = New Point(-190, 320)
        ' A new SettingsStore reads the place back from storage, and the negative X comes back
        ' unchanged.
        Assert.Equal(New Point(-190, 320), New SettingsStore().DesktopUploaderLocation)
    End Sub

    ''' <summary>Signs in from the tray's login form, as a user switches accounts.</summary>
    Private Shared Sub SignIn(ByVal user As String, ByVal password As String)
        RunningApp.Tray("Automatic Login...")
        RunningApp.Answer(RunningApp.Dialog(Of LoginForm)(), "txtUserName", user, "txtPassword", password)
        Assert.True(RunningApp.WaitFor(Function() RunningApp.Send(Function() RunningApp.Context.FileBrowser IsNot Nothing AndAlso RunningApp.Context.FileBrowser.Text.Contains(user))))
    End Sub

    <Fact>
    Public Sub J10_WebDavAccount_MapsItsDriveFromPreferences_Once()
        ' Bob's account is the one that maps a drive, so the test signs in as bob first.
        SignIn("bob", "password2")
        RunningApp.Tray("Preferences...")
        ' The permanent folder is off and drive mapping is on, so the mapping is the only change
        ' saved.
        RunningApp.Answer(RunningApp.Dialog(Of PreferencesDialog)(), "chUseRemoteFolder", False, "chkMapDrive", True)
        Assert.True(RunningApp.WaitFor(Function() RunningApp.Send(Function() Application.OpenForms.OfType(Of PreferencesDialog)().Count() = 0)))
        ' EnumNetworkDrives lists each mapping as a letter followed by its address, so one mapping
        ' gives exactly these two entries.
        Dim mapped As String() = {"Z:", "https://webfolder.renvatia.com/bob"}
        Assert.Equal(mapped, New IWshRuntimeLibrary.IWshNetwork_Class().EnumNetworkDrives())
        ' A second call finds the mapping and maps no other letter.
        Assert.True(RunningApp.Send(Function() FAGlobalStore.MapFADrive()))
        Assert.Equal(mapped, New IWshRuntimeLibrary.IWshNetwork_Class().EnumNetworkDrives())
        ' UnMapDrive reports success, and afterwards no mapped drive is left.
        Assert.True(FAGlobalStore.UnMapDrive("Z:"))
        Assert.Empty(New IWshRuntimeLibrary.IWshNetwork_Class().EnumNetworkDrives())
        ' Signs back in as alice, whose session the other tests use.
        SignIn("alice", "secret")
    End Sub

    <Fact>
    Public Sub J35_DumpUploadDatabase_WritesTheDumpFile()
        Dim menu As ContextMenuStrip = RunningApp.Context.operationHandlerForm.NotifyContextMenu
        ' Sent, not posted, so that an exception of the click reaches the test.
        RunningApp.Send(Function()
                            menu.Items.OfType(Of ToolStripItem)().Single(Function(i) i.Text = "debug - Dump Upload DB").PerformClick()
                            Return True
                        End Function)
        ' The dump file lies under the roaming application data, and its first line is a
        ' tab-separated header.
        Dim dump As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenvaTia", "AldaNia", "FA_UPLOAD_DB.txt")
        Assert.StartsWith("local path" & vbTab & "remote path", File.ReadAllText(dump))
    End Sub

    <Fact>
    Public Sub J4_NewerVersion_IsDownloadedToTheDesktop_AndStarted()
        Dim unused As FAAppContext = RunningApp.Context
        ' The server offers 9.9.9.9; any small managed program stands for its setup file (the runner's
        ' copy, started from the Desktop, leaves its missing-library error in the log as its trace).
        Directory.CreateDirectory(Path.Combine(StubServer.Store, "clientapp"))
        Dim setup As String = Path.Combine(StubServer.Store, "clientapp", "AldaNiaSetup.exe")
        ' The runner's xunit.console.exe is copied into the stub's store as the setup file the
        ' server hands out.
        File.Copy(Path.Combine(AppContext.BaseDirectory, "xunit.console.exe"), setup, True)
        ' The download is saved to the Desktop, which may not exist yet on the test machine.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Dim started As Boolean? = Nothing
        ' CheckCurrentVersion is private, so it is called by reflection; the call is posted
        ' because it shows a message box, and its Boolean result is stored in started.
        RunningApp.Post(Sub() started = CBool(GetType(FAAppContext).GetMethod("CheckCurrentVersion", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(RunningApp.Context, Nothing)))
        ' Answering Yes to the offer starts the download.
        Assert.StartsWith("There is a newer version available: 9.9.9.9", RunningApp.MessageBoxText(DialogResult.Yes))
        ' The download and start can take a while, hence the limit of 60.
        Assert.True(RunningApp.WaitFor(Function() started.HasValue, 60))
        Assert.True(started.Value)
        ' The Desktop copy matches the served file byte for byte.
        Assert.Equal(File.ReadAllBytes(setup), File.ReadAllBytes(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "AldaNiaSetup.exe")))
    End Sub

    <Fact>
    Public Sub J7_ACancelledLogOff_LeavesTheExplorerOpen()
        ' The explorer is opened and its form taken in a single call on the program's thread.
        Dim browser As FileBrowserForm = RunningApp.Send(Function()
                                                             RunningApp.Context.ShowFileBrowserForm()
                                                             Return RunningApp.Context.FileBrowser
                                                         End Function)
        ' WM_ENDSESSION with a zero wParam: the shutdown was cancelled and the session goes on.
        RunningApp.Send(Function() GetType(FileBrowserForm).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(browser, {Message.Create(browser.Handle, 22, IntPtr.Zero, IntPtr.Zero)}))
        ' The form is still visible after the message.
        Assert.True(RunningApp.Send(Function() browser.Visible))
    End Sub

    <Fact>
    Public Sub J33_TrayWebPage_IsHandedToTheDesktopsOpener()
        ' Addresses are opened through a recording xdg-open placed first on PATH; the test gets
        ' back the file it writes to.
        Dim opened As String = StubServer.RecordingOpener()
        RunningApp.Tray("RenvaTia.com...")
        Assert.True(RunningApp.WaitFor(Function() File.Exists(opened)))
        ' The recorded address must be the HomeWebsiteURL resource; Trim drops the newline that
        ' echo adds.
        Assert.Equal(New Resources.ResourceManager("RenvaTia.Desktop.AldaNia.FileBrowserResources", GetType(FAAppContext).Assembly).GetString("HomeWebsiteURL"), File.ReadAllText(opened).Trim())
    End Sub
End Class

''' <summary>Exit from the tray (J7), in a process of its own since it ends the running program.</summary>
Public Class ExitTests
    <Fact>
    Public Sub J7_TrayExit_AfterAnUpload_EndsTheProgram()
        Dim app As FAAppContext = RunningApp.Context
        ' The upload below goes to the permanent folder, so no folder chooser opens.
        SessionJobsTests.UsePermanentFolder("\alice\exit")
        ' The upload leaves its progress form behind, and that form cancels its closing.
        Dim item As New UploadFileItem(SessionJobsTests.LocalFile("beforeexit.txt"))
        ' Posted, because the upload opens the modal ResultDialog that the next line answers.
        RunningApp.Post(Sub() app.ReallyUploadFiles({item}, TransferType.StandardUpload))
        RunningApp.Dialog(Of ResultDialog)().DialogResult = DialogResult.OK
        ' Waits until no modal ResultDialog is open, so the exit is tried with only the progress
        ' form left behind.
        Assert.True(RunningApp.WaitFor(Function() Not RunningApp.Send(Function() Application.OpenForms.OfType(Of ResultDialog)().Any(Function(f) f.Modal))))
        RunningApp.Tray("Exit RenvaTia Desktop")
        ' The program must end within the limit of 10.
        Assert.True(RunningApp.WaitFor(Function() Not RunningApp.Running, 10))
    End Sub
End Class

''' <summary>
''' The update check (J4) against an older server, in a process of its own: the program reads the
''' service address once per process, so that server must be the first it meets.
''' </summary>
Public Class OlderServerTests
    <Fact>
    Public Sub J4_AnOlderServerVersion_IsNotOffered()
        ' The program is 1.0.0.0; a server of 0.10.0.1 is older, though its second part has two digits.
        Dim unused As String = StubServer.Url
        ' A second stub server on a fresh storage folder of its own, offering 0.10.0.1.
        StubServer.Use(StubServer.Start(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")), "0.10.0.1"))
        Dim offered As Boolean? = Nothing
        ' The private check is called by reflection in a posted call, and its result is stored in
        ' offered.
        RunningApp.Post(Sub() offered = CBool(GetType(FAAppContext).GetMethod("CheckCurrentVersion", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(RunningApp.Context, Nothing)))
        ' Without a result in time, the test fails with the text of the message box that is
        ' showing, which it answers No.
        If Not RunningApp.WaitFor(Function() offered.HasValue, 10) Then Assert.Fail(RunningApp.MessageBoxText(DialogResult.No))
        Assert.False(offered.Value)
    End Sub
End Class
