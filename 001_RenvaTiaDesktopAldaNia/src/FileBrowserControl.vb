' Shows a local or remote file tree in a virtual tree control and carries out the browser's file
' commands on it. The tree pulls rows on demand through its GetChildren, GetCellData and
' GetRowData events, and each IBrowserTreeItem keeps a link back to its row. As the
' IOperationOwner of transfer workers, the control sorts listings by the column and direction
' picked in the header, and refreshes the target folder when a transfer ends. Every selection
' command walks only the loaded, displayed rows to collect checked and highlighted items. A nested
' MustInherit DeleteWorkerBase runs a derived class's delete on a BackgroundWorker, with a
' progress dialog and a five-second fallback after a cancel.
Imports RenvaTia.Desktop.AlneTro
Imports RenvaTia.Desktop.AlneTro.MelraTo
Imports System.IO
Imports System.Threading
Imports MivaVik
Imports System.Threading.Timer
''' <summary>
''' At run time the ParentForm must be a FileBrowserForm. Transfer completion, rename, delete,
''' folder creation and the selection handlers all cast it directly, and the cast fails for any
''' other form.
''' </summary>
Public Class FileBrowserControl
    Implements IOperationOwner

#Region " Components - Declarations, Initialization, Event handlers "

    ''' <summary>
    ''' Raised only from OnCheckedItemsChanged, which also marks this control as the form's active
    ''' browser.
    ''' </summary>
    Public Event CheckedItemsChanged As EventHandler
    ''' <summary>
    ''' The handler below listens to both Click and SelectionChanged of the tree, so a click on a
    ''' row that is already selected raises this too.
    ''' </summary>
    Public Event SelectionChanged As EventHandler

    Protected _cutLocalSelection As String() = Nothing
    Protected _cutRemoteSelection As AlneTro.MelraTo.Item() = Nothing

#End Region

#Region "IOperationOwner Members"

    ''' <summary>
    ''' By default this does nothing and returns False. OperationFinished calls it on the pane the
    ''' files came from: the local pane for uploads and the remote pane for downloads.
    ''' </summary>
    Public Overridable Function CompleteCutOperation(ByVal worker As TransferWorker) As Boolean Implements IOperationOwner.CompleteCutOperation
        Return (False)
    End Function 'CompleteCutOperation

    ''' <summary>
    ''' Called back by a transfer worker that was given this control as its owner. It finds the
    ''' target folder's row in this tree, refreshes that folder so the new files show, and then may
    ''' finish a cut on the source pane.
    ''' </summary>
    Public Overridable Sub OperationFinished(ByVal worker As TransferWorker) Implements IOperationOwner.OperationFinished

        Select Case worker.TransferType
            Case TransferDirection.Download
                ' A TransferType of Download is taken to mean the worker is a DownloadWorker. The
                ' implicit downcast throws InvalidCastException for any other worker type.
                Dim downloadWorker As DownloadWorker = worker
                Dim targetPath As String = Nothing
                Dim targetRow As Infralution.Controls.VirtualTree.Row = Nothing
                ' If there is no target directory or its path is empty, targetRow stays Nothing
                ' and the method ends below.
                If downloadWorker.TargetDirectory IsNot Nothing Then
                    targetPath = downloadWorker.TargetDirectory.FullName
                    If (Not String.IsNullOrEmpty(targetPath)) Then
                        ' Only rows whose parents are already loaded can be found, so a download
                        ' into a folder never expanded here ends the method at the next check.
                        targetRow = GetTreeRowByPath(targetPath)
                    End If
                End If
                If (targetRow Is Nothing) Then
                    ' Exit Sub leaves the whole method, so when the target row is not found,
                    ' neither the DoEvents nor the cut-completion step below runs.
                    Exit Sub
                Else
                    ' This is the same Refresh(True) call used after a rename and after a new
                    ' folder is created; it reloads the folder's listing.
                    CType(targetRow.Item, IBrowserTreeItem).Refresh(True)
                End If
            Case TransferDirection.Upload
                Dim uploadWorker As UploadWorker = worker
                ' GetTreeRowByPath returns Nothing for a Nothing path or one shorter than two
                ' characters, so such a target also ends the method.
                Dim targetRow As Infralution.Controls.VirtualTree.Row = GetTreeRowByPath(uploadWorker.TargetPath)
                If (targetRow Is Nothing) Then
                    Exit Sub
                Else
                    CType(targetRow.Item, IBrowserTreeItem).Refresh(True)
                End If
            Case Else
        End Select
        ' DoEvents lets queued window messages, such as the repaint of the refreshed rows, run
        ' before the source pane is touched.
        Application.DoEvents()
        GC.Collect()
        'If this is is successful move/delete, let's do one here
        If (worker.IsTotalSuccess AndAlso worker.DeleteSourceFileAFterSucessfulTransfer = -1L) Then
            ' Upload sources are local and download sources are remote, so the cut is completed on
            ' the pane the files were taken from, not the one they went to.
            Select Case worker.TransferType
                Case TransferDirection.Upload
                    CType(Me.ParentForm, FileBrowserForm).localFileBrowserControl.CompleteCutOperation(worker)
                Case TransferDirection.Download
                    CType(Me.ParentForm, FileBrowserForm).remoteFileBrowserControl.CompleteCutOperation(worker)
                Case Else
            End Select
        End If
    End Sub 'OperationFinished

    ''' <summary>
    ''' Orders two nullable dates for the date column of QuickSort. A missing date counts as earlier
    ''' than any present date, and two missing dates count as equal, so undated items gather at the
    ''' start of an ascending sort and at the end of a descending one.
    ''' </summary>
    Private Function dateCompareFunc(ByVal dt1 As Date?, ByVal dt2 As Date?) As Integer
        If ((dt1 Is Nothing) AndAlso (dt2 Is Nothing)) Then
            Return (0)
        End If
        If (dt1 Is Nothing) Then
            Return (-1)
        ElseIf (dt2 Is Nothing) Then
            Return (1)
        ElseIf (dt1 > dt2) Then
            Return (1)
        ElseIf (dt1 < dt2) Then
            Return (-1)
        Else
            Return (0)
        End If
    End Function 'dateCompareFunc

    ''' <summary>
    ''' Sorts itemArray from intBottom to intTop in place, using the middle element as pivot. Column
    ''' and direction come from _sortColumnID and _sortDirection, so set those first. Text keys are
    ''' compared lower-cased. Descending flips each comparison rather than reversing afterwards.
    ''' Items with equal keys may change order.
    ''' </summary>
    Private Sub QuickSort(ByVal itemArray() As IBrowserTreeItem, ByVal intBottom As Integer, ByVal intTop As Integer)

        'Assign section bottom and top section values
        Dim BottomSectionCounter As Integer = intBottom
        ' The pivot is the middle slot, found with integer division: for a range of 0 to 5, (0 +
        ' 5) \ 2 gives index 2.
        Dim TopSectionCounter As Integer = intTop

        'Set the section pivot point value
        Dim Pivot As IBrowserTreeItem = itemArray((intBottom + intTop) \ 2)

        ' The loop is a two-pointer partition. The bottom counter stops on an item that must not
        ' be left of the pivot, and the top counter stops on one that must not be right of it.
        ' Out-of-place pairs are swapped until the counters cross. Pivot holds the item itself
        ' rather than its index, so swaps that move it leave the comparison key unchanged.
        Do While (BottomSectionCounter <= TopSectionCounter)

            ' Pivot mvt for tree bottom
            Select Case _sortDirection
                Case ComponentModel.ListSortDirection.Ascending
                    Select Case _sortColumnID
                        Case AlneTro.SortColumnID.Name
                            ' VB's And evaluates both sides, so the array index must already be
                            ' valid; it is, because the counter never moves past intTop. The scan
                            ' stops on an item equal to the pivot, which keeps it from running
                            ' past the pivot's own slot.
                            Do While ((itemArray(BottomSectionCounter).Name.ToLower() < Pivot.Name.ToLower()) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                        Case AlneTro.SortColumnID.Sizes
                            ' Size is nullable. When either size is missing, the lifted comparison
                            ' gives Nothing, which Do While treats as False, so the scan stops on
                            ' an item without a size.
                            Do While ((itemArray(BottomSectionCounter).Size < Pivot.Size) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                        Case AlneTro.SortColumnID.FileType
                            ' Type names are lower-cased on both sides, so "TXT" and "txt" compare
                            ' equal. Any other ordering between strings follows the file's Option
                            ' Compare setting.
                            Do While ((itemArray(BottomSectionCounter).ItemType.ToLower() < Pivot.ItemType.ToLower()) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                        Case AlneTro.SortColumnID.LastModified
                            ' A result of -1 means strictly earlier, with a missing date counted
                            ' as the earliest.
                            Do While ((dateCompareFunc(itemArray(BottomSectionCounter).LastModified, Pivot.LastModified) = -1) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                    End Select
                ' Any direction other than Ascending is sorted descending here. The scans use >
                ' instead of <, so larger keys move toward the bottom of the range.
                Case Else '.Descending
                    Select Case _sortColumnID
                        Case AlneTro.SortColumnID.Name
                            Do While ((itemArray(BottomSectionCounter).NameValue.ToLower() > Pivot.NameValue.ToLower()) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                        Case AlneTro.SortColumnID.Sizes
                            Do While ((itemArray(BottomSectionCounter).Size > Pivot.Size) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                        Case AlneTro.SortColumnID.FileType
                            Do While ((itemArray(BottomSectionCounter).ItemType.ToLower() > Pivot.ItemType.ToLower()) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                        Case AlneTro.SortColumnID.LastModified
                            Do While ((dateCompareFunc(itemArray(BottomSectionCounter).LastModified, Pivot.LastModified) = 1) And (BottomSectionCounter < intTop))
                                BottomSectionCounter += 1
                            Loop
                    End Select
            End Select

            ' Pivot mvt for tree top
            Select Case _sortDirection
                ' The top scan mirrors the bottom one. It moves down while the item is on the far
                ' side of the pivot, and is bounded by intBottom so it cannot leave the range.
                Case ComponentModel.ListSortDirection.Ascending
                    Select Case _sortColumnID
                        Case AlneTro.SortColumnID.Name
                            Do While ((Pivot.NameValue.ToLower() < itemArray(TopSectionCounter).NameValue.ToLower()) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                        Case AlneTro.SortColumnID.Sizes
                            Do While ((Pivot.Size < itemArray(TopSectionCounter).Size) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                        Case AlneTro.SortColumnID.FileType
                            Do While ((Pivot.ItemType.ToLower() < itemArray(TopSectionCounter).ItemType.ToLower()) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                        Case AlneTro.SortColumnID.LastModified
                            ' Here the pivot is the first argument, so -1 means the item at the
                            ' top counter is later than the pivot and can stay where it is.
                            Do While ((dateCompareFunc(Pivot.LastModified, itemArray(TopSectionCounter).LastModified) = -1) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                    End Select
                Case Else
                    Select Case _sortColumnID
                        Case AlneTro.SortColumnID.Name
                            Do While ((Pivot.NameValue.ToLower() > itemArray(TopSectionCounter).NameValue.ToLower()) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                        Case AlneTro.SortColumnID.Sizes
                            Do While ((Pivot.Size > itemArray(TopSectionCounter).Size) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                        Case AlneTro.SortColumnID.FileType
                            Do While ((Pivot.ItemType.ToLower() > itemArray(TopSectionCounter).ItemType.ToLower()) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                        Case AlneTro.SortColumnID.LastModified
                            Do While ((dateCompareFunc(Pivot.LastModified, itemArray(TopSectionCounter).LastModified) = 1) And (TopSectionCounter > intBottom))
                                TopSectionCounter -= 1
                            Loop
                    End Select
            End Select

            'Swap Values here or adjust indexes as appropriate.
            If BottomSectionCounter < TopSectionCounter Then
                ' The swap happens only while the counters have not crossed; it moves each
                ' out-of-place item to the other side.
                Dim TempObj As IBrowserTreeItem
                TempObj = itemArray(BottomSectionCounter)
                itemArray(BottomSectionCounter) = itemArray(TopSectionCounter)
                itemArray(TopSectionCounter) = TempObj
            End If
            ' Both counters move even when they are equal. This guarantees progress when both
            ' scans stopped on the pivot itself, and it makes the counters cross so the loop ends.
            If (BottomSectionCounter <= TopSectionCounter) Then
                BottomSectionCounter += 1
                TopSectionCounter -= 1
            End If
        Loop

        'Sort the section from intBottom to TopSectionCounter recursively
        If (intBottom < TopSectionCounter) Then
            ' Example, ascending by size with sizes 3, 1, 2: the pivot is 1, and the first pass
            ' swaps 3 and 1. The right part, 3 and 2, then gets pivot 3 and is swapped to give 1,
            ' 2, 3. Each recursive call stops once its part has fewer than two items.
            QuickSort(itemArray, intBottom, TopSectionCounter)
        End If

        'Sort the section from BottomSectionCounter to intTop recursively
        If (BottomSectionCounter < intTop) Then
            ' The two parts do not overlap after the crossing, so each item ends up in exactly one
            ' recursive call.
            QuickSort(itemArray, BottomSectionCounter, intTop)
        End If
    End Sub 'QuickSort

    ''' <summary>
    ''' Sorts folders and files separately with QuickSort, using the current sort fields, and then
    ''' joins them. Ascending puts the folders first and then the files; descending puts the files
    ''' first and then the folders, so the whole listing reads reversed. When both a list and an
    ''' array are given, their items are merged before sorting.
    ''' </summary>
    Public Function SortFileListing(ByVal sourceList As List(Of AlneTro.IBrowserTreeItem), _
                                    ByVal sourceArray() As AlneTro.IBrowserTreeItem) _
                                    As AlneTro.IBrowserTreeItem() Implements IOperationOwner.SortFileListing
        ' With no input at all, the result is Nothing rather than an empty array.
        If (sourceList Is Nothing) AndAlso (sourceArray Is Nothing) Then
            Return Nothing
        End If

        Dim arrayLen As Integer
        Dim fileArray() As AlneTro.IBrowserTreeItem = Nothing
        Dim fileList As New List(Of AlneTro.IBrowserTreeItem)
        Dim folderArray() As AlneTro.IBrowserTreeItem = Nothing
        Dim folderList As New List(Of AlneTro.IBrowserTreeItem)

        If (sourceList IsNot Nothing) Then
            arrayLen = sourceList.Count
            ' A list with fewer than two items needs no sorting and is returned as an array
            ' straight away; sourceArray is then not consulted.
            If (arrayLen < 2) Then
                Return sourceList.ToArray()
            Else
                For Each aChild As AlneTro.IBrowserTreeItem In sourceList
                    ' Folders go into folderList and files into fileList.
                    If (aChild.IsFolder) Then
                        folderList.Add(aChild)
                    Else
                        fileList.Add(aChild)
                    End If
                Next aChild
            End If
        End If

        If (sourceArray IsNot Nothing) Then
            arrayLen = sourceArray.Length
            ' Likewise, a short array is returned as it was passed in, with no copy made.
            If (arrayLen < 2) Then
                Return (sourceArray)
            Else
                For Each aChild As AlneTro.IBrowserTreeItem In sourceArray
                    If (aChild.IsFolder) Then
                        folderList.Add(aChild)
                    Else
                        fileList.Add(aChild)
                    End If
                Next
            End If
        End If

        ' iRet ends as the total number of items, folders plus files, and sets the length of the
        ' joined array.
        Dim iRet As Integer = 0

        If (fileList.Count > 0) Then
            fileArray = fileList.ToArray()
        End If
        ' An array with one item is already sorted, and an empty file list leaves fileArray as
        ' Nothing, so both cases skip QuickSort.
        If ((fileArray IsNot Nothing) AndAlso (fileArray.Length > 1)) Then
            QuickSort(fileArray, 0, fileArray.Length - 1)
        End If

        If (folderList.Count > 0) Then

            folderArray = folderList.ToArray()
        End If
        If ((folderArray IsNot Nothing) AndAlso (folderArray.Length > 1)) Then
            QuickSort(folderArray, 0, folderArray.Length - 1)
        End If

        If (fileArray IsNot Nothing) Then
            iRet += fileArray.Length
        End If
        If (folderArray IsNot Nothing) Then
            iRet += folderArray.Length
        End If

        If (_sortDirection = ComponentModel.ListSortDirection.Ascending) Then
            If (fileArray IsNot Nothing) Then
                If (folderArray Is Nothing) Then
                    Return (fileArray)
                Else
                    Dim copy As Integer = 0
                    Dim iD1Length As Integer = folderArray.Length
                    ' ReDim Preserve grows folderArray to the total length and keeps the folders
                    ' at its start. For example, 2 folders and 3 files give iRet 5, and the files
                    ' fill slots 2 to 4.
                    ReDim Preserve folderArray(iRet - 1)
                    For Each it As IBrowserTreeItem In fileArray
                        folderArray(iD1Length + copy) = it
                        copy += 1
                    Next
                End If
            End If
            ' With no files, folderArray is returned as it stands.
            Return (folderArray)
        Else 'Descending
            ' In descending order the same join runs the other way round, with folders appended
            ' after the files.
            If (folderArray IsNot Nothing) Then
                If (fileArray Is Nothing) Then
                    Return (folderArray)
                Else
                    Dim copy As Integer = 0
                    Dim iD1Length As Integer = fileArray.Length
                    ' For example, 3 files and 2 folders give iRet 5: fileArray grows to 5 and the
                    ' folders fill slots 3 and 4.
                    ReDim Preserve fileArray(iRet - 1)
                    For Each it As IBrowserTreeItem In folderArray
                        fileArray(iD1Length + copy) = it
                        copy += 1
                    Next
                End If
            End If
            Return (fileArray)
        End If

    End Function

    ''' <summary>
    ''' Lets code that works through IOperationOwner read the direction last chosen in the header,
    ''' without access to the tree control.
    ''' </summary>
    Public Function SortDirection() As ComponentModel.ListSortDirection Implements IOperationOwner.SortDirection
        Return (_sortDirection)
    End Function

    Public Function SortColumnID() As AlneTro.SortColumnID Implements IOperationOwner.SortColumnId
        Return (_sortColumnID)
    End Function

#End Region

#Region "Virtual Tree Stuff"

    Private Sub filesTreeControl_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles filesTreeControl.DragEnter

    End Sub 'filesTreeControl_DragEnter

    ''' <summary>
    ''' The sort fields start as name, ascending, until the user picks a column header.
    ''' SortColumnChanged is the only place in this class that changes them.
    ''' </summary>
    Private _sortColumnID As AlneTro.SortColumnID = AlneTro.SortColumnID.Name
    Private _sortDirection As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending
    ''' <summary>
    ''' Maps the designer column names to sort IDs. A sortable column with any other name keeps the
    ''' previous sort ID but still takes the new direction, and a column that is not sortable
    ''' changes neither field.
    ''' </summary>
    Private Sub filesTreeControl_SortColumnChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles filesTreeControl.SortColumnChanged
        If (CType(sender, Infralution.Controls.VirtualTree.VirtualTree).SortColumn.Sortable) Then
            If (CType(sender, Infralution.Controls.VirtualTree.VirtualTree).SortColumn.Name = "nameColumn") Then _sortColumnID = AlneTro.SortColumnID.Name
            If (CType(sender, Infralution.Controls.VirtualTree.VirtualTree).SortColumn.Name = "sizeColumn") Then _sortColumnID = AlneTro.SortColumnID.Sizes
            If (CType(sender, Infralution.Controls.VirtualTree.VirtualTree).SortColumn.Name = "typeColumn") Then _sortColumnID = AlneTro.SortColumnID.FileType
            If (CType(sender, Infralution.Controls.VirtualTree.VirtualTree).SortColumn.Name = "lastModifiedColumn") Then _sortColumnID = AlneTro.SortColumnID.LastModified

            _sortDirection = CType(sender, Infralution.Controls.VirtualTree.VirtualTree).SortColumn.SortDirection
        End If
        ' Only the two fields change here. UpdateRows(False) makes the tree ask for its row data
        ' again under the new sort fields.
        TreeControl.UpdateRows(False)
    End Sub 'filesTreeControl_SortColumnChanged

    ''' <summary>
    ''' The base OnLoad runs first so that Load handlers see the control before the root is
    ''' attached. Setting DataSource then starts the tree's requests for children.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)

        ' In the base class LoadRootItem throws at run time, so any browser that is actually shown
        ' must override it.
        Dim rootItem As IBrowserTreeItem = LoadRootItem()
        filesTreeControl.DataSource = rootItem
    End Sub 'OnLoad

    Protected ReadOnly Property TreeControl() As Infralution.Controls.VirtualTree.VirtualTree
        Get
            Return (filesTreeControl)
        End Get
    End Property

    ''' <summary>
    ''' In the designer this returns Nothing so the control can be drawn there. At run time a
    ''' derived browser must supply the root, both here and when RefreshViewer reloads an empty
    ''' tree.
    ''' </summary>
    Protected Overridable Function LoadRootItem() As IBrowserTreeItem
        If Not DesignMode Then
            Throw New NotImplementedException()
        End If
        Return (Nothing)
    End Function 'LoadRootItem

    ''' <summary>
    ''' The tree asks for each cell only when it needs to draw it. The Case labels must match the
    ''' designer's column names exactly, or those cells stay blank.
    ''' </summary>
    Private Sub filesTreeControl_GetCellData(ByVal sender As Object, ByVal e As Infralution.Controls.VirtualTree.GetCellDataEventArgs) Handles filesTreeControl.GetCellData

        If TypeOf e.Row.Item Is IBrowserTreeItem Then
            Dim dirItem As IBrowserTreeItem = e.Row.Item
            Select Case e.Column.Name
                Case "checkColumn"
                    e.CellData.Value = dirItem.CheckState
                Case "nameColumn"
                    e.CellData.Value = dirItem.Name
                Case "typeColumn"
                    e.CellData.Value = dirItem.ItemType
                Case "sizeColumn"
                    ' An item with no size, such as a folder whose size is not known, leaves the
                    ' size cell empty.
                    If (dirItem.Size.HasValue) Then
                        Dim displaySize As Double = CType(dirItem.Size, Double)
                        Dim strSizeForm As String = "{0} bytes"
                        Dim strNumberFormat As String = "N00"
                        ' Units are tested from largest to smallest, so each size is shown in the
                        ' biggest unit of which it is at least one. For example, 1536 bytes is
                        ' divided by 1024 and formatted with two decimals as "1.50 KB". The N
                        ' formats add group separators in the current culture.
                        If (CType(dirItem.Size, Double) >= 1099511627776) Then
                            strNumberFormat = "N02"
                            strSizeForm = "{0} TB"
                            displaySize /= (1099511627776)
                        ElseIf (CType(dirItem.Size, Double) >= 1073741824) Then
                            strNumberFormat = "N02"
                            strSizeForm = "{0} GB"
                            displaySize /= (1073741824)
                        ElseIf (CType(dirItem.Size, Double) >= 1048576) Then
                            strNumberFormat = "N02"
                            strSizeForm = "{0} MB"
                            displaySize /= (1048576)
                        ElseIf (CType(dirItem.Size, Double) >= 1024) Then
                            strNumberFormat = "N02"
                            strSizeForm = "{0} KB"
                            displaySize /= (1024)
                        ElseIf (dirItem.Size.Value <= 1) Then
                            strSizeForm = "{0} byte"
                        End If
                        ' displaySize is formatted first, and the result is then placed into the
                        ' unit pattern; for example, 5 bytes gives "5 bytes".
                        e.CellData.Value = String.Format(strSizeForm, displaySize.ToString(strNumberFormat))
                    End If
                Case "lastModifiedColumn"
                    ' The raw date value is handed over, so the column formats it itself.
                    If (dirItem.LastModified.HasValue) Then
                        e.CellData.Value = dirItem.LastModified.Value
                    End If
            End Select
        End If
        Exit Sub
    End Sub 'filesTreeControl_GetCellData

    ''' <summary>
    ''' Each item decides through LoadingPolicy when the tree fetches its children. This governs
    ''' when GetChildren below is called.
    ''' </summary>
    Private Sub filesTreeControl_GetChildPolicy(ByVal sender As Object, ByVal e As Infralution.Controls.VirtualTree.GetChildPolicyEventArgs) Handles filesTreeControl.GetChildPolicy
        If TypeOf e.Row.Item Is IBrowserTreeItem Then
            e.ChildPolicy = (CType(e.Row.Item, IBrowserTreeItem).LoadingPolicy)
        End If

        Exit Sub
    End Sub 'filesTreeControl_GetChildPolicy

    ''' <summary>
    ''' Supplies a row's children when the tree asks for them, which for lazily loaded items is when
    ''' the row is expanded.
    ''' </summary>
    Private Sub filesTreeControl_GetChildren(ByVal sender As Object, ByVal e As Infralution.Controls.VirtualTree.GetChildrenEventArgs) Handles filesTreeControl.GetChildren

        If TypeOf e.Row.Item Is IBrowserTreeItem Then

            Dim children As IBrowserTreeItem()

            Try
                ' Reading Children may list a folder, and this is where a failure of that listing
                ' shows up.
                children = CType(e.Row.Item, IBrowserTreeItem).Children
                If (children Is Nothing = False) Then

                    e.Children = New Collections.Generic.List(Of IBrowserTreeItem)(children)
                Else
                    e.Children = Nothing
                End If
            Catch ioe As IO.IOException
                ' A folder that cannot be listed with an IOException simply shows no children.
                ' Exceptions of other types are not caught here.
                e.Children = Nothing
            End Try

        End If


        Exit Sub
    End Sub 'filesTreeControl_GetChildren

    ''' <summary>
    ''' Besides the icons, this stores the row on its item. ClearSelections,
    ''' CollectCheckedSelectedItems, RefreshViewer and RefreshNode all rely on that link, and they
    ''' skip items that have no row yet.
    ''' </summary>
    Private Sub filesTreeControl_GetRowData(ByVal sender As Object, ByVal e As Infralution.Controls.VirtualTree.GetRowDataEventArgs) Handles filesTreeControl.GetRowData

        If TypeOf e.Row.Item Is IBrowserTreeItem Then
            e.RowData.Icon = CType(e.Row.Item, IBrowserTreeItem).Icon
            e.RowData.ExpandedIcon = CType(e.Row.Item, IBrowserTreeItem).ExpandedIcon
            ' An item gets its VirtualTreeRow only once the tree has asked for its row data, so
            ' items that have never been displayed have none.
            CType(e.Row.Item, IBrowserTreeItem).VirtualTreeRow = e.Row
        End If


        Exit Sub
    End Sub

    Private Sub filesTreeControl_SetCellValue(ByVal sender As Object, ByVal e As Infralution.Controls.VirtualTree.SetCellValueEventArgs) Handles filesTreeControl.SetCellValue

        ' The check column hands a CheckState. The name edit opened after a new folder is created
        ' hands the typed name, which renames the item. The children are updated afterwards so
        ' their rows are fetched again.
        Dim treeItem As IBrowserTreeItem = CType(e.Row.Item, IBrowserTreeItem)
        ' Names are compared ignoring case, and AndAlso skips RenameItem when only the case
        ' differs. The parent is refreshed only when RenameItem reports success.
        If e.Column Is nameColumn Then
            If String.Compare(CStr(e.NewValue), treeItem.Name, True) <> 0 AndAlso RenameItem(treeItem, CStr(e.NewValue)) Then treeItem.ParentItem.Refresh(True)
        Else
            ' Every other editable column is treated as the check column, so its new value must be
            ' a CheckState.
            treeItem.CheckState = CType(e.NewValue, CheckState)
        End If


        e.Row.UpdateChildren(False, False)
    End Sub 'filesTreeControl_SetCellValue

    ''' <summary>
    ''' This is the tree's focused item. It is independent of the checked and highlighted sets that
    ''' the commands below collect.
    ''' </summary>
    Public ReadOnly Property SelectedItem() As IBrowserTreeItem
        Get
            Return (filesTreeControl.SelectedItem)
        End Get
    End Property

    ''' <summary>
    ''' Returns only checked items from loaded, displayed rows; highlighted rows that are not
    ''' checked are not included. An item whose direct parent folder is itself checked or
    ''' highlighted is left out, because the parent stands for it.
    ''' </summary>
    Public ReadOnly Property CheckedItems() As IBrowserTreeItem()
        Get
            Dim iFolderId As Integer = 0
            Dim iCheckedFiles As Integer = 0
            Dim iCheckedDirs As Integer = 0
            Dim iSelectedFiles As Integer = 0
            Dim iSelectedDirs As Integer = 0
            Dim notSelectedCheckedList As New List(Of IBrowserTreeItem)
            Dim notCheckedSelectedList As New List(Of IBrowserTreeItem)
            Dim selectedList As New List(Of IBrowserTreeItem)
            Dim checkedList As New List(Of IBrowserTreeItem)
            ' All the counts and the other lists are collected but discarded here.
            CollectCheckedSelectedItems(filesTreeControl.RootItem, False, notSelectedCheckedList, notCheckedSelectedList, selectedList, checkedList, iCheckedFiles, iCheckedDirs, iSelectedFiles, iSelectedDirs, iFolderId, False)
            Return (checkedList.ToArray())
        End Get
    End Property

