' Collects the list of files for a transfer. The user drops files or folders onto the list or
' picks them in a file dialog, and folders are expanded into their files. Every change to the list
' starts a background thread that totals the file count and size and pushes both into two text
' boxes. If the boxes have no window handle yet, the results are cached in fields so OnLoad can
' show them later. The transfer mode changes the prompt and whether folders are accepted, and
' Upload Now or Close sets DialogResult before callers read SelectedFiles.
Imports System.IO
Imports RenvaTia.Desktop.AlneTro
Public Class AddFilesDialog
    Inherits System.Windows.Forms.Form

#Region "Private variables"

    Dim passwordPanelTop As Integer = 0
    ''' <summary>
    ''' Backs UploadMode; OnLoad, btnAddFiles_Click and lstSelectedFiles_DragDrop all branch on it.
    ''' </summary>
    Dim _uploadMode As TransferType

#End Region

    Public Sub New(ByVal mode As TransferType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _uploadMode = mode
        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Picks the prompt for the mode, then shows totals from a counting run that finished before
    ''' the text boxes had handles.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Select Case UploadMode
            Case TransferType.SendLinkOnly
                lblComment.Text = "Drop files you want to send link for, or click Add (files only)"
            Case TransferType.CreateLinkOnly
                lblComment.Text = "Drop files you want to get link for, or click Add (files only)"
            Case Else
                lblComment.Text = "Drop files/folders you want to upload, or click Add"
        End Select

        ' These fields are set when SelectedFiles was assigned before the form was shown, because
        ' CalculateThread could not Invoke yet.
        If Not selectedFilesCount Is Nothing Then
            txtSelectedFiles.Text = selectedFilesCount
        End If

        If Not totalSizeOfUpload Is Nothing Then
            txtTotalSize.Text = totalSizeOfUpload
        End If

        totalSizeOfUpload = Nothing
        selectedFilesCount = Nothing
    End Sub

