Imports System.IO
Imports RenvaTia.Desktop.AlneTro

''' <summary>
''' This class implements preferences dialog
''' </summary>
'''
Public Class PreferencesDialog

    ''' <summary>
    ''' Gets startup link
    ''' </summary>
    ''' <returns>startup link path</returns>
    ''' <remarks></remarks>
    Public Shared Function GetStartupLinkPath() As String
        Dim applicationPath As String = Application.ExecutablePath
        Dim linkpath As String
        Dim filename As String = IO.Path.GetFileName(applicationPath)

        ' The executable's file name, whatever the platform's separator.
        If filename.Length < 1 Then
            Return String.Empty
        End If

        Dim shellObject = CreateObject("WScript.Shell")

        ' The link is named after the executable file, e.g. "App.exe.lnk", and placed in the
        ' current user's Startup folder.
        linkpath = IO.Path.Combine(shellObject.SpecialFolders("Startup"), filename & ".lnk")

        Return linkpath
    End Function

    Public Shared Function RegisterContextMenu(isRegister As Boolean) As Boolean
        Dim curDir As String
        Dim systemDir, regsvr32Path, dllPath As String

        Dim osInfo As OperatingSystem = Environment.OSVersion

        ' On Windows Vista and later (major version 6 or higher) nothing is registered and False
        ' is returned.
        If (osInfo.Version.Major >= 6) Then
            ' Begin VISTA
            Return False
        End If ' End VISTA

        curDir = Path.GetDirectoryName(Application.ExecutablePath)
        systemDir = Environment.GetFolderPath(Environment.SpecialFolder.System)

        regsvr32Path = Path.Combine(systemDir, "regsvr32.exe")
        dllPath = Path.Combine(curDir, "FAContextMenu.dll")

        Dim regsvr32Exists As Boolean = File.Exists(regsvr32Path)
        Dim dllExists As Boolean = File.Exists(dllPath)
        Dim registerContextMenuCommand As String = Nothing

        Try
            If (isRegister = True) Then
                ' regsvr32 /s runs silently, and /u unregisters.
                registerContextMenuCommand = String.Format("""{0:G}"" /c ""{1:G}"" /s", regsvr32Path, dllPath)
            Else
                registerContextMenuCommand = String.Format("""{0:G}"" /u ""{1:G}"" /s", regsvr32Path, dllPath)
            End If

            ' Execute the system command
            Shell(registerContextMenuCommand, Microsoft.VisualBasic.AppWinStyle.MinimizedFocus, False, -1)
        Catch ex As Exception
            MessageBox.Show(ex.ToString(), AlneTro.FAGlobalStore.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Handles startup link
    ''' </summary>
    ''' <param name="isCreate">true if it's necessary to create the shortcut</param>
    ''' <remarks></remarks>
    Public Shared Function HandleStartupLink(ByVal isCreate As Boolean) As Boolean
        Dim shortcutName As String = GetStartupLinkPath()
        Dim result As Boolean = False

        If String.IsNullOrEmpty(shortcutName) Then
            Return False
        End If

        ' Delete the old startup link if is exists
        Dim fileName As String = Dir(shortcutName)

        Try
            If Not String.IsNullOrEmpty(fileName) Then
                My.Computer.FileSystem.DeleteFile(shortcutName)
                result = True
            End If
        Catch
        End Try

        Try
            If isCreate Then
                Dim shellObject = CreateObject("WScript.Shell")
                Dim shortcut = shellObject.CreateShortcut(shortcutName)
                shortcut.TargetPath = Application.ExecutablePath
                shortcut.Save()

                result = True
            End If
        Catch
        End Try
        ' True when a link was deleted or created. Errors from either step are swallowed and do
        ' not change the result.
        Return result
    End Function

    Private emptyUserName As Boolean = False
    Private userDataChanged As Boolean = False
    Private loading As Boolean = False


    ''' <summary>
    ''' The constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Handles drawing of group box
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub gbPreferences_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles gbPreferences.Paint
        ' Each pair of one-pixel lines, shadow then highlight, draws an etched separator 10 pixels
        ' below the remote folder checkbox and below the password box.
        Dim p1 As New System.Drawing.Point(lblRemoteFolder.Left, btnBrowse.Bottom)
        Dim p2 As New System.Drawing.Point(btnBrowse.Right, btnBrowse.Bottom)

        p1.Y = chUseRemoteFolder.Bottom + 10
        p2.Y = p1.Y

        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.SystemColors.ButtonShadow), p1, p2)
        p1.Y += 1
        p2.Y += 1
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.SystemColors.ButtonHighlight), p1, p2)

        p1.Y = txtDefaultPassword.Bottom + 10
        p2.Y = p1.Y

        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.SystemColors.ButtonShadow), p1, p2)
        p1.Y += 1
        p2.Y += 1
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.SystemColors.ButtonHighlight), p1, p2)
    End Sub

    ''' <summary>
    ''' Handles loading event
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Dim osInfo As OperatingSystem = Environment.OSVersion

        ' The drive mapping option is hidden before Vista or when WebDAV is off. Its Visible state
        ' later decides whether the value is loaded, saved and applied.
        If (osInfo.Version.Major < 6) Or Not FAGlobalStore.gsWebdavEnabled Then
            ' The old version of Windows or WebDav is not enabled, we don't display
            ' the option to map a drive
            chkMapDrive.Enabled = False
            chkMapDrive.Visible = False
        End If

        ' Raised while the controls are filled so that change handlers can ignore these
        ' programmatic edits.
        loading = True
        Dim Store As SettingsStore = FAGlobalStore.SettingsStore

        ' True only when UserName is Nothing. An empty string counts as present.
        emptyUserName = Store.UserName Is Nothing
        txtRemoteFolder.Text = Store.PermanentRemoteFolder
        chUseRemoteFolder.Checked = Store.UsePermanentRemoteFolder
        txtDefaultPassword.Text = Store.DefaultFileSharePassword
        chLaunchAtStartup.Checked = Store.LaunchApplicationAutomatically
        chDisplayProgressWindow.Checked = Store.DisplayProgressDialog
        chCopyLinkToClipboard.Checked = Store.AlwaysCopyFileShareLinkToClipboard
        chkHasCheckboxes.Checked = Store.HasCheckBoxes

        If chkMapDrive.Visible = True Then
            ' Set the original value of the map drive letter check box
            chkMapDrive.Checked = Store.MapNetworkDrive
        End If

        Store = Nothing
        loading = False
    End Sub

    ''' <summary>
    ''' Handles ok button click event
    ''' </summary>
    ''' <param name="sender">the control that triggers the event</param>
    ''' <param name="e">event parameters</param>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' When validation fails, the dialog stays open so the user can correct the folder.
        If ValidateAndSetData() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Validates and sets data
    ''' </summary>
    ''' <returns>true if is OK</returns>
    ''' <remarks></remarks>
    Private Function ValidateAndSetData() As Boolean
        Dim result As Boolean = True
        Dim forceCreateFolder As Boolean

        If result And Not String.IsNullOrEmpty(txtRemoteFolder.Text) And
            chUseRemoteFolder.Checked Then
            Dim path As String() = txtRemoteFolder.Text.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim folder As String
            forceCreateFolder = False

            For i As Integer = 0 To path.Length - 1
                If i = 0 Then
                    ' Check if the current path is valid
                    Dim volumes As MelraTo.UserVolume() = AlneTro.FAGlobalStore.GetVolumes()
                    Dim isFound As Boolean = False

                    ' First we should check that given username is valid
                    For j As Integer = 0 To volumes.Length - 1
                        ' User names are compared case-insensitively.
                        If String.Compare(path(i), volumes(j).Username, True) = 0 Then
                            isFound = True
                            Exit For
                        End If
                    Next

                    If Not isFound Then
                        MessageBox.Show("The specified path not exists.")
                        result = False
                        Exit For
                    End If
                Else
                    ' Check the last folder
                    folder = ""

                    For j As Integer = 0 To (i - 1)
                        folder = folder & "\" & path(j)
                    Next

                    ' Once one missing folder has been created, the deeper segments cannot exist
                    ' yet, so they are created directly without listing the parent.
                    If forceCreateFolder Then
                        result = AlneTro.FAGlobalStore.CreateNewFolder(folder, path(i))
                    Else
                        Dim items As MelraTo.Item() = AlneTro.FAGlobalStore.GetItems(folder, Nothing, Nothing, Nothing)
                        Dim isFound As Boolean = False

                        If items Is Nothing Then
                            Return False
                        End If

                        For Each item As MelraTo.Item In items
                            If String.Compare(item.Name, path(i), True) = 0 Then
                                ' A case-insensitive name match that is not of type "folder" fails
                                ' validation instead of being treated as found.
                                If String.Compare(item.Type, "folder", True) <> 0 Then
                                    MessageBox.Show("This is not a folder: " & path(i))
                                    result = False
                                Else
                                    isFound = True
                                End If
                                Exit For
                            End If
                        Next

                        ' The user is asked to create the folder only when no item matched and no
                        ' earlier step failed. Answering No fails validation.
                        If Not isFound And result Then
                            Dim dlgResult As DialogResult = MessageBox.Show("The specified path doesn't exist. Would you like to create it?",
                                "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                            If dlgResult = Windows.Forms.DialogResult.Yes Then
                                forceCreateFolder = True
                                result = AlneTro.FAGlobalStore.CreateNewFolder(folder, path(i))
                            Else
                                result = False
                            End If
                        End If
                    End If

                    ' Stops at the first failure so that nothing is created under a parent that
                    ' failed.
                    If Not result Then
                        Exit For
                    End If
                End If
            Next
        End If

        ' Settings are written only when the path check passed. The drive mapping and the file
        ' browser update below run either way.
        If result = True Then

            Dim Store = AlneTro.FAGlobalStore.SettingsStore
            Store.PermanentRemoteFolder = txtRemoteFolder.Text
            Store.UsePermanentRemoteFolder = chUseRemoteFolder.Checked

            Store.DefaultFileSharePassword = txtDefaultPassword.Text

            Store.LaunchApplicationAutomatically() = chLaunchAtStartup.Checked
            ' The shortcut is removed or recreated to match the checkbox every time OK succeeds.
            HandleStartupLink(chLaunchAtStartup.Checked)

            Store.AlwaysCopyFileShareLinkToClipboard() = chCopyLinkToClipboard.Checked
            Store.DisplayProgressDialog() = chDisplayProgressWindow.Checked

            Store.HasCheckBoxes = chkHasCheckboxes.Checked

            If chkMapDrive.Visible = True Then
                ' Set the original value of the map drive letter check box
                Store.MapNetworkDrive = chkMapDrive.Checked
            Else
                ' When the option is hidden, the checkbox is cleared so the mapping step below is
                ' skipped. The stored MapNetworkDrive value is left as it was.
                chkMapDrive.Checked = False
            End If

            Store = Nothing


        End If

        If chkMapDrive.Visible = True AndAlso chkMapDrive.Checked = True Then
            ' Map a network drive
            AlneTro.FAGlobalStore.MapFADrive()
        End If

        ' Apply the new settings while this form is opened
        If FAAppContext.CurrentContext.FileBrowser IsNot Nothing Then
            ' Pushes the checkbox setting to an open file browser so it takes effect without
            ' reopening it.
            FAAppContext.CurrentContext.FileBrowser.HasCheckBoxes = chkHasCheckboxes.Checked
        End If

        Return result
    End Function

    ''' <summary>
    ''' Handles cancel button click event
    ''' </summary>
    ''' <param name="sender">the control that triggers the event</param>
    ''' <param name="e">event parameters</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles browse button click event
    ''' </summary>
    ''' <param name="sender">the control that triggers the event</param>
    ''' <param name="e">event parameters</param>
    ''' <remarks></remarks>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim uploadBrowseForm As BrowseRemoteFolder = New BrowseRemoteFolder()

        uploadBrowseForm.AllowCreateFolder = True
        uploadBrowseForm.LoadPath(txtRemoteFolder.Text)
        Me.Cursor = Cursors.WaitCursor

        Dim dr As DialogResult = uploadBrowseForm.ShowDialog(Me)

        If dr = DialogResult.OK Then
            txtRemoteFolder.Text = uploadBrowseForm.SelectedPath
        End If

        uploadBrowseForm.Dispose()
        uploadBrowseForm = Nothing
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles text change event
    ''' </summary>
    ''' <param name="sender">the control that triggers the event</param>
    ''' <param name="e">event parameters</param>
    ''' <remarks></remarks>
    Private Sub txtUserData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Skips edits made by OnLoad itself.
        If loading Then Return

        emptyUserName = False
        userDataChanged = True
    End Sub

    Private wizardDidRun As Boolean = False
    Private wizInstallContextMenu As Boolean = False
    Private wizCheckNewVersion As Boolean = False

    Dim installContextMenu As Boolean = False

    Private Sub btnRunConfigWizard_Click(sender As System.Object, e As System.EventArgs)
        Dim result As DialogResult

        Dim setupWizard = New FAStartupWizard(False)
        result = setupWizard.ShowDialog()
        If result = DialogResult.OK Then
            ' Copies the wizard's launch-on-login choice. It is saved only when OK succeeds.
            chLaunchAtStartup.Checked = setupWizard.btnLaunchOnLogin.Checked
            installContextMenu = True
        End If
    End Sub

    Private Sub chkHasCheckboxes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkHasCheckboxes.CheckedChanged

    End Sub
End Class
