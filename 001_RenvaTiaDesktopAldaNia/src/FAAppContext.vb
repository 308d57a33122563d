Imports RenvaTia.Desktop.AlneTro
Imports System.IO
Imports RenvaTia.Desktop.AlneTro.MelraTo
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.ComponentModel

Partial Public Class FAAppContext
    Inherits ApplicationContext

#Region "Member variables"

    Dim appNotifyIcon As NotifyIcon

    'operationHandlerForm is declared publicly because the NotifyContextMenu is needed in a call from the main form to the NotifyIcon
    Public operationHandlerForm As OperationHandlerForm
    Private dropTargetForm As DropTargetForm

    Private WithEvents settingStore As SettingsStore = Nothing

    Public Const RegistryRootKey As String = "Software\\RenvaTia"

    'watch for context menu calls
    Private contextMenuFSWatcher As FileSystemWatcher
    Private Shared contextMenuFSDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenvaTia", "FAContextMenu", "Commands")
    Private Shared ctxMenuFiles() As String
    Private Shared ctxMenuUploadAction As TransferType
    Private Shared _firstActionDone As Boolean = False

    Private Shared _currentContext As FAAppContext = Nothing

    Private Shared _currentProgressDisplay As ProgressForm

    Private Shared ctxAsyncOperation As AsyncOperation = Nothing
    Private Shared ctxCommandFilePath As String = Nothing

    ' this member variable is needed in order to allow the app context to disallow running the application (not logged in)
    Private _canRun As Boolean = False

    'member variables needed to implement the "RememberMyUserAction... settings
    Private _didSetAction As Boolean = False
    Private lastUploadAction As TransferType = Nothing

    Private _fileBrowser As FileBrowserForm = Nothing

#End Region

