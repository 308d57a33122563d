''' <summary>
''' Test helper: the program's Explorer window (FileBrowserForm) shown for a test, signed in as
''' alice, with a timer that answers its dialogs: name prompts take the next queued name, message
''' boxes are recorded and confirmed, other dialogs (properties) are recorded and closed.
''' </summary>
Public NotInheritable Class Panes
    Implements IDisposable

    Public ReadOnly Form As FileBrowserForm
    Public ReadOnly Names As New Queue(Of String)
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Dialogs As New List(Of Dictionary(Of String, String))
    ''' <summary>Windows the test opened itself, left alone.</summary>
    Public ReadOnly Kept As New List(Of Form)
    Private WithEvents _timer As New Timer With {.Interval = 100}

    Public Sub New()
        StubServer.Login()
        Form = New FileBrowserForm()
        Form.Show()
        Application.DoEvents()
        _timer.Start()
    End Sub

    Public ReadOnly Property Local As FileBrowserControl
        Get
            Return Form.Controls.Find("localFileBrowserControl", True)(0)
        End Get
    End Property

    Public ReadOnly Property Remote As FileBrowserControl
        Get
            Return Form.Controls.Find("remoteFileBrowserControl", True)(0)
        End Get
    End Property

    Public Shared Function Tree(ByVal pane As FileBrowserControl) As VirtualTree
        Return pane.Controls.Find("filesTreeControl", True)(0)
    End Function

    ''' <summary>The row of a path, its parents expanded on the way; Nothing when not listed.</summary>
    Public Shared Function RowOf(ByVal pane As FileBrowserControl, ByVal path As String) As Row
        Dim row As Row = Tree(pane).RootRow
        Do
            row.Expanded = True
            Dim nextRow As Row = Nothing, best As Integer = -1
            For Each item As IBrowserTreeItem In row.ChildItems
                Dim p As String = item.Path.TrimEnd("/"c, "\"c)
                If p = path Then Return row.ChildRow(item)
                If p.Length > best AndAlso (path.StartsWith(p & "/") OrElse path.StartsWith(p & "\")) Then nextRow = row.ChildRow(item) : best = p.Length
            Next
            If nextRow Is Nothing Then Return Nothing
            row = nextRow
        Loop
    End Function

    ''' <summary>Highlights only the rows of these paths and makes the pane the active one.</summary>
    Public Sub Pick(ByVal pane As FileBrowserControl, ByVal ParamArray paths As String())
        pane.ClearSelections(False, Nothing)
        For Each p As String In paths
            RowOf(pane, p).Selected = True
        Next
        Form.SetActiveBrowserControl(pane)
    End Sub

    ''' <summary>Clicks a menu, toolbar or context-menu item of the window by its name.</summary>
    Public Sub Click(ByVal name As String)
        Dim strips As New List(Of ToolStrip)(Form.Controls.Find("mainMenuStrip", True).Concat(Form.Controls.Find("mainToolStrip", True)).Cast(Of ToolStrip))
        For Each pane As FileBrowserControl In {Local, Remote}
            For Each f As Reflection.FieldInfo In pane.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If GetType(ContextMenuStrip).IsAssignableFrom(f.FieldType) Then strips.Add(f.GetValue(pane))
            Next
        Next
        Dim found As ToolStripItem = strips.SelectMany(Function(s) Items(s.Items)).First(Function(i) i.Name = name)
        found.PerformClick()
    End Sub

    Private Shared Function Items(ByVal list As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return list.Cast(Of ToolStripItem).SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    ''' <summary>Pumps messages until the condition holds or 20 s have passed.</summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If sw.ElapsedMilliseconds > 20000 Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f Is Form OrElse Kept.Contains(f) OrElse Not f.Visible OrElse f.GetType().Name.Contains("Progress") Then Continue For
            Dim texts As New Dictionary(Of String, String) From {{"", f.Text}}
            For Each c As Control In AllControls(f)
                If c.Name <> "" AndAlso Not texts.ContainsKey(c.Name) Then texts(c.Name) = c.Text
            Next
            If TypeOf f Is CreateRemoteFolderDialog Then
                If Names.Count > 0 Then
                    CType(f, CreateRemoteFolderDialog).NewFolderName = Names.Dequeue()
                    f.DialogResult = DialogResult.OK
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
            ElseIf f.GetType().Name.Contains("MessageBox") Then
                Messages.Add(String.Join(" ", AllControls(f).Select(Function(c) c.Text)) & " " & MessageText(f))
                Dim yes As Control = AllControls(f).FirstOrDefault(Function(c) TypeOf c Is Button AndAlso (c.Text.Replace("&", "") = "Yes" OrElse c.Text = "OK"))
                If yes IsNot Nothing Then CType(yes, Button).PerformClick() Else f.Close()
            Else
                Dialogs.Add(texts)
                f.Close()
            End If
        Next
    End Sub

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>The text of Mono's message box form, which draws it rather than holding it in a control.</summary>
    Private Shared Function MessageText(ByVal f As Form) As String
        Dim field As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, "", CStr(field.GetValue(f)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        Form.Dispose()
    End Sub
End Class
