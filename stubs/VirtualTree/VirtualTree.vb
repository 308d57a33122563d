' Stand-in for Infralution.Controls.VirtualTree.VirtualTree, the commercial tree/grid control
' that both browser panes of 001 are built on. A plain Windows Forms Control that draws its own
' header, rows and cells and scrolls with a VScrollBar. It runs in event mode only: DataSource
' hands in the root item, and every child list, child policy, icon and cell value comes from the
' Get* events. The items sort themselves: a header click only sets SortColumn and raises
' SortColumnChanged.

Public Class VirtualTree
    Inherits Control
    Implements ISupportInitialize

    ''' <summary>The drag data format of the dragged rows, a Row array.</summary>
    Private Const RowsFormat As String = "Infralution.Controls.VirtualTree.Row[]"
    Private Const Indent As Integer = 16

    Private WithEvents _scrollBar As New VScrollBar
    Private _root As Row
    ''' <summary>The rows shown, top to bottom, scrolled or not.</summary>
    Private _visible As New List(Of Row)
    Private _top As Integer
    Private _focusRow As Row
    Private _anchorRow As Row
    Private _pressRow As Row
    Private _pressPoint As Point
    Private _deferredRow As Row
    Private _dropRow As Row
    Private _dropEffect As DragDropEffects

    Public Event GetCellData As EventHandler(Of GetCellDataEventArgs)
    Public Event GetChildPolicy As EventHandler(Of GetChildPolicyEventArgs)
    Public Event GetChildren As EventHandler(Of GetChildrenEventArgs)
    Public Event GetRowData As EventHandler(Of GetRowDataEventArgs)
    Public Event SetCellValue As EventHandler(Of SetCellValueEventArgs)
    Public Event GetRowDropEffect As EventHandler(Of GetRowDropEffectEventArgs)
    Public Event SelectionChanged As EventHandler
    Public Event SortColumnChanged As EventHandler

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        Me.BackColor = SystemColors.Window
        Me.Columns = New ColumnList(Me)
        Me._scrollBar.Visible = False
        Me.Controls.Add(Me._scrollBar)
    End Sub

