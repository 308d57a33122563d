' The form holds the tray context menu and a drop-target picture box, and turns each menu click
' into a call on the current FAAppContext, the settings store or a web page. The Opening handler
' rebuilds item visibility and check state from the clipboard, the progress display and the
' settings every time the menu appears. The constructor subscribes to
' FAGlobalStore.InProgressChanged, so while work is in progress the transfer, login, preferences
' and exit items are disabled together. Shared methods join resource strings into addresses and
' open them through FAGlobalStore.OpenLocalFiles.
Imports System.Drawing, System.Collections, System.ComponentModel
Imports System.Data, System.Windows.Forms, RenvaTia.Desktop.AlneTro

Public Class OperationHandlerForm

    ''' <summary>
    ''' Hands outside code the menu strip whose items the handlers below show, hide, check and
    ''' enable.
    ''' </summary>
    Public ReadOnly Property NotifyContextMenu() As ContextMenuStrip
        Get
            Return notifyContextMenuStrip
        End Get
    End Property

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' The context is told to terminate before Application.Exit runs, so it acts while the
        ' forms and the message loop still exist.
        If FAAppContext.CurrentContext IsNot Nothing Then
            FAAppContext.CurrentContext.AppWillTerminate()
        End If
        PreferencesDialog.RegisterContextMenu(False)
        ' A progress form cancels its closing (it only hides), which stops Application.Exit before
        ' the message loop is told to end; ExitThread then closes the rest and ends the loop.
        Dim exitArgs As New CancelEventArgs
        Application.Exit(exitArgs)
        If exitArgs.Cancel Then Application.ExitThread()
    End Sub

    ''' <summary>
    ''' Gives outside code the picture box that serves as this form's drop target.
    ''' </summary>
    Public ReadOnly Property DropTargetControl() As Control
        Get
            Return DropTargetPictureBox
        End Get
    End Property


    ''' <summary>
    ''' Runs on every opening, so the paste item always reflects the clipboard as it is now rather
    ''' than at startup.
    ''' </summary>
    Private Sub notifyContextMenuStrip_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles notifyContextMenuStrip.Opening
        Try
            Dim iData As IDataObject = Clipboard.GetDataObject()

            ' The paste item and its separator are shown only when the clipboard holds file-drop
            ' data; any other content hides both.
            If iData.GetDataPresent(DataFormats.FileDrop) Then
                PasteFilesFromClipboardToolStripMenuItem.Visible = True
                ToolStripSeparator1.Visible = True
            Else
                PasteFilesFromClipboardToolStripMenuItem.Visible = False
                ToolStripSeparator1.Visible = False
            End If

            ' The progress-window item appears only while a progress display exists.
            Me.ShowProgressWindowToolStripMenuItem.Visible = Not FAAppContext.CurrentProgressDisplay Is Nothing
        Catch
            ' If reading the clipboard throws, both paste entries are hidden; the progress item
            ' keeps its previous visibility because its line was skipped.
            PasteFilesFromClipboardToolStripMenuItem.Visible = False
            ToolStripSeparator1.Visible = False
        End Try

        ' This line is outside the Try, so the check mark follows the stored setting even when the
        ' clipboard could not be read.
        ShowDesktopUploaderToolStripMenuItem.Checked = FAGlobalStore.SettingsStore.ShowDesktopUploader
    End Sub


    ''' <summary>
    ''' The web-link and e-mail handlers below make the same UploadFiles call; only the TransferType
    ''' argument differs.
    ''' </summary>
    Private Sub UploadFilesFoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadFilesFoldersToolStripMenuItem.Click
        Dim lAppContext As FAAppContext = FAAppContext.CurrentContext
        If lAppContext IsNot Nothing Then
            lAppContext.UploadFiles(TransferType.Upload)
        End If
    End Sub

    ''' <summary>
    ''' Downloading goes through the file browser form rather than UploadFiles.
    ''' </summary>
    Private Sub DownloadFilesFoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadFilesFoldersToolStripMenuItem.Click

        Dim lAppContext As FAAppContext = FAAppContext.CurrentContext
        If lAppContext IsNot Nothing Then
            lAppContext.ShowFileBrowserForm()
        End If
    End Sub

    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
        Dim lAppContext As FAAppContext = FAAppContext.CurrentContext
        lAppContext.SetPreferences()
    End Sub

    Private Sub ShowDesktopUploaderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowDesktopUploaderToolStripMenuItem.Click

        ' The check mark is flipped first and then written to the store; the next opening reads it
        ' back from there.
        ShowDesktopUploaderToolStripMenuItem.Checked = Not ShowDesktopUploaderToolStripMenuItem.Checked
        FAGlobalStore.SettingsStore.ShowDesktopUploader = ShowDesktopUploaderToolStripMenuItem.Checked
    End Sub
    Private Sub GetAWebLinkLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetAWebLinkToolStripMenuItem.Click
        Dim lAppContext As FAAppContext = FAAppContext.CurrentContext
        If lAppContext IsNot Nothing Then
            lAppContext.UploadFiles(TransferType.GetWebLink)
        End If
    End Sub

    Private Sub PasteFilesFromClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteFilesFromClipboardToolStripMenuItem.Click

        Dim iData As IDataObject = Nothing
        Dim lAppContext As FAAppContext = FAAppContext.CurrentContext

        ' The clipboard is read again on click because its contents can change after the menu
        ' opened. As in the Opening handler, a clipboard that cannot be read pastes nothing.
        Try
            iData = Clipboard.GetDataObject()
        Catch
        End Try
        ' All three conditions must hold: data was read, it contains file-drop entries, and a
        ' context exists. The data object itself is then passed on.
        If (iData IsNot Nothing AndAlso iData.GetDataPresent(DataFormats.FileDrop) And (Not lAppContext Is Nothing)) Then
            lAppContext.UploadFiles(iData)
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' The handler is attached to a shared event, so the store keeps a reference to this form
        ' for as long as the handler stays attached.
        AddHandler FAGlobalStore.InProgressChanged, AddressOf FAGlobalStore_InProgressChanged
    End Sub

    ''' <summary>
    ''' All eight items take the same value; when InProgress is True, Exit is disabled as well. The
    ''' website, help, about, uploader and progress-window items are left unchanged and stay usable.
    ''' </summary>
    Private Sub FAGlobalStore_InProgressChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        EmailAWebLinkToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
        GetAWebLinkToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
        UploadFilesFoldersToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
        DownloadFilesFoldersToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
        PreferencesToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
        PasteFilesFromClipboardToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
        ExitToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
        AutomaticLoginToolStripMenuItem.Enabled = Not FAGlobalStore.InProgress
    End Sub

    Private Sub AutomaticLoginToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticLoginToolStripMenuItem.Click
        FAAppContext.CurrentContext.Login()
    End Sub

    ''' <summary>
    ''' Nothing is opened when the resource string is empty.
    ''' </summary>
    Public Shared Sub OpenHomeWebsite()
        Dim infoURL As String = My.Resources.FileBrowserResources.HomeWebsiteURL
        If (Not String.IsNullOrEmpty(infoURL)) Then
            FAGlobalStore.OpenLocalFiles({infoURL})
        End If
    End Sub


    Public Shared Sub OpenHomeHelpPage()
        ' The site address and the page path are joined into one string, so the emptiness check
        ' skips the page only when both parts are empty. The three methods that follow work the
        ' same way.
        Dim infoURL As String = My.Resources.FileBrowserResources.HomeWebsiteURL + My.Resources.FileBrowserResources.HomeHelpURL
        If (Not String.IsNullOrEmpty(infoURL)) Then
            FAGlobalStore.OpenLocalFiles({infoURL})
        End If
    End Sub

    Public Shared Sub OpenNewAccountPage()
        Dim infoURL As String = My.Resources.FileBrowserResources.HomeWebsiteURL + My.Resources.FileBrowserResources.HomeNewAccountURL
        If (Not String.IsNullOrEmpty(infoURL)) Then
            FAGlobalStore.OpenLocalFiles({infoURL})
        End If
    End Sub

    Public Shared Sub OpenAppUsagePage()
        Dim infoURL As String = My.Resources.FileBrowserResources.HomeWebsiteURL + My.Resources.FileBrowserResources.HomeAppUsageURL
        If (Not String.IsNullOrEmpty(infoURL)) Then
            FAGlobalStore.OpenLocalFiles({infoURL})
        End If
    End Sub

    Public Shared Sub OpenHelpDeskPage()
        Dim infoURL As String = My.Resources.FileBrowserResources.HomeWebsiteURL + My.Resources.FileBrowserResources.HomeHelpdesk
        If (Not String.IsNullOrEmpty(infoURL)) Then
            FAGlobalStore.OpenLocalFiles({infoURL})
        End If
    End Sub
    Private Sub RenvaTiacomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenvaTiacomToolStripMenuItem.Click
        OpenHomeWebsite()
    End Sub

    Private Sub HelpTipsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpTipsToolStripMenuItem.Click
        OpenHomeHelpPage()
    End Sub

    Private Sub EmailAWebLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailAWebLinkToolStripMenuItem.Click

        Dim lAppContext As FAAppContext = FAAppContext.CurrentContext
        If lAppContext IsNot Nothing Then
            lAppContext.UploadFiles(TransferType.SendMail)
        End If
    End Sub

    ''' <summary>
    ''' A new wrapper is created on each click, and then the upload database dump is requested.
    ''' </summary>
    Private Sub dumpDBMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dumpDBMenu.Click
        Dim anWrapper As New AlneTro.AldaNiaDBWrapper
        anWrapper.DumpUploadDatabase()
    End Sub

    Private Sub FaxStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FaxStripMenuItem.Click

    End Sub

    Private Sub AboutMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutMenu.Click
        ' The dialog is modal, and ShowDialog does not dispose the form when it closes, so Dispose
        ' is called afterwards.
        Dim anAboutForm As New AboutForm
        anAboutForm.ShowDialog()
        anAboutForm.Dispose()
    End Sub

    ''' <summary>
    ''' Only writes a trace line; nothing else reacts to a double click on the form.
    ''' </summary>
    Private Sub OperationHandlerForm_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick
        Trace.WriteLine("in OperationHandlerForm_MouseDoubleClick")
    End Sub

    Private Sub ShowProgressWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowProgressWindowToolStripMenuItem.Click
        ' The progress form hides instead of closing, so the same instance can be shown again
        ' here.
        Dim progressDisplay As ProgressForm = FAAppContext.CurrentProgressDisplay
        If progressDisplay IsNot Nothing Then
            progressDisplay.Show()
        End If
    End Sub
End Class
