' Implements a virtual file-browser tree that supports dragging and dropping rows between folders
' and chooses whether a drop copies or moves. AllowRowDrag records whether the dragged item is
' local, FA_DragOver tracks the Ctrl key, and FA_GetRowDropEffectHandler combines both flags with
' the target row to pick the drop effect. OnRowDrop then gathers the dropped items and passes them
' to the parent FileBrowserControl.
Imports Infralution.Controls.VirtualTree

Public Class FAFileBrowserTree
    Inherits Infralution.Controls.VirtualTree.VirtualTree

    ''' <summary>
    ''' These flags are Shared, so every instance of this tree reads and writes the same drag state.
    ''' </summary>
    Private Shared _isLocalDrag As Boolean = True
    Private Shared _isFADrag As Boolean = False
    Public Shared _isControlDown As Boolean = False

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Rows for drives, the local computer and remote computers cannot be dragged. Any other row
    ''' starts a drag and resets the Ctrl flag.
    ''' </summary>
    Protected Overrides Function AllowRowDrag(ByVal row As Infralution.Controls.VirtualTree.Row) As Boolean
        If row.Item Is Nothing Then
            Return False
        ElseIf TypeOf row.Item Is RenvaTia.Desktop.AlneTro.DriveTreeItem Then
            Return False
        ElseIf TypeOf row.Item Is RenvaTia.Desktop.AlneTro.LocalComputerTreeItem Then
            Return False
        ElseIf TypeOf row.Item Is RenvaTia.Desktop.AlneTro.RemoteComputerTreeItem Then
            Return False
        Else
            ' The source's IsLocal is kept here so the drop-effect handler can compare it with the
            ' target's.
            _isLocalDrag = CType(row.Item, RenvaTia.Desktop.AlneTro.IBrowserTreeItem).IsLocal
            _isFADrag = True
            _isControlDown = False
            Return True
        End If
    End Function

    Protected Overrides Function AllowedRowDropLocations(ByVal row As Infralution.Controls.VirtualTree.Row, ByVal data As System.Windows.Forms.IDataObject) As Infralution.Controls.VirtualTree.RowDropLocation
        If row.Item Is Nothing Then
            Return RowDropLocation.None
        ElseIf TypeOf row.Item Is RenvaTia.Desktop.AlneTro.IBrowserTreeItem Then
            Return RowDropLocation.OnRow
        Else
            Return RowDropLocation.None
        End If

    End Function

    Protected Overrides Sub OnRowDrop(ByVal row As Infralution.Controls.VirtualTree.Row, ByVal dropLocation As Infralution.Controls.VirtualTree.RowDropLocation, ByVal data As System.Windows.Forms.IDataObject, ByVal dropEffect As System.Windows.Forms.DragDropEffects)

        Dim rows As Row() = CType(data.GetData("Infralution.Controls.VirtualTree.Row[]"), Row())

        Dim length As Integer = 0
        If rows Is Nothing = False Then
            length = rows.Length
        End If

        If length > 0 Then
            Dim listOfItems As New List(Of AlneTro.IBrowserTreeItem)

            Dim targetRow = row

            Dim dropItem As Object = targetRow.Item

            If targetRow.Item Is Nothing Then
                Return
            ElseIf CType(targetRow.Item, AlneTro.IBrowserTreeItem).IsFolder = False Then
                targetRow = row.ParentRow
                dropItem = targetRow.Item
            End If

            If dropItem Is Nothing Then
                Return
            End If

            ' Rows whose parent is already the target are skipped, because they are already in
            ' that folder. If every row is skipped, nothing is passed on.
            For Each singleRow As Row In rows
                If singleRow.ParentRow.Equals(targetRow) Then
                    'do nothing
                ElseIf singleRow.Item Is Nothing = False Then
                    listOfItems.Add(CType(singleRow.Item, AlneTro.IBrowserTreeItem))
                End If
            Next

            If listOfItems.Count < 1 Then
                Return
            End If


            ' The first argument is True only for a Copy effect; every other effect is passed as
            ' False.
            CType(MyBase.Parent, FileBrowserControl).DragDropped(dropEffect = DragDropEffects.Copy, CType(dropItem, AlneTro.IBrowserTreeItem), listOfItems.ToArray)
        End If

        _isFADrag = False

    End Sub

    Private Sub FA_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragOver
        ' In KeyState, 1 is the left mouse button and 8 is Ctrl. For example, Ctrl+left gives 9
        ' and sets the flag, while left alone gives 1 and clears it.
        If (e.KeyState And 9) = 9 Then
            _isControlDown = True
        Else
            _isControlDown = False
        End If
    End Sub


    ''' <summary>
    ''' A drag that stays local or stays remote moves by default and copies with Ctrl.
    ''' </summary>
    Public Sub FA_GetRowDropEffectHandler(ByVal sender As Object, ByVal e As Infralution.Controls.VirtualTree.GetRowDropEffectEventArgs) Handles Me.GetRowDropEffect

        If _isLocalDrag = True Then

            If CType(e.Row.Item, RenvaTia.Desktop.AlneTro.IBrowserTreeItem).IsLocal Then
                If _isControlDown Then
                    e.DropEffect = DragDropEffects.Copy
                Else
                    e.DropEffect = DragDropEffects.Move
                End If
            Else
                ' A drag between a local and a remote item is always a copy, whether or not Ctrl
                ' is held.
                e.DropEffect = DragDropEffects.Copy
            End If
        Else
            If CType(e.Row.Item, RenvaTia.Desktop.AlneTro.IBrowserTreeItem).IsLocal Then
                e.DropEffect = DragDropEffects.Copy
            Else
                If _isControlDown Then
                    e.DropEffect = DragDropEffects.Copy
                Else
                    e.DropEffect = DragDropEffects.Move
                End If
            End If
        End If

    End Sub

End Class