#Region "Settings"
    Public ReadOnly Property Columns As ColumnList
    Public ReadOnly Property Editors As New CellEditorList
    ''' <summary>The column whose cell holds the tree part of a row: expander, check box, icon and text.</summary>
    Public Property MainColumn As Column
    ''' <summary>While active, its cell value (a CheckState) shows as a check box before the icon.</summary>
    Public Property PrefixColumn As Column
    Public Property ShowRootRow As Boolean = True
    ''' <summary>The main column takes the width the active columns after it leave.</summary>
    Public Property AutoFitColumns As Boolean
    Public Property SortColumn As Column
    Public Property AllowIndividualRowResize As Boolean
    Public Property AllowRowResize As Boolean
    Public Property AllowUserPinnedColumns As Boolean
    Public Property LineStyle As LineStyle
    Public Property SelectionMode As SelectionMode

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
#End Region

#Region "Rows"
    ''' <summary>The root item. Setting it makes a new, expanded root row and reads its children.</summary>
    Public Property DataSource As Object
        Get
            Return If(Me._root Is Nothing, Nothing, Me._root.Item)
        End Get
        Set(ByVal value As Object)
            Me._root = Nothing
            Me._top = 0
            If value IsNot Nothing Then
                Me._root = New Row(Me, Nothing, value)
                Me.ReadRow(Me._root)
                Me.SetExpanded(Me._root, True)
            End If
            Me.RefreshRows()
        End Set
    End Property

    Public ReadOnly Property RootItem As Object
        Get
            Return Me.DataSource
        End Get
    End Property

    Public ReadOnly Property RootRow As Row
        Get
            Return Me._root
        End Get
    End Property

    ''' <summary>
    ''' Reads every loaded row again: policy, icons and child list. The items sort their own
    ''' children, so this is how a new sort order shows; the list is read whatever the flag says.
    ''' </summary>
    Public Sub UpdateRows(Optional ByVal reloadChildren As Boolean = False)
        If Me._root IsNot Nothing Then Me.UpdateRow(Me._root, True, True)
    End Sub

    ''' <summary>
    ''' Does nothing. The stand-in edits no cell in place, and an edit would reach SetCellValue,
    ''' whose handler takes every value for a CheckState.
    ''' </summary>
    Public Sub EditCurrentCellInFocusRow()
    End Sub

    Friend Sub UpdateRow(ByVal row As Row, ByVal reloadChildren As Boolean, ByVal recursive As Boolean)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Row, Boolean, Boolean)(AddressOf Me.UpdateRow), row, reloadChildren, recursive)
            Return
        End If
        Me.ReadRowAgain(row, reloadChildren, recursive)
        Me.RefreshRows()
    End Sub

    Private Sub ReadRowAgain(ByVal row As Row, ByVal reloadChildren As Boolean, ByVal recursive As Boolean)
        Me.ReadRow(row)
        If reloadChildren AndAlso row.Children IsNot Nothing Then Me.LoadChildren(row)
        If recursive AndAlso row.Children IsNot Nothing Then
            For Each child As Row In row.Children.ToArray()
                Me.ReadRowAgain(child, reloadChildren, True)
            Next
        End If
    End Sub

    ''' <summary>Asks for the row's child policy and icons, and for its children unless they wait for an expand.</summary>
    Private Sub ReadRow(ByVal row As Row)
        Dim policyArgs As New GetChildPolicyEventArgs(row)
        RaiseEvent GetChildPolicy(Me, policyArgs)
        row.Policy = policyArgs.ChildPolicy
        Dim dataArgs As New GetRowDataEventArgs(row)
        RaiseEvent GetRowData(Me, dataArgs)
        row.Icon = dataArgs.RowData.Icon
        row.ExpandedIcon = dataArgs.RowData.ExpandedIcon
        If row.Children Is Nothing AndAlso Not Me.LoadsOnExpand(row) Then Me.LoadChildren(row)
    End Sub

    Private Function LoadsOnExpand(ByVal row As Row) As Boolean
        Return row.Policy = RowChildPolicy.Async OrElse row.Policy = RowChildPolicy.Always
    End Function

    ''' <summary>
    ''' Asks for the row's children. Rows of items that stay are kept, in the new order; new items
    ''' get new rows. A handler that updates the same row meanwhile is not followed into again.
    ''' </summary>
    Private Sub LoadChildren(ByVal row As Row)
        If row.Loading Then Return
        row.Loading = True
        Try
            Dim e As New GetChildrenEventArgs(row)
            RaiseEvent GetChildren(Me, e)
            Dim known As New Dictionary(Of Object, Row)
            If row.Children IsNot Nothing Then
                For Each child As Row In row.Children
                    known(child.Item) = child
                Next
            End If
            Dim rows As New List(Of Row)
            If e.Children IsNot Nothing Then
                For Each item As Object In e.Children
                    Dim child As Row = Nothing
                    If Not known.TryGetValue(item, child) Then
                        child = New Row(Me, row, item)
                        Me.ReadRow(child)
                    End If
                    rows.Add(child)
                Next
            End If
            row.Items = e.Children
            row.Children = rows
        Finally
            row.Loading = False
        End Try
    End Sub

    Friend Sub EnsureChildren(ByVal row As Row)
        If row.Children IsNot Nothing Then Return
        Me.LoadChildren(row)
        Me.Invalidate()
    End Sub

    Private Function CanExpand(ByVal row As Row) As Boolean
        If row.Children Is Nothing Then Return Me.LoadsOnExpand(row)
        Return row.Children.Count > 0
    End Function

    ''' <summary>Expands (reading the children first) or collapses; collapsing clears the selection below.</summary>
    Friend Sub SetExpanded(ByVal row As Row, ByVal value As Boolean)
        If value AndAlso row.Children Is Nothing Then Me.LoadChildren(row)
        row.IsExpanded = value
        Dim deselected As Boolean = False
        If Not value Then
            For Each r As Row In Me.Subtree(row)
                If r IsNot row Then
                    deselected = deselected OrElse r.IsSelected
                    r.IsSelected = False
                    If r Is Me._focusRow Then Me._focusRow = row
                End If
            Next
        End If
        Me.RefreshRows()
        If deselected Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Private Iterator Function Subtree(ByVal row As Row) As IEnumerable(Of Row)
        Yield row
        If row.Children Is Nothing Then Return
        For Each child As Row In row.Children
            For Each r As Row In Me.Subtree(child)
                Yield r
            Next
        Next
    End Function

    ''' <summary>Lists the rows shown after a change of rows or expansion, then redraws.</summary>
    Private Sub RefreshRows()
        Dim rows As New List(Of Row)
        If Me._root IsNot Nothing Then
            If Me.ShowRootRow Then rows.Add(Me._root)
            Me.AddShown(rows, Me._root)
        End If
        Me._visible = rows
        If Not rows.Contains(Me._focusRow) Then Me._focusRow = Nothing
        If Not rows.Contains(Me._anchorRow) Then Me._anchorRow = Me._focusRow
        Me.UpdateScrollBar()
        Me.Invalidate()
    End Sub

    Private Sub AddShown(ByVal rows As List(Of Row), ByVal row As Row)
        If Not row.IsExpanded OrElse row.Children Is Nothing Then Return
        For Each child As Row In row.Children
            rows.Add(child)
            Me.AddShown(rows, child)
        Next
    End Sub
#End Region

#Region "Selection"
    ''' <summary>The focused row if it is selected, else the first selected row shown.</summary>
    Public Property SelectedRow As Row
        Get
            If Me._focusRow IsNot Nothing AndAlso Me._focusRow.IsSelected Then Return Me._focusRow
            Return Me._visible.Find(Function(r) r.IsSelected)
        End Get
        Set(ByVal value As Row)
            Dim parent As Row = If(value Is Nothing, Nothing, value.ParentRow)
            While parent IsNot Nothing
                If Not parent.IsExpanded Then Me.SetExpanded(parent, True)
                parent = parent.ParentRow
            End While
            Me.SelectOnly(value)
            Me.ScrollTo(value)
        End Set
    End Property

    Public ReadOnly Property SelectedItem As Object
        Get
            Dim row As Row = Me.SelectedRow
            Return If(row Is Nothing, Nothing, row.Item)
        End Get
    End Property

    Private Sub SelectOnly(ByVal row As Row)
        Me._focusRow = row
        Me._anchorRow = row
        Me.SelectRows({row}, False)
    End Sub

    ''' <summary>Selects from the anchor row to this one, and focuses it.</summary>
    Private Sub SelectRange(ByVal row As Row, ByVal keepOthers As Boolean)
        Dim from As Integer = Math.Max(0, Me._visible.IndexOf(Me._anchorRow))
        Dim [to] As Integer = Me._visible.IndexOf(row)
        Me._focusRow = row
        Me.SelectRows(Me._visible.GetRange(Math.Min(from, [to]), Math.Abs([to] - from) + 1), keepOthers)
    End Sub

    Private Sub SelectRows(ByVal rows As IEnumerable(Of Row), ByVal keepOthers As Boolean)
        Dim chosen As New HashSet(Of Row)(rows)
        Dim changed As Boolean = False
        If Me._root IsNot Nothing Then
            For Each r As Row In Me.Subtree(Me._root)
                Dim value As Boolean = chosen.Contains(r) OrElse (keepOthers AndAlso r.IsSelected)
                changed = changed OrElse value <> r.IsSelected
                r.IsSelected = value
            Next
        End If
        Me.Invalidate()
        If changed Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "Drawing"
    Private ReadOnly Property RowHeight As Integer
        Get
            Return Math.Max(18, Me.Font.Height + 4)
        End Get
    End Property

    Private ReadOnly Property HeaderHeight As Integer
        Get
            Return Me.RowHeight + 2
        End Get
    End Property

    Private ReadOnly Property PageRows As Integer
        Get
            Return Math.Max(1, (Me.ClientSize.Height - Me.HeaderHeight) \ Me.RowHeight)
        End Get
    End Property

    Private ReadOnly Property ShowsCheckBoxes As Boolean
        Get
            Return Me.PrefixColumn IsNot Nothing AndAlso Me.PrefixColumn.Active
        End Get
    End Property

    ''' <summary>Where the row's expander starts; the check box, icon and text follow it.</summary>
    Private Function RowIndent(ByVal row As Row) As Integer
        Return (row.Level - If(Me.ShowRootRow, 0, 1)) * Indent + 2
    End Function

    ''' <summary>The header cells left to right: the main column, then the active columns after it.</summary>
    Private Function HeaderCells() As List(Of KeyValuePair(Of Column, Rectangle))
        Dim cells As New List(Of KeyValuePair(Of Column, Rectangle))
        If Me.MainColumn Is Nothing Then Return cells
        Dim others As New List(Of Column)
        For i As Integer = Me.Columns.IndexOf(Me.MainColumn) + 1 To Me.Columns.Count - 1
            If Me.Columns(i).Active AndAlso Me.Columns(i) IsNot Me.PrefixColumn Then others.Add(Me.Columns(i))
        Next
        Dim x As Integer = Me.MainColumn.Width
        If Me.AutoFitColumns Then
            Dim width As Integer = Me.ClientSize.Width - If(Me._scrollBar.Visible, Me._scrollBar.Width, 0)
            x = Math.Max(Me.MainColumn.MinWidth, width - others.Sum(Function(c) c.Width))
        End If
        cells.Add(New KeyValuePair(Of Column, Rectangle)(Me.MainColumn, New Rectangle(0, 0, x, Me.HeaderHeight)))
        For Each c As Column In others
            cells.Add(New KeyValuePair(Of Column, Rectangle)(c, New Rectangle(x, 0, c.Width, Me.HeaderHeight)))
            x += c.Width
        Next
        Return cells
    End Function

    Private Function CellValue(ByVal row As Row, ByVal column As Column) As Object
        Dim e As New GetCellDataEventArgs(row, column)
        RaiseEvent GetCellData(Me, e)
        Return e.CellData.Value
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim cells As List(Of KeyValuePair(Of Column, Rectangle)) = Me.HeaderCells()
        For Each cell As KeyValuePair(Of Column, Rectangle) In cells
            Dim r As Rectangle = cell.Value
            ControlPaint.DrawButton(g, r, ButtonState.Normal)
            TextRenderer.DrawText(g, cell.Key.Caption, Me.Font, New Rectangle(r.X + 4, r.Y, r.Width - 16, r.Height), SystemColors.ControlText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            If cell.Key Is Me.SortColumn Then
                ' An arrow up for ascending, down for descending.
                Dim d As Integer = If(cell.Key.SortDirection = ListSortDirection.Ascending, 1, -1)
                Dim cx As Integer = r.Right - 10
                Dim cy As Integer = r.Y + r.Height \ 2
                g.FillPolygon(SystemBrushes.ControlDarkDark, {New Point(cx - 4, cy + 2 * d), New Point(cx + 4, cy + 2 * d), New Point(cx, cy - 2 * d)})
            End If
        Next
        If cells.Count = 0 Then Return

        Dim rows As List(Of Row) = Me._visible
        Dim height As Integer = Me.RowHeight
        Dim width As Integer = cells(cells.Count - 1).Value.Right
        For i As Integer = Me._top To Math.Min(rows.Count, Me._top + Me.PageRows + 1) - 1
            Dim row As Row = rows(i)
            Dim bounds As New Rectangle(0, Me.HeaderHeight + (i - Me._top) * height, width, height)
            Dim color As Color = Me.ForeColor
            If row.IsSelected Then
                g.FillRectangle(SystemBrushes.Highlight, bounds)
                color = SystemColors.HighlightText
            End If
            If row Is Me._dropRow Then g.DrawRectangle(SystemPens.Highlight, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)

            Dim x As Integer = Me.RowIndent(row)
            If Me.CanExpand(row) Then
                Dim box As New Rectangle(x + 3, bounds.Y + (height - 9) \ 2, 8, 8)
                g.FillRectangle(SystemBrushes.Window, box)
                g.DrawRectangle(SystemPens.ControlDark, box)
                g.DrawLine(SystemPens.ControlText, box.X + 2, box.Y + 4, box.Right - 2, box.Y + 4)
                If Not row.IsExpanded Then g.DrawLine(SystemPens.ControlText, box.X + 4, box.Y + 2, box.X + 4, box.Bottom - 2)
            End If
            x += Indent
            If Me.ShowsCheckBoxes Then
                ' Indeterminate shows as a filled square in the box.
                Dim value As Object = Me.CellValue(row, Me.PrefixColumn)
                Dim state As CheckState = If(TypeOf value Is CheckState, CType(value, CheckState), CheckState.Unchecked)
                Dim box As New Rectangle(x, bounds.Y + (height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, ButtonState.Flat Or If(state = CheckState.Checked, ButtonState.Checked, ButtonState.Normal))
                If state = CheckState.Indeterminate Then g.FillRectangle(SystemBrushes.ControlDarkDark, box.X + 3, box.Y + 3, 7, 7)
                x += Indent
            End If
            Dim icon As Icon = If(row.IsExpanded AndAlso row.ExpandedIcon IsNot Nothing, row.ExpandedIcon, row.Icon)
            If icon IsNot Nothing Then g.DrawIcon(icon, New Rectangle(x, bounds.Y + (height - 16) \ 2, 16, 16))
            x += Indent + 2
            Me.DrawCell(g, row, Me.MainColumn, New Rectangle(x, bounds.Y, cells(0).Value.Right - x, height), color)
            For Each cell As KeyValuePair(Of Column, Rectangle) In cells.Skip(1)
                Me.DrawCell(g, row, cell.Key, New Rectangle(cell.Value.X, bounds.Y, cell.Value.Width, height), color)
            Next
        Next
    End Sub

    Private Sub DrawCell(ByVal g As Graphics, ByVal row As Row, ByVal column As Column, ByVal bounds As Rectangle, ByVal color As Color)
        If bounds.Width <= 4 Then Return
        Dim value As Object = Me.CellValue(row, column)
        If value Is Nothing Then Return
        Dim text As String = If(TypeOf value Is Date, CDate(value).ToString("g"), Convert.ToString(value))
        Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
        Select Case column.CellStyle.HorzAlignment
            Case StringAlignment.Center
                flags = flags Or TextFormatFlags.HorizontalCenter
            Case StringAlignment.Far
                flags = flags Or TextFormatFlags.Right
        End Select
        TextRenderer.DrawText(g, text, Me.Font, New Rectangle(bounds.X + 2, bounds.Y, bounds.Width - 4, bounds.Height), color, flags)
    End Sub
#End Region

#Region "Scrolling"
    Private Sub UpdateScrollBar()
        Dim page As Integer = Me.PageRows
        Me._top = Math.Max(0, Math.Min(Me._top, Me._visible.Count - page))
        Me._scrollBar.SetBounds(Me.ClientSize.Width - Me._scrollBar.Width, Me.HeaderHeight, Me._scrollBar.Width, Math.Max(0, Me.ClientSize.Height - Me.HeaderHeight))
        Me._scrollBar.Visible = Me._visible.Count > page
        Me._scrollBar.Maximum = Math.Max(0, Me._visible.Count - 1)
        Me._scrollBar.LargeChange = page
        Me._scrollBar.Value = Me._top
    End Sub

    Private Sub ScrollBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _scrollBar.ValueChanged
        Me._top = Me._scrollBar.Value
        Me.Invalidate()
    End Sub

    Private Sub ScrollTo(ByVal row As Row)
        Dim index As Integer = Me._visible.IndexOf(row)
        If index < 0 Then Return
        If index < Me._top Then Me._top = index
        If index >= Me._top + Me.PageRows Then Me._top = index - Me.PageRows + 1
        Me.UpdateScrollBar()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        Me.UpdateScrollBar()
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Me._top -= Math.Sign(e.Delta) * 3
        Me.UpdateScrollBar()
        Me.Invalidate()
    End Sub
#End Region

#Region "Mouse and keys"
    Private Function RowAt(ByVal point As Point) As Row
        If point.Y < Me.HeaderHeight Then Return Nothing
        Dim index As Integer = Me._top + (point.Y - Me.HeaderHeight) \ Me.RowHeight
        Return If(index < Me._visible.Count, Me._visible(index), Nothing)
    End Function

    ''' <summary>
    ''' A click on the expander expands or collapses, on the check box ticks. Elsewhere a row is
    ''' selected: alone, with Ctrl toggled, with Shift as a range. A row already selected keeps the
    ''' selection for a drag or a context menu, and a left click selects it alone on release.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Me.Focus()
        Me._pressRow = Nothing
        Me._deferredRow = Nothing
        Dim row As Row = Me.RowAt(e.Location)
        Dim left As Boolean = e.Button = MouseButtons.Left
        If e.Y < Me.HeaderHeight Then
            If left Then Me.ClickHeader(e.X)
        ElseIf row IsNot Nothing AndAlso (left OrElse e.Button = MouseButtons.Right) Then
            Dim x As Integer = e.X - Me.RowIndent(row)
            If left AndAlso x >= 0 AndAlso x < Indent AndAlso Me.CanExpand(row) Then
                Me.SetExpanded(row, Not row.IsExpanded)
            ElseIf left AndAlso Me.ShowsCheckBoxes AndAlso x >= Indent AndAlso x < 2 * Indent Then
                Me.ToggleCheck(row)
            ElseIf left AndAlso (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                Me.SelectRange(row, (Control.ModifierKeys And Keys.Control) = Keys.Control)
            ElseIf left AndAlso (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                Me._focusRow = row
                Me._anchorRow = row
                row.IsSelected = Not row.IsSelected
                Me.Invalidate()
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            ElseIf row.IsSelected Then
                Me._focusRow = row
                If left Then Me._deferredRow = row
            Else
                Me.SelectOnly(row)
            End If
            If left Then
                Me._pressRow = row
                Me._pressPoint = e.Location
            End If
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Me._pressRow Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
        Dim still As New Rectangle(Me._pressPoint.X - SystemInformation.DragSize.Width \ 2, Me._pressPoint.Y - SystemInformation.DragSize.Height \ 2, SystemInformation.DragSize.Width, SystemInformation.DragSize.Height)
        If still.Contains(e.Location) Then Return
        Dim row As Row = Me._pressRow
        Me._pressRow = Nothing
        Me._deferredRow = Nothing
        Me.DragRows(row)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If Me._deferredRow IsNot Nothing Then Me.SelectOnly(Me._deferredRow)
        Me._pressRow = Nothing
        Me._deferredRow = Nothing
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        Dim row As Row = Me.RowAt(e.Location)
        Dim textStart As Integer = If(Me.ShowsCheckBoxes, 2, 1) * Indent
        If row IsNot Nothing AndAlso e.Button = MouseButtons.Left AndAlso e.X - Me.RowIndent(row) >= textStart AndAlso Me.CanExpand(row) Then
            Me.SetExpanded(row, Not row.IsExpanded)
        End If
        MyBase.OnMouseDoubleClick(e)
    End Sub

    ''' <summary>A sortable column becomes the sort column, ascending; clicked again, it turns.</summary>
    Private Sub ClickHeader(ByVal x As Integer)
        For Each cell As KeyValuePair(Of Column, Rectangle) In Me.HeaderCells()
            If x >= cell.Value.Left AndAlso x < cell.Value.Right AndAlso cell.Key.Sortable Then
                If cell.Key Is Me.SortColumn AndAlso cell.Key.SortDirection = ListSortDirection.Ascending Then
                    cell.Key.SortDirection = ListSortDirection.Descending
                Else
                    cell.Key.SortDirection = ListSortDirection.Ascending
                End If
                Me.SortColumn = cell.Key
                Me.Invalidate()
                RaiseEvent SortColumnChanged(Me, EventArgs.Empty)
            End If
        Next
    End Sub

    ''' <summary>Hands the other state to SetCellValue: Checked, or Unchecked when it was Checked.</summary>
    Private Sub ToggleCheck(ByVal row As Row)
        Dim value As Object = Me.CellValue(row, Me.PrefixColumn)
        Dim wasChecked As Boolean = TypeOf value Is CheckState AndAlso CType(value, CheckState) = CheckState.Checked
        RaiseEvent SetCellValue(Me, New SetCellValueEventArgs(row, Me.PrefixColumn, If(wasChecked, CheckState.Unchecked, CheckState.Checked)))
        Me.Invalidate()
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>Up and Down move the selection (Shift stretches it), Left and Right collapse and expand, Space ticks.</summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Dim row As Row = Me._focusRow
        Dim index As Integer = Me._visible.IndexOf(row)
        Select Case e.KeyCode
            Case Keys.Up
                index -= 1
            Case Keys.Down
                index += 1
            Case Keys.Left
                If row Is Nothing Then Return
                If row.IsExpanded AndAlso Me.CanExpand(row) Then
                    Me.SetExpanded(row, False)
                    Return
                End If
                index = Me._visible.IndexOf(row.ParentRow)
                If index < 0 Then Return
            Case Keys.Right
                If row IsNot Nothing AndAlso Not row.IsExpanded AndAlso Me.CanExpand(row) Then Me.SetExpanded(row, True)
                Return
            Case Keys.Space
                If row IsNot Nothing AndAlso Me.ShowsCheckBoxes Then Me.ToggleCheck(row)
                Return
            Case Else
                Return
        End Select
        If Me._visible.Count = 0 Then Return
        e.Handled = True
        row = Me._visible(Math.Max(0, Math.Min(index, Me._visible.Count - 1)))
        If e.Shift Then
            Me.SelectRange(row, False)
        Else
            Me.SelectOnly(row)
        End If
        Me.ScrollTo(row)
    End Sub
#End Region

#Region "Drag and drop"
    ''' <summary>Whether the row may be dragged. None may unless a subclass says so.</summary>
    Protected Overridable Function AllowRowDrag(ByVal row As Row) As Boolean
        Return False
    End Function

    ''' <summary>Where on the row a drop may go. Nowhere unless a subclass says so.</summary>
    Protected Overridable Function AllowedRowDropLocations(ByVal row As Row, ByVal data As IDataObject) As RowDropLocation
        Return RowDropLocation.None
    End Function

    Protected Overridable Sub OnRowDrop(ByVal row As Row, ByVal dropLocation As RowDropLocation, ByVal data As IDataObject, ByVal dropEffect As DragDropEffects)
    End Sub

    ''' <summary>Drags the selected rows (or the row alone when it is not selected) that AllowRowDrag lets go.</summary>
    Private Sub DragRows(ByVal row As Row)
        Dim source As IEnumerable(Of Row) = If(row.IsSelected, Me._visible.Where(Function(r) r.IsSelected), {row})
        Dim rows As Row() = source.Where(Function(r) Me.AllowRowDrag(r)).ToArray()
        If rows.Length = 0 Then Return
        Me.DoDragDrop(New DataObject(RowsFormat, rows), DragDropEffects.Copy Or DragDropEffects.Move)
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal drgevent As DragEventArgs)
        MyBase.OnDragEnter(Me.WithKeyState(drgevent))
        Me.DragOverRow(drgevent)
    End Sub

    Protected Overrides Sub OnDragOver(ByVal drgevent As DragEventArgs)
        MyBase.OnDragOver(Me.WithKeyState(drgevent))
        Me.DragOverRow(drgevent)
    End Sub

    ''' <summary>
    ''' The drag event with KeyState made from the mouse buttons and modifier keys where the
    ''' platform left it 0, as Mono on X11 does, so that DragOver handlers see Ctrl held.
    ''' </summary>
    Private Function WithKeyState(ByVal e As DragEventArgs) As DragEventArgs
        If e.KeyState <> 0 Then Return e
        Dim state As Integer = If((Control.MouseButtons And MouseButtons.Left) <> 0, 1, 0)
        If (Control.ModifierKeys And Keys.Shift) <> 0 Then state = state Or 4
        If (Control.ModifierKeys And Keys.Control) <> 0 Then state = state Or 8
        Return New DragEventArgs(e.Data, state, e.X, e.Y, e.AllowedEffect, e.Effect)
    End Function

    Protected Overrides Sub OnDragLeave(ByVal e As EventArgs)
        MyBase.OnDragLeave(e)
        Me._dropRow = Nothing
        Me.Invalidate()
    End Sub

    ''' <summary>Drops on the row and with the effect that the last drag over showed.</summary>
    Protected Overrides Sub OnDragDrop(ByVal drgevent As DragEventArgs)
        MyBase.OnDragDrop(drgevent)
        Dim row As Row = Me._dropRow
        Me._dropRow = Nothing
        Me.Invalidate()
        If row Is Nothing Then Return
        Dim location As RowDropLocation = Me.AllowedRowDropLocations(row, drgevent.Data)
        If location <> RowDropLocation.None Then Me.OnRowDrop(row, location, drgevent.Data, Me._dropEffect)
    End Sub

    ''' <summary>
    ''' Finds the row under the pointer; where AllowedRowDropLocations allows a drop, the effect
    ''' comes from GetRowDropEffect. Near the top or bottom edge the rows scroll.
    ''' </summary>
    Private Sub DragOverRow(ByVal e As DragEventArgs)
        Dim point As Point = Me.PointToClient(New Point(e.X, e.Y))
        Dim row As Row = Me.RowAt(point)
        If row IsNot Nothing AndAlso Me.AllowedRowDropLocations(row, e.Data) = RowDropLocation.None Then row = Nothing
        e.Effect = DragDropEffects.None
        If row IsNot Nothing Then
            Dim args As New GetRowDropEffectEventArgs(row, e.Data)
            RaiseEvent GetRowDropEffect(Me, args)
            e.Effect = args.DropEffect And e.AllowedEffect
        End If
        Me._dropRow = row
        Me._dropEffect = e.Effect
        If point.Y < Me.HeaderHeight + Me.RowHeight \ 2 Then Me._top -= 1
        If point.Y > Me.ClientSize.Height - Me.RowHeight \ 2 Then Me._top += 1
        Me.UpdateScrollBar()
        Me.Invalidate()
    End Sub
#End Region

End Class
