''' <summary>
''' Lets the user pick a folder on remote volumes shown in a tree that is filled in lazily.
''' InitRootVolumes adds one root node per volume from FAGlobalStore.GetVolumes. Each folder node
''' gets a DummyNode child so it shows an expand glyph. The first time such a node is opened,
''' BeforeExpand or LoadPath swaps the dummy for the real children fetched with GetItems. LoadPath
''' and the SelectedPath setter walk a backslash-separated path node by node, expanding on the way
''' and selecting the last node, while the OK handler stores the chosen path in _chosenPath and the
''' settings store before closing.
''' </summary>
Public Class BrowseRemoteFolder

    ''' <summary>
    ''' Only LoadPath reads the flag set here, where it decides whether file items get nodes too;
    ''' BeforeExpand adds folder nodes either way.
    ''' </summary>
    Public Sub New(ByVal showFiles As Boolean)
        _showFiles = showFiles
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Leaves _showFiles at False, so LoadPath lists folders only.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Marks a node whose children have not been fetched yet; BeforeExpand and LoadPath test for it
    ''' with TypeOf before calling GetItems.
    ''' </summary>
    Private NotInheritable Class DummyNode
        Inherits TreeNode

        Public Sub New(ByVal parentNode As TreeNode)
            If parentNode Is Nothing Then
                Throw New ArgumentNullException("parentNode")
            End If


            ' The name is the parent's name plus "_dummy", or a fresh GUID plus "_dummy" when the
            ' parent has none, e.g. parent "docs" gives "docs_dummy".
            Dim nodeName = parentNode.Name
            If String.IsNullOrEmpty(nodeName) Then
                nodeName = Guid.NewGuid.ToString()
            End If

            nodeName += "_dummy"

            Me.Name = nodeName
        End Sub
    End Class

    Public Sub InitRootVolumes()
        ' Returning when roots already exist lets both OnLoad and LoadPath call this without
        ' adding duplicate volume nodes.
        If tvwFolders.Nodes.Count > 0 Then
            Return
        End If
        Dim volumes As RenvaTia.Desktop.AlneTro.MelraTo.UserVolume()
        volumes = Nothing
        Me.Cursor = Cursors.WaitCursor
        ' If GetVolumes throws, the error is shown, volumes stays Nothing and the tree stays
        ' empty; the cursor is reset in Finally either way.
        Try
            volumes = RenvaTia.Desktop.AlneTro.FAGlobalStore.GetVolumes()
        Catch ex As Exception
            MessageBox.Show("An Error occurred: " + ex.ToString())
        Finally
            Me.Cursor = Cursors.Default
        End Try
        If volumes Is Nothing Then
            Return
        End If
        For Each volume In volumes
            ' The node key is the volume's Username, which is the first segment LoadPath and
            ' SelectedPath look up by name.
            Dim node As New TreeNode(volume.Username)
            node.Name = volume.Username
            node.ImageIndex = 1

            tvwFolders.Nodes.Add(node)
            node.Nodes.Add(New DummyNode(node))
        Next
    End Sub

    Public Sub LoadPath(ByVal aPath As String)
        InitRootVolumes()
        ' RemoveEmptyEntries drops leading, trailing and doubled backslashes, so
        ' "\vol\docs\reports\" gives vol, docs, reports, matching the segments of FullPath, which
        ' uses the tree's backslash separator.
        Dim items = aPath.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)

        Dim parentNode As TreeNode = Nothing

        Dim node As TreeNode = Nothing
        Try
            Dim i As Integer
            For i = 0 To items.Length - 1
                If parentNode Is Nothing Then
                    ' The string indexer finds a node by its Name and gives Nothing when no node
                    ' has that key, which ends the walk at the Nothing check below.
                    parentNode = tvwFolders.Nodes(items(i))
                    node = parentNode
                Else


                    Dim dummy As Boolean
                    Dim n As TreeNode
                    For Each n In parentNode.Nodes
                        If TypeOf n Is DummyNode Then
                            dummy = True
                            Exit For
                        End If
                    Next

                    ' Children are fetched here because the next segment must be found in
                    ' parentNode.Nodes before the loop moves on; with the dummy gone, the later
                    ' Expand raises BeforeExpand, which then finds no dummy and fetches nothing
                    ' more.
                    If dummy = True Then
                        Dim fullPath As String = parentNode.FullPath

                        parentNode.Nodes.Clear()

                        Try
                            Dim folders As List(Of RenvaTia.Desktop.AlneTro.MelraTo.Item)
                            Dim files As List(Of RenvaTia.Desktop.AlneTro.MelraTo.Item)
                            folders = Nothing
                            files = Nothing
                            Dim childs = RenvaTia.Desktop.AlneTro.FAGlobalStore.GetItems(fullPath, Nothing, folders, files)
                            If childs Is Nothing Then
                                ' This leaves LoadPath entirely, so nothing further on the path is
                                ' expanded or selected.
                                Return
                            End If

                            For Each child In childs
                                If child Is Nothing Then
                                    Continue For
                                End If

                                ' With showFiles True every item gets a node; otherwise only items
                                ' whose Type equals "folder", ignoring case.
                                If Me._showFiles = True Or String.Compare(child.Type, "folder", True) = 0 Then
                                    Dim item As New TreeNode(child.Name)
                                    item.Name = child.Name
                                    item.ImageIndex = 1
                                    parentNode.Nodes.Add(item)
                                    item.Nodes.Add(New DummyNode(item))
                                End If
                            Next
                        Catch ex As Exception
                            MessageBox.Show("An exception occured: " + ex.ToString())
                        End Try

                    End If
                    node = parentNode.Nodes(items(i))

                End If

                If node Is Nothing Then
                    Exit For
                End If

                ' Every segment but the last is expanded; the last is selected, which raises
                ' AfterSelect and enables OK.
                If i < items.Length - 1 Then
                    If Not node.IsExpanded Then
                        node.Expand()
                    End If
                Else
                    tvwFolders.SelectedNode = node
                End If

                parentNode = node
            Next

        Catch ex As Exception
            ' An exception during the walk is only written to Trace, and the tree stays expanded
            ' as far as it got.
            Trace.WriteLine(ex.Message)
        Finally

        End Try
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Fills the root volumes when the form loads, unless LoadPath already did.
        InitRootVolumes()
    End Sub

    ' The path chosen at OK: Mono drops the tree's selection when the closed dialog's handle goes.
    Private _chosenPath As String = Nothing

    ''' <summary>
    ''' SelectedPath is read first so _chosenPath captures the live tree selection. A checked
    ''' remember box also saves it as the permanent remote folder, and an unchecked one turns that
    ''' setting off.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        _chosenPath = SelectedPath
        If btnRememberFolder.Checked = True Then
            With RenvaTia.Desktop.AlneTro.FAGlobalStore.SettingsStore
                .PermanentRemoteFolder = SelectedPath
                .UsePermanentRemoteFolder = True
            End With
        Else
            With RenvaTia.Desktop.AlneTro.FAGlobalStore.SettingsStore
                .UsePermanentRemoteFolder = False
            End With
        End If

        Me.DialogResult = DialogResult.OK
        Me.Visible = False
        Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Visible = False
        Application.DoEvents()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter acts as OK only while a node is selected; with no selection, both OK and Create are
    ''' disabled.
    ''' </summary>
    Private Sub tvwFolders_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwFolders.AfterSelect
        btnOk.Enabled = (Me.tvwFolders.SelectedNode IsNot Nothing)
        btnCreateNew.Enabled = (Me.tvwFolders.SelectedNode IsNot Nothing)
        If btnOk.Enabled = True Then
            AcceptButton = btnOk
        Else
            AcceptButton = Nothing
        End If
    End Sub

    Private Sub tvwFolders_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwFolders.NodeMouseClick

    End Sub

    ''' <summary>
    ''' Runs before any node opens, including Expand calls from LoadPath and the SelectedPath
    ''' setter. It fetches children only while a DummyNode is present, so a folder is listed once
    ''' until its children are reset.
    ''' </summary>
    Private Sub tvwFolders_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwFolders.BeforeExpand
        Dim dummy As Boolean = False
        Dim n As TreeNode
        For Each n In e.Node.Nodes
            If TypeOf n Is DummyNode Then
                dummy = True
                Exit For
            End If
        Next
        If dummy = True Then
            Dim fullPath As String = e.Node.FullPath

            e.Node.Nodes.Clear()
            Try
                Dim folders As List(Of RenvaTia.Desktop.AlneTro.MelraTo.Item)
                Dim files As List(Of RenvaTia.Desktop.AlneTro.MelraTo.Item)
                folders = Nothing
                files = Nothing
                Dim childs = RenvaTia.Desktop.AlneTro.FAGlobalStore.GetItems(fullPath, Nothing, folders, files)
                If childs Is Nothing Then
                    Return
                End If

                For Each child In childs
                    If child Is Nothing Then
                        Continue For
                    End If

                    ' Unlike LoadPath, this ignores _showFiles and adds folder items only.
                    Dim isFolder = String.Compare(child.Type, "folder", True) = 0
                    If isFolder Then
                        Dim item As New TreeNode(child.Name)
                        item.Name = child.Name
                        item.ImageIndex = 1
                        e.Node.Nodes.Add(item)
                        item.Nodes.Add(New DummyNode(item))
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("An error occured: " + ex.Message)
            End Try
        End If
    End Sub

    Public Property SelectedPath() As String
        Get
            ' Once OK has been pressed, the captured path wins over the live tree selection.
            If _chosenPath IsNot Nothing Then Return _chosenPath
            If Me.tvwFolders.SelectedNode Is Nothing Then
                Return Nothing
            End If
            Return Me.tvwFolders.SelectedNode.FullPath
        End Get
        Set(ByVal value As String)
            ' This does not fetch children itself: Expand raises BeforeExpand, which replaces the
            ' dummy so the next segment can be found. A segment with no matching node leaves node
            ' Nothing, and the exception that follows is caught and traced.
            Dim items = value.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)

            Dim node As TreeNode = Nothing
            Try
                Dim i As Integer
                For i = 0 To items.Length - 1
                    If node Is Nothing Then
                        node = tvwFolders.Nodes(items(i))
                    Else
                        node = node.Nodes(items(i))
                    End If
                    If i < items.Length - 1 Then
                        If Not node.IsExpanded Then
                            node.Expand()
                        End If
                    Else
                        tvwFolders.SelectedNode = node
                    End If


                Next

            Catch ex As Exception
                Trace.WriteLine(ex.Message)
            Finally

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object and converted with CBool, so True, a nonzero number or the string "True" all
    ''' show the Create button.
    ''' </summary>
    Public Property AllowCreateFolder() As Object
        Get
            Return Me.btnCreateNew.Visible
        End Get
        Set(ByVal value As Object)
            Me.btnCreateNew.Visible = CBool(value)
        End Set
    End Property

    ''' <summary>
    ''' Creates the folder under the selected node, then forces that node to reload. Its children
    ''' are replaced by a single DummyNode, and Collapse followed by Expand makes BeforeExpand fetch
    ''' the list again, now including the new folder, before SelectedPath walks to it.
    ''' </summary>
    Private Sub btnCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateNew.Click
        Dim createForm As New CreateRemoteFolderDialog
        If createForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim path = Me.tvwFolders.SelectedNode.FullPath

            ' The trailing backslash keeps path + NewFolderName a child path, e.g. "vol\docs"
            ' becomes "vol\docs\" and then "vol\docs\new".
            If Not path.EndsWith("\") Then
                path = path + "\"
            End If

            Try
                Dim ret = RenvaTia.Desktop.AlneTro.FAGlobalStore.CreateNewFolder(path, createForm.NewFolderName)

                If ret = True Then
                    Me.tvwFolders.SelectedNode.Nodes.Clear()


                    Dim item As New TreeNode("Fake Item")
                    item.Name = "Fake Item"
                    item.ImageIndex = 1
                    Me.tvwFolders.SelectedNode.Nodes.Add(New DummyNode(item))
                    Me.tvwFolders.SelectedNode.Collapse()
                    Me.tvwFolders.SelectedNode.Expand()
                    Me.SelectedPath = path + createForm.NewFolderName

                End If
            Catch ex As Exception
                MessageBox.Show("An error occured: " + ex.ToString())
            End Try
        End If
        createForm.Dispose()

    End Sub

    ''' <summary>
    ''' Read only in LoadPath, where False means file items are skipped.
    ''' </summary>
    Private _showFiles As Boolean = False
End Class
