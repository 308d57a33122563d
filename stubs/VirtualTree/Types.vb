' Stand-in for the commercial Infralution.Controls.VirtualTree assembly, which no registry serves:
' the rows, columns, enums and event data of the tree, with only the members that 001 and 002
' use. The control itself is VirtualTree.vb.

''' <summary>When the tree asks a row for its children.</summary>
Public Enum RowChildPolicy
    ''' <summary>As soon as the row is made; a row with none is a leaf.</summary>
    Normal = 0
    ''' <summary>When the row first expands; until then it shows an expander.</summary>
    Async
    ''' <summary>As Async.</summary>
    Always
    ''' <summary>As Normal.</summary>
    Internal
End Enum

Public Enum RowDropLocation
    None = 0
    OnRow
End Enum

' Designer settings only: the stand-in draws no tree lines, always allows extended selection,
' shows no in-place editor and always fills the width with the main column.
Public Enum LineStyle
    Solid
End Enum

Public Enum SelectionMode
    ExtendedMultiSelect
End Enum

Public Enum CellEditorDisplayMode
    CurrentCell
End Enum

Public Enum ColumnAutoSizePolicy
    Fill
End Enum

''' <summary>
''' One item shown in the tree. A row keeps its item, and stays the same object for as long as
''' the item is among its parent's children. Children are asked for when first needed.
''' </summary>
Public Class Row
    Private ReadOnly _tree As VirtualTree
    Friend ReadOnly Level As Integer
    ''' <summary>The child rows, in the order of the last GetChildren; Nothing until then.</summary>
    Friend Children As List(Of Row)
    Friend Items As IList
    Friend Policy As RowChildPolicy
    Friend Icon As Icon
    Friend ExpandedIcon As Icon
    Friend IsExpanded As Boolean
    Friend IsSelected As Boolean
    Friend Loading As Boolean

    Friend Sub New(ByVal tree As VirtualTree, ByVal parentRow As Row, ByVal item As Object)
        Me._tree = tree
        Me.ParentRow = parentRow
        Me.Item = item
        Me.Level = If(parentRow Is Nothing, 0, parentRow.Level + 1)
    End Sub

    Public ReadOnly Property Item As Object
    Public ReadOnly Property ParentRow As Row

    ''' <summary>Setting it only redraws; SelectionChanged is for the user's changes.</summary>
    Public Property Selected As Boolean
        Get
            Return Me.IsSelected
        End Get
        Set(ByVal value As Boolean)
            Me.IsSelected = value
            Me._tree.Invalidate()
        End Set
    End Property

    Public Property Expanded As Boolean
        Get
            Return Me.IsExpanded
        End Get
        Set(ByVal value As Boolean)
            Me._tree.SetExpanded(Me, value)
        End Set
    End Property

    Public Sub Expand()
        Me.Expanded = True
    End Sub

    ''' <summary>The list the last GetChildren gave (Nothing if it gave none), read now if never read.</summary>
    Public ReadOnly Property ChildItems As IList
        Get
            Me._tree.EnsureChildren(Me)
            Return Me.Items
        End Get
    End Property

    ''' <summary>The child row of the item, reading the children first if they were never read.</summary>
    Public Function ChildRow(ByVal item As Object) As Row
        Me._tree.EnsureChildren(Me)
        If Me.Children Is Nothing Then Return Nothing
        Return Me.Children.Find(Function(r) Object.Equals(r.Item, item))
    End Function

    ''' <summary>
    ''' Reads the row again: its policy and icons, with reloadChildren its child list, with
    ''' recursive the same for every loaded row below. Any thread may call it.
    ''' </summary>
    Public Sub UpdateChildren(ByVal reloadChildren As Boolean, ByVal recursive As Boolean)
        Me._tree.UpdateRow(Me, reloadChildren, recursive)
    End Sub
End Class

''' <summary>
''' A column. The tree uses Name, Caption, Width, MinWidth, Active, Sortable, SortDirection and
''' CellStyle.HorzAlignment; the other settings are kept for the designer.
''' </summary>
Public Class Column
    Inherits Component

    Private _active As Boolean = True
    Friend Tree As VirtualTree

    Public Property Name As String
    Public Property Caption As String
    Public Property DataField As String
    Public Property Width As Integer = 100
    Public Property MinWidth As Integer
    Public Property MaxAutoSizeWidth As Integer
    Public Property AutoFitWeight As Single = 1
    Public Property AutoSizePolicy As ColumnAutoSizePolicy
    Public Property Movable As Boolean = True
    Public Property Resizable As Boolean = True
    Public Property Sortable As Boolean = True
    Public Property SortDirection As ListSortDirection
    Public Property CellEditor As CellEditor
    Public ReadOnly Property CellStyle As New CellStyle

    ''' <summary>Whether the column shows; the prefix column's check boxes come and go with it.</summary>
    Public Property Active As Boolean
        Get
            Return Me._active
        End Get
        Set(ByVal value As Boolean)
            Me._active = value
            If Me.Tree IsNot Nothing Then Me.Tree.Invalidate()
        End Set
    End Property