#End Region

#Region "Checked/Selected Items Helper Functions"

#Region "Renamed methods"

    ''' <summary>
    ''' HighlightedItems receives every highlighted item, and notCheckedSelectedItems those of them
    ''' left unchecked. fileCount and folderCount start as checked counts; selectedFileCount and
    ''' selectedDirCount return highlighted counts.
    ''' </summary>
    Public Function GetSelectionList(ByVal opName As String, _
                                    ByRef fileCount As Integer, _
                                    ByRef folderCount As Integer, _
                                    ByRef selectedFileCount As Integer, _
                                    ByRef selectedDirCount As Integer, _
                                    ByRef isSameFolder As Boolean, ByVal silent As Boolean, Optional ByVal skipProtectedItems As Boolean = False) As List(Of IBrowserTreeItem)
        Dim iTotalFiles As Integer = 0
        Dim iTotalFolders As Integer = 0
        Dim iFolderId As Integer = 0
        Dim aDR As DialogResult
        Dim notSelectedCheckedItems As New List(Of IBrowserTreeItem)
        Dim notCheckedSelectedItems As New List(Of IBrowserTreeItem)
        Dim HighlightedItems As New List(Of IBrowserTreeItem)
        Dim CheckedItems As New List(Of IBrowserTreeItem)

        Dim aString As String
        ' selectedFileCount and selectedDirCount are passed on by reference and added to, not
        ' reset, so callers must pass them in as zero.
        CollectCheckedSelectedItems(filesTreeControl.RootItem, False, notSelectedCheckedItems, notCheckedSelectedItems, HighlightedItems, CheckedItems, iTotalFiles, iTotalFolders, selectedFileCount, selectedDirCount, iFolderId, skipProtectedItems)
        fileCount = iTotalFiles
        folderCount = iTotalFolders

        ' With checkboxes, checked items form the main result. Highlighted items that are not
        ' checked are added after a Yes to the question, or without asking when nothing is checked
        ' or silent is set.
        If (HasCheckBoxes) Then
            If ((iTotalFiles + iTotalFolders > 0) AndAlso (Not silent)) Then ' there is something to be processed  
                ' The question is asked only when some highlighted row is left unchecked;
                ' otherwise the checked items alone are returned.
                If (notCheckedSelectedItems.Count > 0) Then
                    aDR = DialogResult.OK
                    aString = String.Format("You have items that are selected with the checkmark AND you have an item that is highlighted,{0}but not checked.{1}{2}Continue with all of the items selected?{3}   (Note: choosing {4}No{5} will do this action only on the Checked items)", vbNewLine, vbNewLine, vbNewLine, vbNewLine, ControlChars.Quote, ControlChars.Quote)
                    aDR = MessageBox.Show(aString, opName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    ' Example: 2 checked files and 1 highlighted folder that is not checked. Yes
                    ' returns 3 items with fileCount 2 and folderCount 1, while No returns just
                    ' the 2 files.
                    If (aDR = DialogResult.Yes) Then
                        CheckedItems.AddRange(notCheckedSelectedItems)
                        fileCount += selectedFileCount
                        folderCount += selectedDirCount
                    End If
                End If
            Else
                ' With nothing checked, or in silent mode, the highlighted items become the
                ' selection without a prompt.
                CheckedItems.AddRange(notCheckedSelectedItems)
                fileCount += selectedFileCount
                folderCount += selectedDirCount
            End If
        Else
            ' Without a check column, the highlighted rows whose CheckState is Unchecked make up
            ' the whole selection, and the counts are the highlighted counts.
            fileCount = selectedFileCount
            folderCount = selectedDirCount
            Return (notCheckedSelectedItems)
        End If

        ' folderId stays at 0 or above only when every collected item had the same parent. A
        ' selection with nothing in it also counts as the same folder.
        isSameFolder = (iFolderId >= 0)

        Return (CheckedItems)

    End Function

    ''' <summary>
    ''' Walks the loaded subtree depth first. It unchecks every Checked item and, unless checkedOnly
    ''' is set, also removes highlights. Items in the Indeterminate state are left as they are.
    ''' </summary>
    Public Sub ClearSelections(ByVal checkedOnly As Boolean, ByVal rootItem As AlneTro.IBrowserTreeItem)

        If rootItem Is Nothing Then
            rootItem = filesTreeControl.RootItem
        End If

        ' Children that were never loaded have no rows or check marks to clear, so they are not
        ' loaded just to be cleared.
        If (rootItem.CanHaveChild And (rootItem.ChildrenLoaded = True)) Then
            Dim childItems As IBrowserTreeItem() = rootItem.Children
            Dim index As Integer
            For index = 0 To childItems.Length - 1
                Dim childItem As AlneTro.IBrowserTreeItem = childItems(index)
                ' An item without a row has never been displayed. It is skipped together with its
                ' whole subtree.
                If (childItem.VirtualTreeRow Is Nothing) Then
                    Continue For
                End If
                If (childItem.CanHaveChild And childItem.ChildrenLoaded) Then
                    ClearSelections(checkedOnly, childItem)
                End If
                ' With checkedOnly True, highlights stay, so only the check marks are cleared.
                If (checkedOnly = False) Then
                    If (childItem.VirtualTreeRow.Selected = True) Then
                        childItem.VirtualTreeRow.Selected = False
                    End If
                End If
                If (childItem.CheckState = CheckState.Checked) Then
                    childItem.CheckState = CheckState.Unchecked
                End If
            Next index
        End If

    End Sub

    ''' <summary>
    ''' Walks the loaded, displayed subtree. For every highlighted or checked item it updates the
    ''' four counts, the lists and folderId. When isParentSelected is True, the item is counted but
    ''' not added to the lists, so an operation on the chosen folder is not repeated for its direct
    ''' children.
    ''' </summary>
    Private Sub CollectCheckedSelectedItems(ByVal parentItem As AlneTro.IBrowserTreeItem, _
                                            ByVal isParentSelected As Boolean, _
                                                ByVal notSelectedCheckedItems As List(Of AlneTro.IBrowserTreeItem), _
                                                ByVal notCheckedSelectedItems As List(Of AlneTro.IBrowserTreeItem), _
                                                    ByVal selectedItems As List(Of AlneTro.IBrowserTreeItem), _
                                                    ByVal checkedItems As List(Of AlneTro.IBrowserTreeItem), _
                   ByRef checkedFileCount As Integer, ByRef checkedDirCount As Integer, _
       ByRef selectedFileCount As Integer, ByRef selectedDirCount As Integer, ByRef folderId As Integer, _
       Optional ByVal skipProtectedItems As Boolean = False)
        If (parentItem IsNot Nothing) Then
            ' The parent's hash code is used as its identity when folderId tests whether all
            ' chosen items share one folder.
            Dim parentHashCode As Integer = parentItem.GetHashCode()
            If (parentItem.CanHaveChild And parentItem.ChildrenLoaded) Then
                Dim childItems As IBrowserTreeItem() = parentItem.Children
                Dim index As Integer
                For index = 0 To childItems.Length - 1
                    Dim childItem As AlneTro.IBrowserTreeItem = childItems(index)
                    ' Continue For here also skips recursion, so nothing under a row-less item is
                    ' collected.
                    If (childItem.VirtualTreeRow Is Nothing) Then
                        Continue For
                    End If
                    Dim selectedChild As Boolean = False
                    ' selectedItems may be Nothing. In that case highlights are neither counted
                    ' nor listed.
                    If ((selectedItems IsNot Nothing) AndAlso (childItem.VirtualTreeRow.Selected = True)) Then
                        ' Skipping a protected item also skips its check test and its subtree.
                        ' Only the top level receives skipProtectedItems, because the recursive
                        ' call passes False.
                        If (skipProtectedItems AndAlso (childItem.IsProtectedItem = True)) Then
                            Continue For
                        End If
                        ' An item whose direct parent was chosen is counted but left out of the
                        ' lists.
                        If (isParentSelected = False) Then
                            selectedItems.Add(childItem)
                        End If
                        selectedChild = True
                        If (childItem.CanHaveChild) Then
                            selectedDirCount += 1
                        Else
                            selectedFileCount += 1
                        End If
                        ' A highlighted row that is also checked is counted here and again in the
                        ' checked counts below. Only unchecked highlights go into
                        ' notCheckedSelectedItems.
                        If ((childItem.CheckState = CheckState.Unchecked) AndAlso (isParentSelected = False)) Then
                            notCheckedSelectedItems.Add(childItem)
                        End If
                    End If

                    ' CheckState is ignored while the check column is inactive, so hidden check
                    ' marks never add to the selection.
                    If (HasCheckBoxes AndAlso (childItem.CheckState = CheckState.Checked)) Then
                        If (skipProtectedItems AndAlso (childItem.IsProtectedItem = True)) Then
                            Continue For
                        End If
                        If (isParentSelected = False) Then
                            checkedItems.Add(childItem)
                        End If
                        selectedChild = True
                        If (childItem.CanHaveChild) Then
                            checkedDirCount += 1
                        Else
                            checkedFileCount += 1
                        End If
                        ' This collects items that are checked but not highlighted.
                        ' GetSelectionList does not read this list.
                        If ((childItem.VirtualTreeRow.Selected = False And isParentSelected = False)) Then
                            notSelectedCheckedItems.Add(childItem)
                        End If
                    End If
                    ' folderId starts at 0, meaning nothing chosen yet. The first chosen item sets
                    ' it to its parent's hash, and a chosen item under a different parent sets it
                    ' to -1, after which it stays negative.
                    If (folderId >= 0) Then
                        If (selectedChild) Then
                            If (folderId = 0) Then
                                folderId = parentHashCode
                            ElseIf (parentHashCode <> folderId) Then
                                folderId = -1
                            End If
                        End If
                    End If
                    ' Only a chosen folder marks its children as covered. A chosen file has no
                    ' children to cover.
                    Dim isSelectedChild As Boolean = ((childItem.IsFolder) And (selectedChild))
                    ' The recursion passes the same lists and counters by reference, so counts
                    ' include chosen items inside chosen folders.
                    CollectCheckedSelectedItems(childItem, isSelectedChild, notSelectedCheckedItems, notCheckedSelectedItems, selectedItems, checkedItems, checkedFileCount, checkedDirCount, selectedFileCount, selectedDirCount, folderId, False)

                Next
            End If
        End If
        Exit Sub
    End Sub

    Protected Overridable Sub filesTreeControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles filesTreeControl.MouseUp
    End Sub 'filesTreeControl_MouseUp

    ''' <summary>
    ''' Succeeds only when exactly one highlighted item is counted, checks being ignored. Each
    ''' failure shows errorMessage when it is not empty and returns Nothing.
    ''' </summary>
    Public Function GetSingleSelection(ByVal folderOnly As Boolean, ByVal fileOnly As Boolean, ByVal forceSelection As Boolean, ByVal errorMessage As String) As IBrowserTreeItem

        Dim iTotalFiles As Integer = 0
        Dim iTotalFolders As Integer = 0
        Dim iDirFolderId As Integer = 0
        Dim notCheckedSelectedItems As New List(Of IBrowserTreeItem)
        Dim SelectedItems As New List(Of IBrowserTreeItem)
        Dim CheckedItems As New List(Of IBrowserTreeItem)
        Dim iSelectedFileCount As Integer = 0
        Dim iSelectedDirCount As Integer = 0
        Dim notSelectedCheckedItems As New List(Of IBrowserTreeItem)

        CollectCheckedSelectedItems(filesTreeControl.RootItem, False, notSelectedCheckedItems, notCheckedSelectedItems, SelectedItems, CheckedItems, iTotalFiles, iTotalFolders, iSelectedFileCount, iSelectedDirCount, iDirFolderId, False)
        ' Items inside a highlighted folder are counted too, so highlighting a folder and a file
        ' inside it gives 2 and fails here.
        If ((iSelectedFileCount + iSelectedDirCount) <> 1) Then
            If (Not String.IsNullOrEmpty(errorMessage)) Then
                MessageBox.Show(errorMessage)
            End If
            Return (Nothing)
        End If

        ' Example: with one highlighted folder, folderOnly returns it, while fileOnly fails with
        ' the message.
        If (folderOnly) Then
            If (iSelectedFileCount > 0) Then
                If (Not String.IsNullOrEmpty(errorMessage)) Then
                    MessageBox.Show(errorMessage)
                End If
                Return (Nothing)
            ElseIf (iSelectedDirCount = 1) Then
                Return (SelectedItems(0))
            Else
                If (Not String.IsNullOrEmpty(errorMessage)) Then
                    MessageBox.Show(errorMessage)
                End If
                Return (Nothing)
            End If
        ElseIf (fileOnly) Then
            If (iSelectedDirCount > 0) Then
                If (Not String.IsNullOrEmpty(errorMessage)) Then
                    MessageBox.Show(errorMessage)
                End If
                Return (Nothing)
            ElseIf (iSelectedFileCount = 1) Then
                Return (SelectedItems(0))
            Else
                If (Not String.IsNullOrEmpty(errorMessage)) Then
                    MessageBox.Show(errorMessage)
                End If
                Return (Nothing)
            End If


        Else

            ' With neither filter set, the one highlighted item is returned whether it is a file
            ' or a folder.
            If (SelectedItems.Count > 0) Then
                Return (SelectedItems(0))
            Else
                If (Not String.IsNullOrEmpty(errorMessage)) Then
                    MessageBox.Show(errorMessage)
                End If
                Return (Nothing)
            End If
        End If
    End Function
#End Region
#End Region

#Region "Toolbar enabling"
    ''' <summary>
    ''' Offers a default name in a dialog and returns the typed name, or an empty string on cancel.
    ''' The dialog's title shows parentName when it is given.
    ''' </summary>
    Protected Function GetNewFileName(ByVal parentName As String, ByVal newNameDefault As String, ByVal index As Integer) As String

        Dim sDefaultName As String = newNameDefault
        If (String.IsNullOrEmpty(sDefaultName)) Then
            sDefaultName = "New folder"
        End If

        ' The index is appended with no space, so index 2 turns "New folder" into "New folder2".
        If (index > 0) Then
            sDefaultName &= index.ToString()
        End If

        ' On OK the name is returned from inside the Using block, which still disposes the dialog;
        ' only the cancel path reaches DoEvents.
        Using aDlg As New InputFileNameDialog
            aDlg.StartPosition = FormStartPosition.CenterScreen
            aDlg.NewFolderName = sDefaultName
            If (Not String.IsNullOrEmpty(parentName)) Then
                aDlg.Text = "Create folder in " & parentName
            Else
                aDlg.Text = "Create folder"
            End If
            aDlg.Caption = "Type the name of new folder:"
            If (aDlg.ShowDialog(Me) = DialogResult.OK) Then
                Return (aDlg.NewFolderName())
            End If
        End Using
        ' Only reached on cancel; DoEvents lets the closed dialog's area repaint before returning.
        Application.DoEvents()
        Return (String.Empty)
    End Function

    ''' <summary>
    ''' The dialog is pre-filled with the current name. Callers treat the empty result of a cancel
    ''' as "do nothing".
    ''' </summary>
    Protected Function GetRenameNewFileName(ByVal fileToRename As String) As String

        Using aDlg As New InputFileNameDialog
            aDlg.StartPosition = FormStartPosition.CenterScreen
            aDlg.NewFolderName = fileToRename
            aDlg.Text = "Renaming " & fileToRename
            aDlg.Caption = "Please type in the new name:"
            If (aDlg.ShowDialog(Me) = DialogResult.OK) Then
                Return (aDlg.NewFolderName())
            Else
                Return (String.Empty)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Creates a folder in the one highlighted folder, then selects the new row and opens its name
    ''' for editing.
    ''' </summary>
    Public Sub CreateNewFolderInSelectedNode()

        ' folderOnly is True, so a highlighted file, several items or no highlight all end the
        ' command with the message.
        Dim selection As IBrowserTreeItem = GetSingleSelection(True, False, True, "Creating a new folder requires a single folder selection. Please review your selection and try again!")
        If selection Is Nothing Then Return
        Dim newName As String = Nothing
        Dim newIdx As Integer = 0

        ' newIdx stays 0, so the name offered is always "New folder" with no number.
        newName = GetNewFileName(selection.Path(), "New folder", newIdx)

        If String.IsNullOrEmpty(newName) Then Return

        ' The base CreateNewFolderWithName throws, so this command works only in a browser that
        ' overrides it. A Nothing result skips straight to the interface update.
        Dim newFolder As IBrowserTreeItem = CreateNewFolderWithName(newName, selection)

        If (newFolder IsNot Nothing) Then
            Dim folderName As String = newFolder.Name
            selection.Refresh(True)
            ' UpdateChildren(True, True) rebuilds the child rows after the refresh, so the new
            ' folder has a row to select.
            selection.VirtualTreeRow.UpdateChildren(True, True)
            Dim ct As IBrowserTreeItem
            ' ChildRow is looked up by item, so the loop swaps in the item the row now holds with
            ' the same name.
            For Each ct In selection.VirtualTreeRow.ChildItems
                If (ct.Name = folderName) Then
                    newFolder = ct
                    Exit For
                End If
            Next
            If (newFolder IsNot Nothing) Then
                Dim folderRow As Infralution.Controls.VirtualTree.Row = selection.VirtualTreeRow.ChildRow(newFolder)
                filesTreeControl.SelectedRow = folderRow
                ' Editing the name cell opens the in-place editor. Committing it raises
                ' SetCellValue, which renames through RenameItem.
                filesTreeControl.EditCurrentCellInFocusRow()
            End If
        End If
        ' Runs whether or not a folder was created.
        CType(Me.ParentForm, FileBrowserForm).UpdateInterface()
    End Sub

    ''' <summary>
    ''' The base returns False, so renames from the dialog and from in-place editing change nothing
    ''' unless a derived browser overrides this.
    ''' </summary>
    Public Overridable Function RenameItem(ByVal item As AlneTro.IBrowserTreeItem, ByVal newName As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Renames the one highlighted item through a dialog, then reselects it under its new name. The
    ''' form's copy selection is dropped when it was taken from this control.
    ''' </summary>
    Public Sub Rename_Selected_Node()
        Dim selection As IBrowserTreeItem = GetSingleSelection(False, False, True, "Renaming requires a single selection. Please review your selection and try again!")

        If selection Is Nothing Then Exit Sub

        ' Protected items are refused before the dialog opens.
        If (selection.IsProtectedItem) Then
            MessageBox.Show("Drives or UserVolumes cannot be renamed. Please change the selection and try again!")
            Return
        End If
        Dim newFolderRow As Infralution.Controls.VirtualTree.Row = Nothing

        ' An empty result means the dialog was cancelled.
        Dim newName As String = GetRenameNewFileName(selection.Name)
        If String.IsNullOrEmpty(newName) Then Return

        ' The comparison ignores case, so changing only the case of a name is treated as no
        ' change.
        If (String.Compare(newName, selection.Name, True) = 0) Then
            Return
        End If

        ' Nothing else happens unless the rename succeeds.
        Dim isSuccess As Boolean = Me.RenameItem(selection, newName)

        If (isSuccess = False) Then
            Return
        End If
        ' Only an item with a parent can be found again after the refresh. A top-level item keeps
        ' its old selection.
        If (selection.ParentItem Is Nothing = False) Then
            selection.ParentItem.Refresh(True)
            Dim ct As IBrowserTreeItem
            For Each ct In selection.ParentItem.Children
                If (ct.Name = newName) Then
                    selection = ct
                    newFolderRow = selection.ParentItem.VirtualTreeRow.ChildRow(selection)
                    Exit For
                End If
            Next
        End If
        If (newFolderRow Is Nothing = False) Then
            filesTreeControl.SelectedRow = newFolderRow
        End If
        ' This drops the form's copy selection only when it was taken from this control.
        Dim copiedBrowserControl As FileBrowserControl = CType(Me.ParentForm, FileBrowserForm).CopiedBrowserControl()
        If ((copiedBrowserControl IsNot Nothing) AndAlso (copiedBrowserControl.Equals(Me))) Then
            CType(Me.ParentForm, FileBrowserForm).ClearCopySelections()
        End If
    End Sub

    ''' <summary>
    ''' Opens a modal properties dialog for the tree's focused item, not for the checked or
    ''' highlighted set. It returns True even when no item is focused.
    ''' </summary>
    Public Overridable Function GetFilePropertiesPanel() As Boolean
        Dim currentBrowserItem As IBrowserTreeItem
        'set up the file properties here
        currentBrowserItem = SelectedItem
        Dim propPanel As FilePropertiesPanel = Nothing
        If (Not currentBrowserItem Is Nothing) Then
            ' ShowDialog blocks until the panel is closed.
            propPanel = New FilePropertiesPanel(currentBrowserItem)
            propPanel.ShowDialog()
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Must be overridden. Returning Nothing tells CreateNewFolderInSelectedNode that no folder was
    ''' made.
    ''' </summary>
    Protected Overridable Function CreateNewFolderWithName(ByVal newFolderName As String, _
                                                ByVal parentItem As AlneTro.IBrowserTreeItem) As AlneTro.IBrowserTreeItem

        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' These overridable functions have empty bodies and so return False, the Boolean default,
    ''' unless a derived browser overrides them.
    ''' </summary>
    Public Overridable Function CopySelectedNode(ByVal isCut As Boolean, _
                                Optional ByVal doRemoteCopy As Boolean = False) As Boolean
    End Function

    Public Overridable Function PasteToSelectedNode() As Boolean
    End Function

    Public Overridable Function OpenSelectedNodes() As Boolean
    End Function
    ''' <summary>
    ''' Whether the check column is active. Turning it off makes CollectCheckedSelectedItems ignore
    ''' CheckState and makes GetSelectionList use highlights alone.
    ''' </summary>
    Public Overridable Property HasCheckBoxes() As Boolean
        Get
            Return (checkColumn.Active)
        End Get
        Set(ByVal value As Boolean)
            checkColumn.Active = value
        End Set
    End Property

#End Region

#Region "Local default Button handlers"

    ''' <summary>
    ''' Checks only the folders at the top level of the tree; files and deeper items are left as
    ''' they are. The function has no Return, so it yields False.
    ''' </summary>
    Public Overridable Function CheckAllNodes() As Boolean
        ' RootRow.ChildItems holds only the first level below the root.
        For Each aChildItem As IBrowserTreeItem In Me.filesTreeControl.RootRow.ChildItems
            If aChildItem.IsFolder Then
                aChildItem.CheckState = CheckState.Checked
            End If
        Next
        Me.filesTreeControl.UpdateRows()
    End Function

#End Region

#Region "Refresh methods"

    ''' <summary>
    ''' Reloads the root listing, then refreshes each expanded top-level folder together with its
    ''' expanded subfolders. It returns False when there is still nothing to show.
    ''' </summary>
    Public Overridable Function RefreshViewer() As Boolean

        ' Refresh(False) is the same call RefreshNode makes when updateInterface is False.
        filesTreeControl.RootItem.Refresh(False)

        ' No top-level items after the refresh means the root has to be loaded again.
        If filesTreeControl.RootRow.ChildItems Is Nothing Then
            ' With no password held in FAGlobalStore, the context's Login is started and this
            ' refresh gives up.
            If (FAGlobalStore.gsPassword Is Nothing) Then
                FAAppContext.CurrentContext.Login()
                Return (False)
            Else
                ' Replacing DataSource rebuilds the whole tree from the new root.
                Dim rootItem As IBrowserTreeItem = LoadRootItem()
                filesTreeControl.DataSource = rootItem
            End If

        End If

        If filesTreeControl.RootRow.ChildItems Is Nothing Then
            Return (False)
        End If

        ' The wait cursor covers the recursive refresh and is reset once UpdateRows has finished.
        Me.Cursor = Cursors.WaitCursor

        ' Only expanded folders are refreshed, so collapsed parts of the tree are not listed
        ' again.
        For Each aChild As IBrowserTreeItem In filesTreeControl.RootRow.ChildItems

            If aChild.VirtualTreeRow Is Nothing Then
                Continue For
            End If
            ' A collapsed folder keeps its old listing until it is refreshed another way.
            If Not aChild.VirtualTreeRow.Expanded Then
                Continue For
            End If
            If aChild.IsFolder Then
                RefreshNode(aChild, False)
            End If
        Next aChild
        ' UpdateRows(True) makes the tree fetch rows again for the refreshed items.
        TreeControl.UpdateRows(True)
        Me.Cursor = Cursors.Default
        Return (True)
    End Function

    ''' <summary>
    ''' Refreshes depth first: expanded subfolders are refreshed before the node itself. A collapsed
    ''' node refreshes only itself, and a node that is Nothing or has no row is left alone.
    ''' </summary>
    Public Overridable Function RefreshNode(ByVal aNode As IBrowserTreeItem, ByVal updateInterface As Boolean) As Boolean


        If (aNode Is Nothing) Then Return True
        If (aNode.VirtualTreeRow Is Nothing) Then Return True

        ' Only children of expanded nodes have rows to keep current, so collapsed branches are not
        ' walked.
        If (aNode.VirtualTreeRow.Expanded = True) Then

            ' Children is read before the refresh, so the recursion walks the node's previous
            ' listing.
            Dim nodes() As IBrowserTreeItem = aNode.Children

            For index As Integer = 0 To nodes.Length - 1

                Dim iterator As AlneTro.IBrowserTreeItem = nodes(index)

                If iterator IsNot Nothing Then
                    If iterator.IsFolder Then RefreshNode(iterator, updateInterface)
                End If

            Next index
        End If
        ' The node itself is refreshed last, after all of its expanded subfolders.
        aNode.Refresh(updateInterface)

    End Function

    ''' <summary>
    ''' Refreshes the selection only when it is exactly one folder and no files.
    ''' </summary>
    Public Overridable Function RefreshSelectedNode() As Boolean
        Dim iTotalFiles As Integer = 0
        Dim iTotalFolders As Integer = 0
        Dim bSameFolderSelection As Boolean
        Dim ActionItems As List(Of IBrowserTreeItem)

        ' The literal zeros fill the ByRef highlighted counts. VB passes temporary copies for
        ' them, so those counts are thrown away.
        ActionItems = GetSelectionList(Nothing, iTotalFiles, iTotalFolders, 0, 0, bSameFolderSelection, False)

        ' With more than one item, or any file, nothing is refreshed, and True is returned all the
        ' same.
        If (iTotalFolders = 1 AndAlso iTotalFiles = 0) Then

            ActionItems(0).Refresh(True)
            Update()
        End If

        Return True
    End Function

    Public Overridable Function Toolbar_Delete_Clicked() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Overridable Function Toolbar_NewFolder_Clicked() As Boolean
        Throw New NotImplementedException()
    End Function