#Region "Public Methods and Properties"

    Public Shared Property CurrentProgressDisplay() As ProgressForm
        Get
            Return _currentProgressDisplay
        End Get
        Set(ByVal value As ProgressForm)
            _currentProgressDisplay = value
        End Set
    End Property

    Public Sub AppWillTerminate()
    End Sub

    Public Function CanRun() As Boolean
        Return _canRun
    End Function

    Private Sub OnSessionEnding(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show("On OnSessionEnding")
    End Sub

    Private Sub OnSessionEnded(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show("On OnSessionEnded")
    End Sub

    Sub New()
        ' Make sure we hook the ApplicationExit event. This event gets fired when
        ' Application.ExitThread is called.

        AddHandler Application.ApplicationExit, AddressOf OnApplicationExit

        FAGlobalStore.ApplicationTitle = "AldaNia"

        'bool that indicates whether we need to get a token (bad) or not (normal)
        Dim getTokenRes As Boolean = False
        'message that will perhaps be displayed to user if GetLoginToken fails
        Dim lastExceptionMsg As String = Nothing

        'defines whether we've gone 'through' the startup wizard
        Dim hasRunWizard As Boolean = False

        'check if we've run setup-wizard before: if we have, don't run again. If we
        'haven't, run it first!
        If Not FAGlobalStore.SettingsStore.HasRunSetupWizard Then
            hasRunWizard = True
            'run the wizard  
            Dim startupWizard As New FAStartupWizard(True)
            Dim wizResult As DialogResult = startupWizard.ShowDialog()

            If wizResult = DialogResult.OK Then

                'do all relevant tasks to close wizard
                With FAGlobalStore.SettingsStore
                    .LaunchApplicationAutomatically = startupWizard.btnLaunchOnLogin.Checked
                    PreferencesDialog.HandleStartupLink(startupWizard.btnLaunchOnLogin.Checked)
                    .InstallFAContextMenu = True
                    .HasRunSetupWizard = True
                End With

                getTokenRes = True

            Else
                'user reset/cancelled, don't run anymore!
                Application.Exit()
                Exit Sub
            End If

        Else

            Try
                'uses library; is expecting user processing.
                getTokenRes = FAGlobalStore.GetLoginToken(AddressOf GetLoginData, False, lastExceptionMsg)
            Catch ex As Exception
                MessageBox.Show(ex.Message, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

        _currentContext = Me

        'run other code...
        If Not getTokenRes AndAlso CBool(FAGlobalStore.IsServerReachable) Then
            If lastExceptionMsg IsNot Nothing AndAlso lastExceptionMsg.Length > 0 Then
                MessageBox.Show(lastExceptionMsg)
            End If
            Application.Exit()
            Exit Sub

        End If

        'check for a new version if the user wants us to
        If FAGlobalStore.SettingsStore.CheckForNewVersion Then

            'if we need to update, do so here!
            Dim needsUpdate As Boolean = CheckCurrentVersion()

            If needsUpdate Then
                Application.Exit()
                Return
            End If
        End If

        InitializeUI()

        Dim aldaNiaDB As New AldaNiaDBWrapper
        aldaNiaDB.InitUpoadDB()

        'watch the commands folder for command files written by the Explorer Context Menu
        contextMenuFSWatcher = New FileSystemWatcher()
        If Not Directory.Exists(contextMenuFSDir) Then
            Try
                Directory.CreateDirectory(contextMenuFSDir)
            Catch ex As Exception
                MessageBox.Show("Could not create " & contextMenuFSDir & " which is a folder used by the Explorer Context Menu. Explorer Context Menu commands will be disabled! Error: " & ex.ToString(), FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        ' Make sure folder exists before setting filesystem watcher.
        If Directory.Exists(contextMenuFSDir) Then
            For Each ctxFile As String In Directory.GetFiles(contextMenuFSDir)
                'clean up directory, just the operation we just did
                If Not String.IsNullOrEmpty(ctxCommandFilePath) Then
                    If ctxFile = ctxCommandFilePath Then
                        Continue For
                    End If
                End If
                File.Delete(ctxFile)

            Next
            ctxAsyncOperation = AsyncOperationManager.CreateOperation(Nothing)

            contextMenuFSWatcher.Path = contextMenuFSDir

            'run OnContextMenuTriggered when a command file is created
            contextMenuFSWatcher.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.LastWrite Or NotifyFilters.LastAccess
            contextMenuFSWatcher.Filter = "*.cmc"

            AddHandler contextMenuFSWatcher.Created, New FileSystemEventHandler(AddressOf FAAppContext.OnContextMenuTriggered)

            contextMenuFSWatcher.EnableRaisingEvents = True
        End If

        PreferencesDialog.RegisterContextMenu(True)

        'set set can run to true so the appContext will stay up and running
        _canRun = True

        'lastly, if we've indeed gotten a token, and can start running AldaNia, then let's make sure we map the network drive if we should
        If (FAGlobalStore.SettingsStore.MapNetworkDrive) Then
            FAGlobalStore.MapFADrive()
        End If

        ShowFileBrowserForm()


        If Not String.IsNullOrEmpty(ctxCommandFilePath) Then
            ExecuteContextMenu(Nothing)
            ctxCommandFilePath = Nothing
        End If

    End Sub

#End Region

    ' Under mono every program's process is named mono (or mono-sgen), so off Windows a copy is a
    ' process whose command line runs <name>.exe from the same user profile (HOME).
    Private Shared Function GetProcessesByName(ByVal name As String) As Process()
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return Process.GetProcessesByName(name)
        Dim home As String = "HOME=" & Environment.GetEnvironmentVariable("HOME") & ControlChars.NullChar
        Return Process.GetProcesses().Where(Function(p)
                                                Try
                                                    Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(name & ".exe" & ControlChars.NullChar) AndAlso
                                                        (ControlChars.NullChar & File.ReadAllText("/proc/" & p.Id & "/environ")).Contains(ControlChars.NullChar & home)
                                                Catch ex As Exception
                                                    Return False
                                                End Try
                                            End Function).ToArray()
    End Function

    Public Shared Function IsAnotherCopyRunning(ByVal sendMessage As Boolean) As Boolean

        Dim countProc As Integer = 0
        Dim thisProc As Process() = GetProcessesByName("AldaNia")
        If Not (thisProc Is Nothing) Then


            countProc = thisProc.Length
            'check to see if AldaNia is already running!
            Dim thisProcId As Integer = Process.GetCurrentProcess().Id

            If countProc > 0 Then
                For Each proc As Process In thisProc

                    If proc.Id <> thisProcId Then
                        If sendMessage Then
                            'if we have windows that are currently open, send a message to show those windows
                            Dim ipc As New FAWindowIPC(False)
                            ipc.sendMessageToAldaNia()
                        End If

                        'important to shutdown instance
                        Return True
                    End If
                Next

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Invoked by the filesystem watcher
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Shared Sub OnContextMenuTriggered(ByVal source As Object, ByVal e As FileSystemEventArgs)
        If String.IsNullOrEmpty(e.Name) Then
            Return
        End If
        ' **********
        ' Sometimes this event may never be raised. Don't know why!
        ' **********
        ' Mono's polling watcher (used when no inotify instance is left) gives the full path as Name.
        ExecuteContextMenu(Path.Combine(contextMenuFSDir, e.Name))
    End Sub

    Private Shared Function FileToArray(ByVal filePath As String) As String()
        Dim contents() As String
        Dim regExp As String = "\r\n"

        Dim objReader As System.IO.StreamReader = Nothing

        Try
            objReader = New System.IO.StreamReader(filePath)
            contents = System.Text.RegularExpressions.Regex.Split(objReader.ReadToEnd(), regExp)
        Finally
            If objReader IsNot Nothing Then
                objReader.Close()
            End If
        End Try

        ' Creates a copy of items inside the file.
        Return CType(contents.Clone(), String())
    End Function

    ''' <summary>
    ''' Handles script commands to upload files from the Explorer Context Menu. 
    ''' Replicates code in the drop call back method.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AsyncHandleContextMenuUpload(ByVal obj As Object)
        Dim transferInProgress As Boolean

        ' Checks if there is any transfer currently going on.
        transferInProgress = FAGlobalStore.InProgress()

        If transferInProgress Then
            Return
        Else
            'Check to see if there are any open dialogs! If so, exit the function and don't touch the progress control.
            Try
                For Each frm As Form In Application.OpenForms
                    If frm.Modal AndAlso frm.Visible Then
                        Return
                    End If
                Next
            Catch ex As Exception

            End Try

            AppActivate(Process.GetCurrentProcess().Id)  'Important!!! Start up the app
            UploadFilesFromDrop(ctxMenuFiles, CType(ctxMenuUploadAction, Int32))
        End If
    End Sub

    'this is called if we need to display the login form a-new

    Public Sub Login()
        Dim getTokenRes As Boolean = False

        Try
            Dim lastErr As String = Nothing
            getTokenRes = FAGlobalStore.GetLoginToken(AddressOf GetLoginData, True, lastErr)
        Catch invex As InvalidUserNameOrPasswordException
            MessageBox.Show("Cannot Login: the Username or Password is not correct.  Please retry the login, " & _
            "or contact Customer Support for immediate help with your login.", FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch unex As MissingUserNameException
            MessageBox.Show("Please enter a valid User Name. User Name must be at least 4 characters long.", FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        'login success
        If getTokenRes Then
            'display appropriate code; first clean up if we need to
            If _fileBrowser IsNot Nothing Then
                _fileBrowser.Close()
                _fileBrowser = Nothing
            End If

            'then, launch the file browser again
            ShowFileBrowserForm()
        End If
    End Sub

#Region "Private Methods and Properties"

    'needed by the fx library to grab the appropriate username/passwd
    Private Function GetLoginData(ByRef userName As String, ByRef password As String, ByRef storeUserName As Boolean, ByRef storePassword As Boolean, ByVal lastException As System.Exception) As System.Windows.Forms.DialogResult

        Dim continueProcessing As Boolean = True

        'first see if there was a problem executing logic before...
        If lastException IsNot Nothing Then
            'if there was, check and see what kind of exception was thrown...

            If TypeOf lastException Is InvalidUserNameOrPasswordException Then
                'if the usernamem/password is invalid, tell the user to enter a valid one
                'we can safely continue processing in this case
                MessageBox.Show(My.Resources.InvalidUserNameExceptionMessage)
            ElseIf TypeOf lastException Is FAExceptionBase Then
                'if there was an execption in terms of the FAGlobal store, and not because the user clicked "cancel"
                'in the login form, display the exception to the user. Don't keep processing
                'returns an int that translates to a dialog result: cancel(2), ok (1)
                continueProcessing = False
                MessageBox.Show(String.Format(My.Resources.UnhandledFAExceptionMessage, DirectCast(lastException, FAExceptionBase).ErrorCode, lastException.Message))
            Else
                MessageBox.Show(String.Format(My.Resources.UnhandledExceptionMessage, lastException.ToString()))
            End If
        End If

        If Not continueProcessing Then
            Return DialogResult.Cancel
        End If

        'otherwise, create modal form to collect credentials.
        Dim res As DialogResult = DialogResult.OK
        Dim lForm As LoginForm

        'assign inputted fields to userName and passwd via ref

        Do
            lForm = New LoginForm()

            lForm.UserName = userName
            lForm.Password = password
            lForm.StoreUserName = storeUserName
            lForm.StorePassword = storePassword

            res = lForm.ShowDialog()

            'assign values IF the done button was clicked.
            If res = DialogResult.OK Then
                userName = lForm.UserName
                password = lForm.Password
                storeUserName = lForm.StoreUserName
                storePassword = lForm.StorePassword
            Else
                '[session aborted by user, without trying to enter in credentials!]
                Exit Do
            End If

        Loop While String.IsNullOrEmpty(userName)

        'pass back result
        Return res
    End Function

    Private Function CheckCurrentVersion() As Boolean
        Dim result As Boolean = False

        Dim melraToObject As New MELRATO
        Dim clientAppInfo As GetClientAppInfoResult = Nothing

        Try
            clientAppInfo = melraToObject.GetClientAppInfo("ALDANIAWIN")
        Catch
            'just drop it! If we cant communicate with the server, we'll just leave the version alone
            Exit Try
        End Try

        If clientAppInfo Is Nothing Then
            Return False
        End If

        If Not String.IsNullOrEmpty(clientAppInfo.ErrorMessage) Then
            Throw FAExceptionBase.CreateTypedException(clientAppInfo.ErrorMessage)
        End If

        'convert version and compare to assembly ver
        Dim currentDownloadVersion As String = clientAppInfo.Version
        Dim splitStr() As String = Split(currentDownloadVersion, ".")

        Dim versionNumber As Long = 0

        'version number: multiply each element in the ver order, five digits apart, so that no
        'element (a version element is at most 65535) reaches the one before it
        If splitStr.Length >= 3 Then

            versionNumber = (CLng(splitStr(0)) * 1000000000000000L) + (CLng(splitStr(1)) * 10000000000L) + (CLng(splitStr(2)) * 100000L)

            'if the build number is there, add it
            If splitStr.Length = 4 Then
                versionNumber += CLng(splitStr(3))
            End If

        Else
            'if we can't unbundle the version number, don't update at all. Something's wrong!
            Return False
        End If


        'get current version number
        Dim assemblyVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        splitStr = Split(assemblyVersion, ".")

        Dim assemblyVersionNumber As Long = 0

        'version number: multiply each element in the ver order, as above
        If splitStr.Length >= 3 Then

            assemblyVersionNumber = (CLng(splitStr(0)) * 1000000000000000L) + (CLng(splitStr(1)) * 10000000000L) + (CLng(splitStr(2)) * 100000L)

            'if the build number is there, add it
            If splitStr.Length = 4 Then
                assemblyVersionNumber += CLng(splitStr(3))
            End If

        Else
            'if we can't unbundle the version number, don't update at all. Something's wrong!
            Return False
        End If

        'if the current download version is newer than the assembly version, pop up a dialog box asking for them 
        'to update, and download the setup!
        If versionNumber > assemblyVersionNumber Then

            ' Changes in Version 3.0.0.18
            ' Will only prompt for an upgrade when it is available. Once availabe, will ask user to proceed.

            Dim promptMessage As String = String.Format("There is a newer version available: " & currentDownloadVersion & ", Would you like to download? Depending on your internet connection, this might take several minutes.")

            Dim answer As System.Windows.Forms.DialogResult = MessageBox.Show(promptMessage, "New Version Alert", MessageBoxButtons.YesNo)

            If answer = System.Windows.Forms.DialogResult.Yes Then

                ' Start download on user's desktop and run it there.
                Dim downloadFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Dim setupFile As String = Path.Combine(downloadFolder, "AldaNiaSetup.exe")

                Dim progressBar As New DeleteProgressDialog()

                progressBar.Text = "Downloading, please wait..."
                progressBar.Path = "Destination: " + setupFile
                progressBar.CurrentFile = "AldaNiaSetup.exe"
                progressBar.ProgressValue = -1
                progressBar.TimeRemaining = ""

                progressBar.HideCancelButton()
                progressBar.Show()
                progressBar.Update()
                Application.DoEvents()


                Dim downloadError As String = Nothing
                Dim downloadFileURL As String = clientAppInfo.URL + "AldaNiaSetup.exe"
                Dim totalBytes As Integer = CInt(clientAppInfo.SizeInBytes)

                Try
                    Dim request As HttpWebRequest
                    Dim response As HttpWebResponse
                    Dim responseStream As Stream

                    request = DirectCast(HttpWebRequest.Create(downloadFileURL), HttpWebRequest)
                    response = DirectCast(request.GetResponse(), HttpWebResponse)
                    responseStream = response.GetResponseStream()

                    Dim buffer(32768) As Byte
                    Dim memStream As New MemoryStream
                    Dim setupStream As FileStream = File.Create(setupFile)
                    Dim bytesRead As Integer = 1
                    Dim bytesTotal As Integer = 0
                    Dim percent As Integer = 0

                    While bytesRead >= 1
                        bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                        If bytesRead < 1 Then
                            Exit While
                        End If

                        bytesTotal += bytesRead
                        percent = CInt(bytesTotal / totalBytes * 100)
                        If percent > 100 Then percent = 100
                        progressBar.TimeRemaining = String.Format("Downloaded {0} KB, {1}%", CInt(bytesTotal / 1024), percent)
                        memStream.Write(buffer, 0, bytesRead)

                        setupStream.Write(buffer, 0, bytesRead)
                        Application.DoEvents()
                    End While

                    memStream.Close()
                    setupStream.Close()

                Catch e As Exception
                    downloadError = e.Message
                Finally
                    ' Close the progress bar now.
                    progressBar.Hide()
                    progressBar.Close()
                    progressBar.Dispose()
                End Try
                Application.DoEvents()

                'Return if download process is successful
                If Not downloadError Is Nothing Then
                    MessageBox.Show("Downloading of the new version has failed, please contact Renvatia tech support! The error while downloading " & downloadFileURL & ": " & downloadError)
                    Return False
                Else

                    Dim app As Process
                    If File.Exists(setupFile) Then
                        app = Process.Start(setupFile)
                        If Not app Is Nothing Then
                            Application.DoEvents()
                            Return True
                        End If
                    End If

                End If

            End If

        End If

        Return False

    End Function

    Private Sub InitializeUI()
        settingStore = FAGlobalStore.SettingsStore

        operationHandlerForm = New OperationHandlerForm()
        dropTargetForm = New DropTargetForm()

        appNotifyIcon = New NotifyIcon()
        appNotifyIcon.Visible = True
        appNotifyIcon.Icon = New Icon(GetType(FAAppContext), "fawhiteicon.ico")
        appNotifyIcon.ContextMenuStrip = operationHandlerForm.NotifyContextMenu

        ' this code must be here, or else the left-click won't work!
        AddHandler appNotifyIcon.MouseClick, AddressOf OnAppNotifyIconClick

        If settingStore.ShowDesktopUploader Then dropTargetForm.Show()

        'add THIS instance as a listener to the fagobal static instance
        AddHandler FAGlobalStore.ProgressReported, AddressOf FAGlobalStore_ProgressReported
        AddHandler FAGlobalStore.ProgressFinished, AddressOf FAGlobalStore_ProgressFinished
    End Sub

    Private Sub FAGlobalStore_ProgressReported(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        'do nothing!
    End Sub

    Private Sub FAGlobalStore_ProgressFinished(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        'everytime a progress completes, set hascurrentOp to false...
        'this way we can guarantee this property's never stuck in a true (filled operations cache) state
        FAGlobalStore.HasCurrentOp = False

        If e.Cancelled Then
            MessageBox.Show("Operation cancelled by user.")
            ' Need to update the enabled properties of the FileBrowser toolbar.
            If Not _fileBrowser Is Nothing Then
                FileBrowser.UpdateToolbar()
            End If
            'this is when the user has cancelled an op in progress
            Exit Sub
        End If


        'if the operation was a successful one, then display the result dialog preferably: 

        Dim resultDlg As ResultDialog = Nothing

        Dim transferResult As TransferWorker = DirectCast(e.Result, TransferWorker)
        Dim resOpType As String = transferResult.TransferType

        Select Case resOpType
            Case TransferType.GetLink   'get link
                If FAGlobalStore.SettingsStore.AlwaysCopyFileShareLinkToClipboard Then
                    Try
                        Clipboard.SetText(DirectCast(e.Result, GetLinkWorker).UploadURL)
                    Catch ex As Exception
                        MessageBox.Show("Failed to copy link to clipboard: " & ex.Message)
                    End Try
                    DirectCast(e.Result, GetLinkWorker).LinkPastedToClipboard = True
                End If
                resultDlg = New GetLinkResultDialog(TransferType.GetLink)

                resultDlg.TransferResult = DirectCast(e.Result, GetLinkWorker)

            Case TransferType.SendLink
                resultDlg = New GetLinkResultDialog(TransferType.SendLink)
                resultDlg.TransferResult = DirectCast(e.Result, SendLinkWorker)

            Case TransferType.SendFax
                Dim transferResultSendFax As FaxUploadWorker = DirectCast(e.Result, FaxUploadWorker)
                Dim fileSet As String = String.Empty

                For Each uplItem As UploadFileItem In transferResultSendFax.ItemsUploaded
                    If uplItem.FileInfo Is Nothing Then
                        Continue For
                    End If

                    If fileSet.Length < 1 Then
                        fileSet = transferResultSendFax.RemotePath + uplItem.FileInfo.Name
                    Else
                        fileSet += "*" & transferResultSendFax.RemotePath + uplItem.FileInfo.Name
                    End If
                Next

                Dim faxDlg As FaxDialog = New FaxDialog(fileSet)

                faxDlg.ShowDialog()
                faxDlg.Dispose()
                Exit Sub

            Case Else

                Dim transferControl As TransferWorker = DirectCast(e.Result, TransferWorker)

                If transferControl.TransferType = TransferType.RemoteDelete Or transferControl.DeleteSourceFileAFterSucessfulTransfer = True Then
                    'don't show *anything* for delete operations
                    'also don't show anything for folder operations
                    Application.DoEvents()
                    Exit Sub
                End If

                resultDlg = New ResultDialog(transferControl.TransferType)
                resultDlg.TransferResult = transferControl


        End Select

        ' Need to update the enabled properties of the FileBrowser toolbar.
        If Not _fileBrowser Is Nothing Then
            FileBrowser.UpdateToolbar()
        End If

        'show result dialog!
        resultDlg.ShowDialog()

    End Sub

    Private Sub OnAppNotifyIconClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            'if the user clicks left, what we determined was the most logical thing to do was to display the current progress form...
            'if there is no transfer control showing!


            If FAGlobalStore.SettingsStore.DisplayProgressDialog AndAlso FAGlobalStore.InProgress AndAlso FAGlobalStore.CurrentWorker IsNot Nothing Then
                ' Need to get the form that was passed to the Transfer Worker initialization and show it.
                Dim transferControl As Form = DirectCast(FAGlobalStore.CurrentWorker.TransferControl, Form)
                If Not transferControl Is Nothing Then
                    transferControl.Show()
                End If

            Else

                'show the context menu on left click as well
                Dim iconType As Type = appNotifyIcon.GetType()

                Dim method As System.Reflection.MethodInfo = iconType.GetMethod("ShowContextMenu", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Instance)

                If method Is Nothing Then
                    appNotifyIcon.ContextMenuStrip.Show(Cursor.Position)
                Else
                    method.Invoke(appNotifyIcon, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub OnApplicationExit(ByVal sender As Object, ByVal e As EventArgs)
        ' Not made yet when the wizard is cancelled or an update ends the start before InitializeUI.
        If dropTargetForm IsNot Nothing Then dropTargetForm.Close()
        'do a logout if connected...
        If FAGlobalStore.Connected Then
            FAGlobalStore.Logout(Nothing)
        End If

        ' Get rid of the NotifyIcon object during application exit
        If Not (appNotifyIcon Is Nothing) Then
            appNotifyIcon.Visible = False
            appNotifyIcon.Dispose()
            appNotifyIcon = Nothing
        End If

        If CurrentContext Is Me Then
            _currentContext = Nothing
        End If
        ExitThread()
    End Sub

    'uploads the files of a drag and drop data object
    Public Sub UploadFiles(ByVal dataObject As IDataObject)
        If dataObject.GetDataPresent(DataFormats.FileDrop) Then
            ' A string array from a drop; Mono's clipboard hands over a StringCollection.
            Dim droppedFiles As IEnumerable = CType(dataObject.GetData(DataFormats.FileDrop), IEnumerable)
            Dim fileNames As New System.Collections.Generic.List(Of String)

            For Each droppedFile As Object In droppedFiles
                fileNames.Add(droppedFile.ToString())
            Next

            UploadFilesFromDrop(fileNames.ToArray(), -1)
        End If
    End Sub

    ''' <summary>
    ''' Returns a string containing the destination folder on the server to receive a file to be uploaded. 
    ''' The path includes the user creative folder (under Renvatia folder on the Client) and the 
    ''' checkbox in Preferences setting, for always using the last remote folder.
    ''' </summary>
    ''' <returns>A string containing the destination folder on the server.</returns>
    ''' <remarks></remarks>
    Public Function GetDestinationFolder() As String
        'if the user didn't specify a folder, have them do so
        ' Check if the user configured the app to use a permanent remote folder, then 
        ' automatically send files to that remote folder in the server.
        If Not String.IsNullOrEmpty(FAGlobalStore.SettingsStore.PermanentRemoteFolder) And FAGlobalStore.SettingsStore.UsePermanentRemoteFolder Then
            Return FAGlobalStore.SettingsStore.PermanentRemoteFolder
        Else

            Dim browseRemote As BrowseRemoteFolder = New BrowseRemoteFolder()

            If browseRemote.ShowDialog() = DialogResult.OK Then
                Return browseRemote.SelectedPath
            Else
                Return Nothing
            End If
        End If

    End Function

    'when we did a drop!
    Public Sub UploadFilesFromDrop(ByVal fileNamesToUpload() As String, ByVal action As Integer)
        'before continuing to upload, check that the user is still logged in.
        'if not, throw re-logon form


        Dim dropFileArray As System.Collections.Generic.List(Of UploadFileItem)
        Dim numItems As Integer

        If fileNamesToUpload Is Nothing Then
            Exit Sub
        End If

        'check and see if user's with us...
        Dim token As String = FAGlobalStore.VerifyCurrentToken()

        If String.IsNullOrEmpty(token) Then
            ' Shouldn't get here since the session verified above. (e.g. timeout)
            Exit Sub
        End If

        numItems = 0
        Dim hasFolder As Boolean = False

        dropFileArray = New System.Collections.Generic.List(Of UploadFileItem)

        For Each fname As String In fileNamesToUpload
            If fname.Length < 1 Then
                Continue For
            End If

            Dim filename As String = IO.Path.GetFileName(fname)

            'if the name is invalid for some reason, skip the file
            If filename.Length < 1 Then
                Continue For
            End If


            Dim fileInf As System.IO.FileInfo = Nothing

            Try
                fileInf = New System.IO.FileInfo(fname)
            Catch
                'drop exception! not valid file (could be a network share or something
            End Try

            If fileInf Is Nothing Then
                Continue For
            End If

            numItems += 1

            'if the file attributes indicate that we have a directory, up the numitems for one more
            If (fileInf.Attributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
                numItems += 1
                hasFolder = True
            End If

            dropFileArray.Add(New UploadFileItem(fname))
        Next

        Dim uploadMode As TransferType = Nothing

        If action < 0 Then

            'split out active types; also, display incode dialog box if boolean logic for display dialog is true

            Dim displayUploadDialog As Boolean = True
            Dim useDefaults As Boolean = False

            'if the first action ever, always ask them what they want to do. Before, never ask again after 'being asked
            If Not _firstActionDone Then
                displayUploadDialog = True
                _firstActionDone = True
            Else
                'if the user wants the program to remember their actions, and the user has instigated an action previously,
                'then simulate the canceling of the uploade action dialog by settings display upload dialogu  = false (skipDialog boolean),
                '   not asking them again and getting the defaults
                With FAGlobalStore.SettingsStore
                    If .RememberUploadAction Then
                        If _didSetAction Then
                            uploadMode = lastUploadAction
                            displayUploadDialog = False
                            useDefaults = True
                        End If
                    Else
                        'if we don't want to use defaults, reset didsetaction to false. this'll force the user to open the dialog box
                        'again next time
                        _didSetAction = False
                    End If
                End With
            End If

            If displayUploadDialog Then
                Dim dropAction As New UploadActionDialog((numItems > 1), useDefaults)

                If dropAction.ShowDialog() = DialogResult.OK Then
                    lastUploadAction = dropAction.UploadMode
                    uploadMode = lastUploadAction
                    _didSetAction = True
                Else
                    'get out of Dodge!
                    Exit Sub
                End If
            End If
        Else
            uploadMode = CType(action, TransferType)
        End If

        'don't let a web link be made for a folder
        Select Case uploadMode
            Case TransferType.GetLink, TransferType.SendLink
                If hasFolder Then
                    MessageBox.Show("Create/Send Web Link cannot operate on folders. Please try again and select files only!")
                    Return
                End If
        End Select


        Me.ReallyUploadFiles(dropFileArray.ToArray(), uploadMode)
    End Sub

    ''' <summary>
    ''' Uploads a number of files to a location based off of the upload action defined by the 
    ''' upload mode. For other upload modes, ask for the destination folder.
    ''' </summary>
    ''' <param name="filesToUpload"></param>
    ''' <param name="UploadMode">Should be a value from the TransferType enumerator, or Nothing.</param>
    ''' <remarks> The upload mode might be Nothing if none was selected from the 
    ''' UploadTypeDialog which means that the user has pressed the cancel button, and 
    ''' the drop should be ignored.
    ''' </remarks>
    Public Sub ReallyUploadFiles(ByVal filesToUpload() As UploadFileItem, ByVal UploadMode As TransferType)
        Select Case UploadMode
            Case TransferType.GetLink
                Dim progressControl As ProgressForm = New UploadProgressForm()
                progressControl.Focus()

                FAGlobalStore.GetLinkFiles(filesToUpload, ShareFilesDialog.GuestPassword, progressControl)
            Case TransferType.SendLink
                Dim shareFiles As New ShareFilesDialog()

                'credential indicators
                Dim emailAddress As String = "GENERALLINK"
                Dim guestPassword As String = Nothing
                Dim message As String = Nothing

                If shareFiles.ShowDialog() = DialogResult.OK Then
                    'assign credentials
                    message = shareFiles.RecipientMessage

                    'if the user puts in "link only", the value of the public field will be set
                    If Not shareFiles.LinkOnly Then
                        emailAddress = shareFiles.EmailAddress
                    End If

                Else
                    'if show dialog is not "ok", cancel this initiative
                    Return
                End If

                Dim progressControl As ProgressForm = New UploadProgressForm()

                progressControl.Focus()

                ' Changes 7.0.0.21
                ' Handle scenarios for Send a Link and Get a Link

                If shareFiles.LinkOnly Then
                    FAGlobalStore.GetLinkFiles(filesToUpload, shareFiles.GuestPassword, progressControl)
                Else
                    FAGlobalStore.SendLinkFiles(filesToUpload, shareFiles.GuestPassword, emailAddress, shareFiles.RecipientMessage, progressControl)
                End If

            ' handle faxing
            Case TransferType.SendFax
                Dim progressControl As ProgressForm

                For Each fileItem As UploadFileItem In filesToUpload
                    If File.Exists(fileItem.FileName) = False Then
                        MessageBox.Show("Failed to send fax: folders, directories or special files cannot be faxed.", FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                    If fileItem.FileInfo Is Nothing Then
                        Exit Sub
                    End If

                    If FaxDialog.IsFaxableFile(fileItem.FileInfo.Name) = False Then
                        MessageBox.Show(String.Format("Failed to send fax:unknown file type.{0}You can fax any popular Office document type, PDF, web page or common image file type.", vbCrLf), FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                Next

                progressControl = New UploadProgressForm()

                FAGlobalStore.FaxFile(filesToUpload, progressControl)

            Case Else
                Dim desiredFolder As String = Nothing

                'see if we have a default destination folder setter
                desiredFolder = GetDestinationFolder()

                If String.IsNullOrEmpty(desiredFolder) Then
                    'if we don't have a remote folder, get the heck outta dodge
                    Exit Sub
                End If

                Dim progressControl As ProgressForm = New UploadProgressForm()

                FAGlobalStore.UploadFiles(filesToUpload, desiredFolder, progressControl, Nothing, False, Nothing)
        End Select

    End Sub


    'Pops up a dialog that directs an upload
    Public Sub UploadFiles(ByVal UploadMode As TransferType)
        'check and see if user's with us...
        Dim token As String = FAGlobalStore.VerifyCurrentToken()

        If String.IsNullOrEmpty(token) Then
            Exit Sub
        End If

        'display the whole shebang by calling the overload
        UploadFilesGetAddDialog(New UploadFileItem() {}, UploadMode)
    End Sub

    'overload (and the one really used as far as the filebrowser) is the version that commences an upload from the filebrowsers interface
    Public Sub UploadFilesGetAddDialog(ByVal filesToUpload() As UploadFileItem, ByVal UploadMode As TransferType)
        If filesToUpload Is Nothing Then
            Throw New ArgumentNullException("filesToUpload")
        End If

        Dim addDialog As New AddFilesDialog(UploadMode)
        addDialog.SelectedFiles = filesToUpload

        If addDialog.ShowDialog() = DialogResult.OK Then
            'if the user pressed the OK button call ReallyUploadFiles method to start the transfer process 
            Me.ReallyUploadFiles(addDialog.SelectedFiles, UploadMode)
        End If
    End Sub

    Public Sub DownloadFiles()
        'check and see if user's with us...
        Dim token As String = FAGlobalStore.VerifyCurrentToken()

        If String.IsNullOrEmpty(token) Then
            Exit Sub
        End If

        Dim download As New DownloadDialog()
        If download.ShowDialog = DialogResult.OK Then
            Dim progressControl As ProgressForm = New DownloadProgressForm()

            FAGlobalStore.DownloadFiles(download.SelectedFiles, download.TargetDirectory, progressControl, Nothing, False, False, Nothing)
        End If
    End Sub

    Public Sub ShowFileBrowserForm()
        'call singleton
        If _fileBrowser Is Nothing Then
            _fileBrowser = New FileBrowserForm()
        End If

        With FAGlobalStore.SettingsStore

            _fileBrowser.HasCheckBoxes = .HasCheckBoxes

        End With

        _fileBrowser.Show()

        _fileBrowser.WindowState = FormWindowState.Normal

        _fileBrowser.Activate()

    End Sub

    'public access to the file browser for suspended/resume purposes
    Public ReadOnly Property FileBrowser() As FileBrowserForm
        Get
            Return _fileBrowser
        End Get
    End Property

    Public Sub SetPreferences()
        'check and see if user's with us...
        Dim token As String = FAGlobalStore.VerifyCurrentToken()

        If String.IsNullOrEmpty(token) Then
            Exit Sub
        End If

        Dim prefsDialog As New PreferencesDialog()

        If prefsDialog.ShowDialog() = DialogResult.OK Then
            'log out, then log in again with the changed preferences
            FAGlobalStore.Logout(Nothing)

            Dim lastErr As String = Nothing

            Dim res As Boolean = FAGlobalStore.GetLoginToken(AddressOf GetLoginData, False, lastErr)

        End If

    End Sub

    Public Shared ReadOnly Property CurrentContext() As FAAppContext
        Get
            Return _currentContext
        End Get
    End Property

    ''' <summary>
    ''' This subrutine is not utilized in this application context
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub settingStore_LaunchApplicationAutomaticallyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles settingStore.LaunchApplicationAutomaticallyChanged
    End Sub

    'tacitly allows the app context to show or hide the file uploader icon on the taskbar
    Private Sub settingStore_ShowDesktopUploaderChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles settingStore.ShowDesktopUploaderChanged
        If dropTargetForm.Visible And Not settingStore.ShowDesktopUploader Then
            dropTargetForm.Hide()
        Else
            dropTargetForm.Show()
        End If
    End Sub

    Public Function EmailAddressCheck(ByVal emailAddress As String) As Boolean

        'check if email address is valid--other validation for filename checks are handled in each individual form, because 
        'the result of a failure is going to be unique depending on the use case
        Dim expression As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"

        Dim emailMatch As Match = Regex.Match(emailAddress, expression)

        If Not emailMatch.Success Then
            Return False
        End If

        Return True

    End Function

#End Region

End Class