End Class

Public Class CellStyle
    Public Property HorzAlignment As StringAlignment
    Public Property RightToLeft As RightToLeft
End Class

''' <summary>An in-place editor's settings, kept for the designer; the stand-in edits no cells in place.</summary>
Public Class CellEditor
    Inherits Component

    Public Property Control As Control
    Public Property DisplayMode As CellEditorDisplayMode
    Public Property UseCellHeight As Boolean
    Public Property UseCellWidth As Boolean
    Public Property UsesLeftRightKeys As Boolean
    Public Property UsesUpDownKeys As Boolean
    Public Property ValuePropertyName As String
End Class

Public Class ColumnList
    Inherits Collection(Of Column)

    Private ReadOnly _tree As VirtualTree

    Friend Sub New(ByVal tree As VirtualTree)
        Me._tree = tree
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Column)
        item.Tree = Me._tree
        MyBase.InsertItem(index, item)
        Me._tree.Invalidate()
    End Sub
End Class

Public Class CellEditorList
    Inherits Collection(Of CellEditor)
End Class

Public Class CellData
    Public Property Value As Object
End Class

Public Class RowData
    Public Property Icon As Icon
    Public Property ExpandedIcon As Icon
End Class

Public Class RowEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal row As Row)
        Me.Row = row
    End Sub

    Public ReadOnly Property Row As Row
End Class

Public Class GetCellDataEventArgs
    Inherits RowEventArgs

    Friend Sub New(ByVal row As Row, ByVal column As Column)
        MyBase.New(row)
        Me.Column = column
    End Sub

    Public ReadOnly Property Column As Column
    Public ReadOnly Property CellData As New CellData
End Class

Public Class GetChildPolicyEventArgs
    Inherits RowEventArgs

    Friend Sub New(ByVal row As Row)
        MyBase.New(row)
    End Sub

    Public Property ChildPolicy As RowChildPolicy
End Class

Public Class GetChildrenEventArgs
    Inherits RowEventArgs

    Friend Sub New(ByVal row As Row)
        MyBase.New(row)
    End Sub

    Public Property Children As IList
End Class

Public Class GetRowDataEventArgs
    Inherits RowEventArgs

    Friend Sub New(ByVal row As Row)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property RowData As New RowData
End Class

Public Class SetCellValueEventArgs
    Inherits RowEventArgs

    Friend Sub New(ByVal row As Row, ByVal column As Column, ByVal newValue As Object)
        MyBase.New(row)
        Me.Column = column
        Me.NewValue = newValue
    End Sub

    Public ReadOnly Property Column As Column
    Public ReadOnly Property NewValue As Object
End Class

Public Class GetRowDropEffectEventArgs
    Inherits RowEventArgs

    Friend Sub New(ByVal row As Row, ByVal data As IDataObject)
        MyBase.New(row)
        Me.Data = data
    End Sub

    Public ReadOnly Property Data As IDataObject
    Public Property DropEffect As DragDropEffects
End Class