#End Region

    ''' <summary>
    ''' Collects the selection, refuses the whole delete if any item in it is protected, then
    ''' deletes with a confirmation.
    ''' </summary>
    Public Sub DeleteSelectedItems(ByVal deleteWorker As DeleteWorkerBase)
        Dim iTotalFiles As Integer = 0
        Dim iTotalFolders As Integer = 0
        Dim bSameFolderSelection As Boolean
        Dim ActionItems As List(Of IBrowserTreeItem)

        ' "Deleting..." is used as the caption of the question about highlighted but unchecked
        ' items.
        ActionItems = GetSelectionList("Deleting...", iTotalFiles, iTotalFolders, 0, 0, bSameFolderSelection, False)

        ' One protected item stops the delete before anything is removed.
        For Each tr As IBrowserTreeItem In ActionItems
            If (tr.IsProtectedItem) Then
                MessageBox.Show("Drives or UserVolumes cannot be deleted. Please change the selection and try again!")
                Return
            End If

        Next

        ' An empty selection reaches Delete with no items. There the warning path leaves the
        ' result None, so nothing is deleted.
        Me.DeleteItems(deleteWorker, ActionItems.ToArray(), True)
    End Sub
    ''' <summary>
    ''' Hands the items to the worker and starts it. Delete returns once the background work has
    ''' started, so the lines after it run while deletion may still be going on.
    ''' </summary>
    Public Sub DeleteItems(ByVal deleteWorker As DeleteWorkerBase, ByVal itemsToDelete() As RenvaTia.Desktop.AlneTro.IBrowserTreeItem, ByVal showWarning As Boolean)

        deleteWorker.TreeItems = itemsToDelete
        ' With showWarning False, the confirmation is skipped and the delete starts at once.
        deleteWorker.Delete(showWarning)

        ' The form's copy selection is cleared when it came from this control, since it may list
        ' items being deleted.
        Dim copiedBrowserControl As FileBrowserControl = CType(Me.ParentForm, FileBrowserForm).CopiedBrowserControl()
        If ((copiedBrowserControl IsNot Nothing) AndAlso copiedBrowserControl.Equals(Me)) Then
            CType(Me.ParentForm, FileBrowserForm).ClearCopySelections()
        End If
    End Sub