#Region "Control's properties"
    ''' <summary>
    ''' Get returns a new array of the list items, which is empty rather than Nothing for an empty
    ''' list. Set replaces the list, silently dropping nonexistent or duplicate files; Nothing just
    ''' clears it.
    ''' </summary>
    Public Property SelectedFiles() As UploadFileItem()
        Get
            ' With Count 0 the upper bound is -1, which gives a zero-length array.
            Dim files(lstSelectedFiles.Items.Count - 1) As UploadFileItem
            If files.Length > 0 Then lstSelectedFiles.Items.CopyTo(files, 0)
            Return files
        End Get
        Set(ByVal value As UploadFileItem())
            lstSelectedFiles.Items.Clear()

            If Not value Is Nothing Then
                For Each uploadItem As UploadFileItem In value
                    If FileNameCanBeAdded(uploadItem) Then
                        lstSelectedFiles.Items.Add(uploadItem)
                    End If
                Next
            End If
            UpdateFileInfoControls()
        End Set
    End Property

    ''' <summary>
    ''' The items are copied into an array on the UI thread so the worker never touches the ListBox.
    ''' Any counter still running is aborted, so only the newest snapshot reports.
    ''' </summary>
    Private Sub UpdateFileInfoControls()
        btnUploadNow.Enabled = (lstSelectedFiles.Items.Count > 0)
        btnClearList.Enabled = (lstSelectedFiles.Items.Count > 0)

        Dim files(lstSelectedFiles.Items.Count - 1) As UploadFileItem
        If lstSelectedFiles.Items.Count > 0 Then lstSelectedFiles.Items.CopyTo(files, 0)
        SyncLock lockObject
            If Not countingThread Is Nothing Then countingThread.Abort()
            countingThread = New Threading.Thread(AddressOf CalculateThread)
            countingThread.Start(files)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The counter currently running, or Nothing when none is.
    ''' </summary>
    Private countingThread As Threading.Thread = Nothing
    Private lockObject As New Object()
    ''' <summary>
    ''' Runs on a worker thread and reports after every file, so the boxes show running totals. Only
    ''' entries that still exist as files are counted, and errors reading one file are ignored.
    ''' </summary>
    Private Sub CalculateThread(ByVal startData As Object)
        Dim totalSize As Long = 0
        Dim totalCount As Integer = 0
        Dim files() As UploadFileItem = CType(startData, UploadFileItem())

        For Each file As UploadFileItem In files
            Try
                If (IO.File.Exists(file.FileName)) Then
                    totalSize += file.FileInfo.Length
                    totalCount += 1
                End If
            Catch
            End Try

            ' With a handle, the text is set on the UI thread and the cache is cleared; without
            ' one, the text is cached for OnLoad.
            If Me.txtSelectedFiles.IsHandleCreated Then
                Me.txtSelectedFiles.Invoke(New AsyncSetTextDelegate(AddressOf Me.SetFilesCount), totalCount.ToString("G"))
                selectedFilesCount = Nothing
            Else
                selectedFilesCount = totalCount.ToString("G")
            End If

            ' Picks the largest binary unit not above the total. For example, 1,572,864 bytes is
            ' at least 1,048,576, so it shows "1.5 MB".
            Dim unit As String = "B"
            Dim coeff As Double = 1.0
            If totalSize >= 1073741824.0 Then
                unit = "GB"
                coeff = 1073741824
            ElseIf totalSize >= 1048576.0 Then
                unit = "MB"
                coeff = 1048576
            ElseIf totalSize >= 1024 Then
                unit = "KB"
                coeff = 1024
            End If

            ' Rounds to three decimals: 1,500 bytes gives 1500/1024 = 1.46484375, then 1464.84375
            ' rounds to 1465, which shows as "1.465 KB".
            Dim sz As Double = Math.Round((totalSize / coeff) * 1000) / 1000

            If Me.txtTotalSize.IsHandleCreated Then
                Me.txtTotalSize.Invoke(New AsyncSetTextDelegate(AddressOf Me.SetTotalSize), String.Format("{0} {1}", sz.ToString("G"), unit))
                totalSizeOfUpload = Nothing
            Else
                totalSizeOfUpload = String.Format("{0} {1}", sz.ToString("G"), unit)
            End If
        Next

        ' Clears the reference under the same lock UpdateFileInfoControls uses, so a finished
        ' thread is not aborted later.
        SyncLock lockObject
            countingThread = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' Signature shared by SetTotalSize and SetFilesCount so either can be passed to Invoke.
    ''' </summary>
    Private Delegate Sub AsyncSetTextDelegate(ByVal text As Object)

    Private Sub SetTotalSize(ByVal text As Object)
        Me.txtTotalSize.Text = CType(text, String)
    End Sub

    Private Sub SetFilesCount(ByVal text As Object)
        Me.txtSelectedFiles.Text = CType(text, String)
    End Sub


    Private Function FileNameCanBeAdded(ByVal item As UploadFileItem) As Boolean
        FileNameCanBeAdded = True

        ' Rejects empty names and paths that are not existing files, and files already listed
        ' (compared by full name, ignoring case).
        If (String.IsNullOrEmpty(item.FileName)) OrElse Not IO.File.Exists(item.FileName) Then
            FileNameCanBeAdded = False
        Else
            Dim idx As Integer = 0
            ' The loop condition includes the result, so the scan stops at the first listed
            ' duplicate.
            While idx < lstSelectedFiles.Items.Count And FileNameCanBeAdded
                Dim existingItem As UploadFileItem = CType(lstSelectedFiles.Items(idx), UploadFileItem)
                FileNameCanBeAdded = (existingItem <> item)
                idx += 1
            End While
        End If
    End Function

    Private Sub lstSelectedFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedFiles.SelectedIndexChanged
        ' Remove is enabled only while at least one item is selected.
        btnRemoveFiles.Enabled = ((Not lstSelectedFiles.SelectedItems Is Nothing) And (lstSelectedFiles.SelectedItems.Count > 0))
    End Sub

    Private Sub btnAddFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddFiles.Click
        ' In Upload mode the dialog accepts names that do not exist; AddFileOrDirectory then keeps
        ' only paths that are real files or folders.
        If UploadMode = TransferType.Upload Then
            openFileDialog.CheckFileExists = False
            openFileDialog.ValidateNames = False
        End If

        If openFileDialog.ShowDialog(Me) = DialogResult.OK Then
            For Each fileName As String In openFileDialog.FileNames
                AddFileOrDirectory(fileName)
            Next

            UpdateFileInfoControls()
        End If
    End Sub


    Private Sub btnRemoveFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFiles.Click
        If ((Not lstSelectedFiles.SelectedItems Is Nothing) And (lstSelectedFiles.SelectedItems.Count > 0)) Then

            Dim idx As Integer = 0
            ' idx does not advance after RemoveAt because the next item shifts into that position.
            ' If items 1 and 2 are selected, removing 1 moves the old item 2 to index 1, and it is
            ' checked again.
            While idx < lstSelectedFiles.Items.Count
                If lstSelectedFiles.GetSelected(idx) Then
                    lstSelectedFiles.Items.RemoveAt(idx)
                Else
                    idx += 1
                End If
            End While

            UpdateFileInfoControls()
        End If
    End Sub

    ''' <summary>
    ''' The counter started here gets an empty array and loops zero times, so it reports nothing and
    ''' the boxes are blanked directly.
    ''' </summary>
    Private Sub btnClearList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearList.Click
        lstSelectedFiles.Items.Clear()
        UpdateFileInfoControls()
        SetFilesCount("")
        SetTotalSize("")
    End Sub

#End Region

    ''' <summary>
    ''' The form is hidden and pending messages are processed so it leaves the screen before Close
    ''' runs.
    ''' </summary>
    Private Sub btnUploadNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadNow.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Visible = False
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Private _targetPath As String = Nothing
    Public ReadOnly Property TargetPath() As String
        Get
            Return _targetPath
        End Get
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Visible = False
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any drag carrying file paths is accepted; folders are sorted out on drop.
    ''' </summary>
    Private Sub lstSelectedFiles_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSelectedFiles.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lstSelectedFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSelectedFiles.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim droppedFiles As System.Array = CType(e.Data.GetData(DataFormats.FileDrop), System.Array)
            ' In link modes, paths go through AddFileOrDirectory and are filtered. Otherwise each
            ' dropped path is added as one entry with no existence or duplicate check, and folders
            ' are not expanded.
            Select Case UploadMode
                ' Any folder in the drop ends the handling with a message. Files added before
                ' it stay in the list and are counted.
                Case TransferType.SendLinkOnly, TransferType.CreateLinkOnly
                    For Each element As String In droppedFiles
                        If Directory.Exists(element) Then
                            MessageBox.Show("Create/Send Web Link cannot operate on folders. Please try again and select files only!")
                            UpdateFileInfoControls()
                            Return
                        Else
                            AddFileOrDirectory(element)
                        End If
                    Next
                Case Else
                    For Each element As String In droppedFiles
                        lstSelectedFiles.Items.Add(New UploadFileItem(element))
                    Next
            End Select

            UpdateFileInfoControls()
        End If
    End Sub