#Region "Non-selection actions."

    ''' <summary>
    ''' Marks this control as the form's active browser on every click or selection change.
    ''' </summary>
    Private Sub filesTreeControl_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles filesTreeControl.Click, filesTreeControl.SelectionChanged
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        ' In the designer there is no FileBrowserForm parent to cast to, so that step is skipped
        ' there.
        If (Not DesignMode) Then
            CType(Me.ParentForm, FileBrowserForm).SetActiveBrowserControl(Me)
        End If
        Exit Sub
    End Sub

#End Region

    ''' <summary>
    ''' Public so that code which changes check states can raise the event. It also makes this the
    ''' active browser, outside the designer.
    ''' </summary>
    Public Sub OnCheckedItemsChanged(ByVal e As EventArgs)
        RaiseEvent CheckedItemsChanged(Me, e)
        If (Not DesignMode) Then
            CType(Me.ParentForm, FileBrowserForm).SetActiveBrowserControl(Me)
        End If
    End Sub

    ''' <summary>
    ''' InitializeComponent creates filesTreeControl and its columns, which the Handles clauses and
    ''' cell handlers depend on.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Helper functions"

    ''' <summary>
    ''' Searches only rows whose children are already loaded, so a path under a folder never
    ''' expanded returns Nothing. At each level it follows the child with the longest Path that is a
    ''' case-insensitive prefix of aPath. The final match uses Object.Equals, which is
    ''' case-sensitive.
    ''' </summary>
    Public Function GetTreeRowByPath(ByVal aPath As String) As Infralution.Controls.VirtualTree.Row
        Dim currentRow As Infralution.Controls.VirtualTree.Row = filesTreeControl.RootRow
        Dim foundRow As Infralution.Controls.VirtualTree.Row = Nothing
        If (aPath Is Nothing) Then
            Return (Nothing)
        End If
        ' Strings shorter than two characters, such as "/" on its own, are rejected at once.
        If (aPath.Length < 2) Then
            Return (Nothing)
        End If
        ' One trailing separator is removed. A slash always goes, so "/home/" becomes "/home". A
        ' backslash goes only when the path is longer than 3 characters, so "C:\" keeps it while
        ' "C:\Temp\" becomes "C:\Temp".
        Dim trailChar As String = Strings.Right(aPath, 1)
        If ((Not String.IsNullOrEmpty(trailChar) AndAlso trailChar.Equals("/", StringComparison.OrdinalIgnoreCase))) Then
            aPath = aPath.Substring(0, aPath.Length - 1)
        End If
        ' trailChar still holds the original last character. Since it is either "/" or "\", at
        ' most one of the two trims applies.
        If ((aPath.Length > 3 AndAlso (Not String.IsNullOrEmpty(trailChar) AndAlso trailChar.Equals("\", StringComparison.OrdinalIgnoreCase)))) Then
            aPath = aPath.Substring(0, aPath.Length - 1)
        End If
        ' Each pass compares the current row with the path and then descends one level. The loop
        ' ends on a match, on a row with unloaded children, or when no child's path is a prefix of
        ' the target.
        Do While True
            Dim treeItem As IBrowserTreeItem = currentRow.Item
            If (treeItem Is Nothing = False) Then
                If (Object.Equals(treeItem.Path, aPath)) Then
                    foundRow = currentRow
                    Exit Do
                End If
                ' Children are never loaded during a search, so the walk stops at the first folder
                ' whose listing is not loaded.
                If (treeItem.ChildrenLoaded) Then
                    Dim child As IBrowserTreeItem = Nothing
                    Dim iIndex As Integer
                    For iIndex = 0 To currentRow.ChildItems.Count - 1
                        ' The longest matching path wins, so a root such as "/" does not hide the home folder beside it.
                        If (aPath.StartsWith(CType(currentRow.ChildItems.Item(iIndex), IBrowserTreeItem).Path, StringComparison.OrdinalIgnoreCase)) AndAlso (child Is Nothing OrElse CType(currentRow.ChildItems.Item(iIndex), IBrowserTreeItem).Path.Length > child.Path.Length) Then
                            child = CType(currentRow.ChildItems.Item(iIndex), IBrowserTreeItem)
                        End If
                    Next
                    ' When no child's path is a prefix of the target, the search ends with
                    ' Nothing.
                    If (child Is Nothing = False) Then
                        currentRow = currentRow.ChildRow(child)
                    Else
                        currentRow = Nothing
                    End If
                Else
                    currentRow = Nothing
                End If
            End If
            ' The loop goes on only while there is a row to examine and nothing has been found
            ' yet.
            If (currentRow IsNot Nothing) And (foundRow Is Nothing) Then
                Continue Do
            Else
                Exit Do
            End If
        Loop


        Return (foundRow)
    End Function
#End Region

    ''' <summary>
    ''' Each toolbar hook below does nothing or returns False in this class, so toolbar commands
    ''' stay off unless a derived browser overrides them.
    ''' </summary>
    Public Overridable Sub UpdateToolbar()
    End Sub

    Public Overridable Function IsNewFolderEnabled() As Boolean
        Return False
    End Function 'IsNewFolderEnabled

    Public Overridable Function IsCopyEnabled() As Boolean
        Return False
    End Function

    Public Overridable Function IsCutEnabled() As Boolean
        Return False
    End Function

    Public Overridable Function IsPasteEnabled() As Boolean
        Return False
    End Function

    Public Overridable Function IsFaxEnabled() As Boolean
        Return False
    End Function

    Public Overridable Function IsDeleteEnabled() As Boolean
        Return False
    End Function

    Public Overridable Function IsRenameEnabled() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertiesEnabled() As Boolean
        Return False
    End Function

    Public Overridable Function IsOpenEnabled() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Handles a drop of sourceFiles onto target. All the sources are taken to be on the same side
    ''' as the first one, and the operation depends on the two sides. Local to local and remote to
    ''' remote are a copy, or a move when isCopy is False; remote to local is a download and local
    ''' to remote is an upload. The user confirms before anything starts.
    ''' </summary>
    Public Overridable Sub DragDropped(ByVal isCopy As Boolean, ByVal target As AlneTro.IBrowserTreeItem, ByVal sourceFiles() As AlneTro.IBrowserTreeItem)
        If (target Is Nothing) Then Exit Sub
        Dim sOp As String = "Copy"
        Dim arrayCount As Integer = sourceFiles.Length
        Dim strSrcFile As String = Nothing
        Dim downloadSources As List(Of DownloadFileItem) = Nothing
        Dim uploadSources As List(Of UploadFileItem) = Nothing
        ' An empty drop does nothing.
        If (arrayCount < 1) Then Exit Sub
        If (arrayCount = 1) Then
            strSrcFile = sourceFiles(0).Name
        End If

        ' Only the first source's IsLocal is checked, so the kind of operation is decided by the
        ' first item.
        If target.IsLocal Then
            If (sourceFiles(0).IsLocal) Then
                If Not isCopy Then
                    sOp = "Move"
                End If
            Else
                ' Download items are built from each source's MelratoItem, with Nothing as the
                ' second argument.
                sOp = "Download"
                downloadSources = New List(Of DownloadFileItem)()
                For Each itSrc As IBrowserTreeItem In sourceFiles
                    downloadSources.Add(New DownloadFileItem(itSrc.MelratoItem, Nothing))
                Next
                If (downloadSources.Count < 1) Then Return
            End If
        Else
            ' Upload items are built from each local source's path.
            If (sourceFiles(0).IsLocal) Then
                sOp = "Upload"
                uploadSources = New List(Of UploadFileItem)()
                For Each itSrc As IBrowserTreeItem In sourceFiles
                    uploadSources.Add(New UploadFileItem(itSrc.Path()))
                Next
                If (uploadSources.Count < 1) Then Return
            Else
                If (Not isCopy) Then
                    sOp = "Move"
                End If
            End If
        End If

        ' A single item is named in the question; several items are called "these files".
        Dim sMesage As String = Nothing
        If (strSrcFile IsNot Nothing) Then
            sMesage = "Are you sure you want to " & sOp & " " & strSrcFile & " to " & target.Path & " ?"
        Else
            sMesage = "Are you sure you want to " & sOp & " these files to " & target.Path & " ?"
        End If
        Dim aDR As DialogResult = MessageBox.Show(sMesage, "Confirm File Operation", MessageBoxButtons.YesNo)
        If (aDR <> Windows.Forms.DialogResult.Yes) Then
            Return
        End If
        ' Same-side drops go to CopyBrowserTreeItems, which is empty in this class. The
        ' local-to-local branch returns before the toolbar update at the end.
        If (target.IsLocal) Then
            If (sourceFiles(0).IsLocal) Then
                CopyBrowserTreeItems(isCopy, sourceFiles, target)
                Return
            Else
                Dim targetDir As DirectoryInfo = Nothing
                ' The DirectoryInfo constructor does not check that the folder exists. It throws
                ' only for a path it cannot parse, and that leaves targetDir as Nothing.
                Try
                    targetDir = New DirectoryInfo(target.Path())
                Catch ex As Exception
                End Try

                If (targetDir Is Nothing) Then
                    MessageBox.Show("Could not open destination folder " & target.Path() & "!")
                    Return
                End If
                ' Passing Me makes this control the owner that OperationFinished is called on.
                ' (Not isCopy) is passed for a drop that is a move.
                FAGlobalStore.DownloadFiles(downloadSources.ToArray(), targetDir, New DownloadProgressForm(), Me, False, (Not isCopy), sourceFiles)
            End If
        Else
            If (sourceFiles(0).IsLocal) Then
                ' The upload also takes this control as its owner, and it targets the drop
                ' folder's path string.
                FAGlobalStore.UploadFiles(uploadSources.ToArray, target.Path, New UploadProgressForm, Me, False, Nothing)
            Else
                CopyBrowserTreeItems(isCopy, sourceFiles, target)
            End If
        End If
        ' Reached after a download, an upload or a remote-to-remote drop, but not after a
        ' local-to-local one.
        CType(Me.ParentForm, FileBrowserForm).UpdateToolbar()

    End Sub
    ''' <summary>
    ''' The base class does nothing here, so same-side drops have no effect unless a derived browser
    ''' overrides it.
    ''' </summary>
    Public Overridable Sub CopyBrowserTreeItems(ByVal isCopy As Boolean, ByVal srcFiles() As IBrowserTreeItem, ByVal targetDir As IBrowserTreeItem)

    End Sub

    ''' <summary>
    ''' Base for delete jobs. The caller sets TreeItems and calls Delete on the UI thread; the
    ''' derived PerformDelete then runs on a BackgroundWorker and reports through ReportProgress.
    ''' Completion, or a cancel that times out, calls ReleaseOperation, which closes the dialog and
    ''' re-enables the owner form.
    ''' </summary>
    Public MustInherit Class DeleteWorkerBase

        ''' <summary>
        ''' Exposes the captured operation so that derived classes can post work to the UI thread
        ''' too.
        ''' </summary>
        Public ReadOnly Property AsyncOperation() As System.ComponentModel.AsyncOperation
            Get
                Return (_asyncOperation)
            End Get
        End Property
        ''' <summary>
        ''' CreateOperation captures the SynchronizationContext current at construction, so the
        ''' worker must be created on the UI thread for its posts to reach that thread.
        ''' </summary>
        Private _asyncOperation As System.ComponentModel.AsyncOperation = System.ComponentModel.AsyncOperationManager.CreateOperation(Nothing)

#Region "Progress Reporting Type"
        ''' <summary>
        ''' The payload that ReportProgress carries in UserState from the worker thread to
        ''' backgroundWorker_ProgressChanged.
        ''' </summary>
        Private Structure ProgressState
            Public FileText As String
            Public PathText As String
            Public TimeRemaining As TimeSpan?

            Public Sub New(ByVal aFileText As String, ByVal aPathText As String, ByVal aTimeRemaining As TimeSpan?)
                Me.FileText = aFileText
                Me.PathText = aPathText
                Me.TimeRemaining = aTimeRemaining
            End Sub
        End Structure
#End Region

#Region "Members"

        ''' <summary>
        ''' Because these are WithEvents, each new instance assigned in Delete is hooked to the
        ''' Handles methods at once, and assigning Nothing unhooks it.
        ''' </summary>
        Private WithEvents deleteProgressDialog As DeleteProgressDialog
        Private WithEvents backgroundWorker As System.ComponentModel.BackgroundWorker
#End Region


#Region "Constructors"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' This form is re-enabled by ReleaseOperation; ShowProgressDialog places the dialog over
        ''' it and disables it.
        ''' </summary>
        Public Sub New(ByVal ownerForm As System.Windows.Forms.Form)
            Me.New()
            _ownerForm = ownerForm
        End Sub
#End Region

#Region "Properties"

#Region "OwnerForm"

        ''' <summary>
        ''' May be Nothing, in which case the progress dialog is not placed over or tied to any
        ''' form.
        ''' </summary>
        Public Property OwnerForm() As System.Windows.Forms.Form
            Get
                Return Me._ownerForm
            End Get
            Set(ByVal value As System.Windows.Forms.Form)
                Me._ownerForm = value
            End Set
        End Property
        Private _ownerForm As System.Windows.Forms.Form
#End Region

#Region "ErrorString"
        ''' <summary>
        ''' Shown in a message box after the worker completes, when it is not empty.
        ''' </summary>
        Public Property ErrorString() As String
            Get
                Return Me._errorString
            End Get
            Set(ByVal value As String)
                Me._errorString = value
            End Set
        End Property
        Private _errorString As String = String.Empty

#End Region

#Region "TreeItems"
        ''' <summary>
        ''' Must be set before Delete, which reads its Length for the confirmation text.
        ''' </summary>
        Public Property TreeItems() As AlneTro.IBrowserTreeItem()
            Get
                Return Me._treeItems
            End Get
            Set(ByVal value As AlneTro.IBrowserTreeItem())
                Me._treeItems = value
            End Set
        End Property
        Private _treeItems As AlneTro.IBrowserTreeItem() = Nothing
#End Region

#End Region

#Region "Abort"
        ''' <summary>
        ''' Exists only after a cancel while the worker is running. ReleaseOperation disposes it.
        ''' </summary>
        Private abortTimer As Threading.Timer = Nothing
#End Region

#Region "Methods"

#Region "Initial entry method, and start"

        ''' <summary>
        ''' Can be called from any thread: Post runs ShowProgressDialog on the thread whose context
        ''' was captured at construction.
        ''' </summary>
        Private Sub AsyncShowProgressDialog(ByVal userState As Object)
            Me._asyncOperation.Post(New System.Threading.SendOrPostCallback(AddressOf ShowProgressDialog), Nothing)
        End Sub

        ''' <summary>
        ''' Places the dialog 50 pixels right of and below the owner's top-left corner and shows it
        ''' modeless, owned by that form. It then disables the owner until ReleaseOperation. The
        ''' dialog must already exist, as Delete creates it.
        ''' </summary>
        Private Sub ShowProgressDialog(ByVal userState As Object)
            If Not Me.OwnerForm Is Nothing Then
                Me.deleteProgressDialog.Left = Me.OwnerForm.Left + 50
                Me.deleteProgressDialog.Top = Me.OwnerForm.Top + 50
                Me.deleteProgressDialog.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                Me.deleteProgressDialog.Show(Me.OwnerForm)
                ' Disabling the owner blocks other commands while the dialog stays usable for
                ' cancelling.
                Me.OwnerForm.Enabled = False
                Application.DoEvents()
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Asks for confirmation, then shows a fresh progress dialog and starts PerformDelete in
        ''' the background, returning at once. With showWarning set and no items, the result stays
        ''' None and nothing starts.
        ''' </summary>
        Public Sub Delete(ByVal showWarning As Boolean)

            Dim dialogResult As DialogResult = System.Windows.Forms.DialogResult.None

            If (showWarning) Then
                ' One item is named in the question; several items are counted instead.
                If (Me.TreeItems.Length = 1) Then
                    dialogResult = System.Windows.Forms.MessageBox.Show(String.Format("Do you really want to delete '{0}'?", Me.TreeItems(0).Name), FAGlobalStore.ApplicationTitle, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                ElseIf (Me.TreeItems.Length > 1) Then
                    dialogResult = System.Windows.Forms.MessageBox.Show(String.Format("Do you really want to delete the selected ({0}) items?", Me.TreeItems.Length), FAGlobalStore.ApplicationTitle, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                End If
            Else
                ' Without a warning, the delete starts even when TreeItems is empty.
                dialogResult = System.Windows.Forms.DialogResult.Yes
            End If

            ' Only an explicit Yes starts the job; No, or no question at all, leaves things as
            ' they are.
            If (dialogResult = System.Windows.Forms.DialogResult.Yes) Then
                deleteProgressDialog = New DeleteProgressDialog
                deleteProgressDialog.CurrentFile = String.Empty
                deleteProgressDialog.Path = "Preparing to delete..."
                deleteProgressDialog.ProgressValue = 0
                deleteProgressDialog.TimeRemaining = String.Empty

                ' A new worker is made for each call. ReportProgress needs WorkerReportsProgress
                ' and CancelAsync needs WorkerSupportsCancellation; without them both throw
                ' InvalidOperationException.
                backgroundWorker = New System.ComponentModel.BackgroundWorker()
                backgroundWorker.WorkerReportsProgress = True
                backgroundWorker.WorkerSupportsCancellation = True
                ' The dialog is shown and painted through DoEvents before the work starts, so it
                ' is visible from the first progress report.
                deleteProgressDialog.Show()
                Application.DoEvents()
                backgroundWorker.RunWorkerAsync()
            End If
        End Sub

        ''' <summary>
        ''' Must be overridden. It runs on a pool thread, so it must reach the UI only through
        ''' ReportProgress, and it should poll CancellationPending to honour a cancel.
        ''' </summary>
        Protected Overridable Sub PerformDelete()
            Throw New NotImplementedException
        End Sub

        ''' <summary>
        ''' Runs on a pool thread. Any exception from PerformDelete is passed on as the progress
        ''' payload so that the UI thread can report it.
        ''' </summary>
        Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker.DoWork
            Try
                ' Errors here are caught and never reach RunWorkerCompleted as e.Error.
                Me.PerformDelete()
            Catch ex As Exception
                Dim worker As System.ComponentModel.BackgroundWorker = Me.backgroundWorker
                If worker Is Nothing = False Then
                    ' ReportProgress(0, ex) reaches backgroundWorker_ProgressChanged, which shows
                    ' the error instead of updating the progress.
                    worker.ReportProgress(0, ex)
                Else
                    e.Result = ex
                End If
            Finally
                ' Using sender rather than the field keeps this working after ReleaseOperation has
                ' cleared the field. Setting e.Cancel is what makes RunWorkerCompleted see the run
                ' as cancelled.
                e.Cancel = CType(sender, System.ComponentModel.BackgroundWorker).CancellationPending
            End Try
        End Sub

        Private Sub deleteProgressDialog_OperationCanceled(ByVal sender As Object, ByVal e As System.EventArgs) Handles deleteProgressDialog.OperationCanceled
            If (Not backgroundWorker Is Nothing) Then
                ' CancelAsync only raises CancellationPending, and PerformDelete has to poll it.
                ' The timer set below is one-shot (an infinite period means no repeat) and runs on a
                ' pool thread, so its callback posts to the UI thread. After 5000 ms the owner
                ' form is re-enabled whether or not the work has stopped.
                backgroundWorker.CancelAsync()

                'If the background operation does not return by five seconds, abort anyway
                abortTimer = New Threading.Timer(AddressOf AsyncAbortDialog, Nothing, 5000, Threading.Timeout.Infinite)

            Else
                ' With no worker running, the cancel releases the dialog and the owner form at
                ' once.
                Me.ReleaseOperation()
            End If
        End Sub

        ''' <summary>
        ''' The timer calls this on a pool thread, and Post moves the release onto the UI thread
        ''' that owns the dialog.
        ''' </summary>
        Private Sub AsyncAbortDialog(ByVal userState As Object)
            Me._asyncOperation.Post(New System.Threading.SendOrPostCallback(AddressOf AbortDialog), Nothing)
        End Sub

        Private Sub AbortDialog(ByVal userState As Object)
            Me.ReleaseOperation()
        End Sub

        ''' <summary>
        ''' BackgroundWorker raises this on the thread whose context was current at RunWorkerAsync,
        ''' which here is the UI thread, so the dialog can be updated directly.
        ''' </summary>
        Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged

            ' An exception payload from DoWork shows an error box and leaves the dialog's fields
            ' unchanged.
            If (TypeOf (e.UserState) Is Exception) Then
                System.Windows.Forms.MessageBox.Show("An error occurred: " & e.UserState.ToString(), FAGlobalStore.ApplicationTitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Any payload other than an Exception or a ProgressState throws on this cast.
            Dim currentState As ProgressState = CType(e.UserState, ProgressState)

            If (Not deleteProgressDialog Is Nothing) Then
                deleteProgressDialog.CurrentFile = currentState.FileText
                deleteProgressDialog.Path = currentState.PathText
                deleteProgressDialog.ProgressValue = e.ProgressPercentage
                If (currentState.TimeRemaining.HasValue) Then
                    ' Seconds are rounded to a multiple of 5: 33 / 5 = 6.6 rounds to 7, giving 35.
                    ' Seconds / 5 never ends in .5, so Math.Round's banker's rounding never
                    ' applies.
                    Dim iSec As Integer = CInt(Math.Round(currentState.TimeRemaining.Value.Seconds / 5) * 5)
                    ' Text starts at the largest nonzero unit, so 1 hour 2 minutes 33 seconds
                    ' gives "1 Hours 2 Minutes 35 Seconds remaining". With under one second left,
                    ' no branch matches and the previous text stays.
                    If (currentState.TimeRemaining.Value.Days > 0) Then

                        deleteProgressDialog.TimeRemaining = String.Format("{0} Days {1} Hours {2} Minutes {3} Seconds remaining", _
                            currentState.TimeRemaining.Value.Days, currentState.TimeRemaining.Value.Hours, currentState.TimeRemaining.Value.Minutes, iSec)
                    ElseIf (currentState.TimeRemaining.Value.Hours > 0) Then

                        deleteProgressDialog.TimeRemaining = String.Format("{0} Hours {1} Minutes {2} Seconds remaining", _
                            currentState.TimeRemaining.Value.Hours, currentState.TimeRemaining.Value.Minutes, iSec)
                    ElseIf (currentState.TimeRemaining.Value.Minutes > 0) Then
                        deleteProgressDialog.TimeRemaining = String.Format("{0} Minutes {1} Seconds remaining", _
                                 currentState.TimeRemaining.Value.Minutes, iSec)
                    ElseIf (currentState.TimeRemaining.Value.Seconds > 0) Then
                        deleteProgressDialog.TimeRemaining = String.Format("{0} Seconds remaining", _
                                 iSec)
                    End If
                Else
                    ' A report without a time clears the time text.
                    deleteProgressDialog.TimeRemaining = String.Empty
                End If
            End If


        End Sub

        ''' <summary>
        ''' Runs when the work ends, whether it finished, was cancelled or failed. The UI is
        ''' released before any error text is shown.
        ''' </summary>
        Private Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted

            ' ReleaseOperation checks each part before clearing it, so calling it after an earlier
            ' release does no harm.
            Me.ReleaseOperation()

            If (Not String.IsNullOrEmpty(Me.ErrorString)) Then
                System.Windows.Forms.MessageBox.Show(ErrorString)
            End If

        End Sub

        ''' <summary>
        ''' Re-enables the owner, stops the abort timer, closes and disposes the dialog, and
        ''' disposes the worker. Each step checks for Nothing and then clears its field, so this may
        ''' run more than once.
        ''' </summary>
        Protected Sub ReleaseOperation()
            If (Not Me.OwnerForm Is Nothing) Then
                Me.OwnerForm.Enabled = True
            End If
            If (Not abortTimer Is Nothing) Then
                abortTimer.Dispose()
                abortTimer = Nothing
            End If
            ' Close runs only while the dialog is visible, and Dispose runs either way.
            If (Not deleteProgressDialog Is Nothing) Then
                If (deleteProgressDialog.Visible) Then
                    deleteProgressDialog.Close()
                End If
                deleteProgressDialog.Dispose()
                deleteProgressDialog = Nothing
            End If
            ' Setting the WithEvents field to Nothing also unhooks its Handles methods. After a
            ' cancel that timed out, the old worker's later progress and completion events are
            ' therefore no longer handled.
            If (Not backgroundWorker Is Nothing) Then
                backgroundWorker.Dispose()
                backgroundWorker = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Called from PerformDelete on the worker thread. It does nothing once the worker has been
        ''' released, so a delete that runs past a timed-out cancel can keep calling it.
        ''' </summary>
        Protected Sub ReportProgress(ByVal fileNameText As String, ByVal pathText As String, ByVal percentComplete As Integer, ByVal timeRemaining As TimeSpan?)
            Dim worker As System.ComponentModel.BackgroundWorker = Me.backgroundWorker
            If Not worker Is Nothing Then
                worker.ReportProgress(percentComplete, New ProgressState(fileNameText, pathText, timeRemaining))
            End If
        End Sub

        ''' <summary>
        ''' The worker is released while the delete still runs only by the abort timer, which a
        ''' cancel starts, so a released operation counts as cancelled.
        ''' </summary>
        Protected ReadOnly Property CancellationPending() As Boolean
            Get
                Dim worker As System.ComponentModel.BackgroundWorker = Me.backgroundWorker
                If Not worker Is Nothing Then
                    Return worker.CancellationPending
                Else
                    Return True
                End If
            End Get
        End Property

#End Region
    End Class
End Class