#Region "Add files"


    ''' <summary>
    ''' Recursive dispatch on the argument type. A string becomes a DirectoryInfo or FileInfo, and
    ''' one that names neither is ignored. A folder adds its files first, then recurses into
    ''' subfolders. A file is added only if FileNameCanBeAdded allows it. Totals are not refreshed
    ''' here, so callers run UpdateFileInfoControls once after a batch.
    ''' </summary>
    Private Sub AddFileOrDirectory(ByVal item As Object)
        If item Is Nothing Then
            Throw New ArgumentNullException("item")
        End If

        If TypeOf item Is String Then
            If Directory.Exists(item.ToString) Then
                AddFileOrDirectory(New DirectoryInfo(item.ToString))
            ElseIf File.Exists(item.ToString) Then
                AddFileOrDirectory(New FileInfo(item.ToString))
            End If
        ElseIf TypeOf item Is DirectoryInfo Then
            Dim dirInfo As DirectoryInfo = CType(item, DirectoryInfo)
            ' A folder that cannot be read is left out with a message; the rest is still added.
            Try
                Dim files() As FileInfo = dirInfo.GetFiles
                Dim dirs() As DirectoryInfo = dirInfo.GetDirectories
                For Each f As FileInfo In files
                    AddFileOrDirectory(f)
                Next

                For Each d As DirectoryInfo In dirs
                    AddFileOrDirectory(d)
                Next
            Catch ex As UnauthorizedAccessException
                MessageBox.Show(ex.Message)
            End Try
        ElseIf TypeOf item Is FileInfo Then
            Dim fileInfo As FileInfo = CType(item, FileInfo)
            Dim itm As New UploadFileItem(fileInfo)
            If FileNameCanBeAdded(itm) Then
                lstSelectedFiles.Items.Add(itm)
            End If
        Else
            Throw New ArgumentException("The passed argument must be a string instance or DirectoryInfo or FileInfo instance")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Changing this after the form has loaded does not update the prompt, which OnLoad sets only
    ''' once.
    ''' </summary>
    Public Property UploadMode() As TransferType
        Get
            Return _uploadMode
        End Get
        Set(ByVal value As TransferType)
            _uploadMode = value
        End Set
    End Property

    Private Sub lnkLoginAs_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLoginAs.LinkClicked
        FAAppContext.CurrentContext.Login()
    End Sub

    Private Sub lnkHowToUse_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHowToUse.LinkClicked
        OperationHandlerForm.OpenAppUsagePage()
    End Sub

    ''' <summary>
    ''' Totals text cached by CalculateThread while the text boxes had no handle; OnLoad shows it
    ''' and then clears it.
    ''' </summary>
    Private totalSizeOfUpload As String = Nothing, selectedFilesCount As String = Nothing

End Class
