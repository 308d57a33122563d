<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileBrowserControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.filesTreeControl = New RenvaTia.Desktop.AldaNia.FAFileBrowserTree
        Me.colMain = New Infralution.Controls.VirtualTree.Column
        Me.checkColumn = New Infralution.Controls.VirtualTree.Column
        Me.checkEditor1 = New Infralution.Controls.VirtualTree.CellEditor
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.nameColumn = New Infralution.Controls.VirtualTree.Column
        Me.sizeColumn = New Infralution.Controls.VirtualTree.Column
        Me.typeColumn = New Infralution.Controls.VirtualTree.Column
        Me.lastModifiedColumn = New Infralution.Controls.VirtualTree.Column
        CType(Me.filesTreeControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'filesTreeControl
        '
        Me.filesTreeControl.AllowDrop = True
        Me.filesTreeControl.AllowIndividualRowResize = False
        Me.filesTreeControl.AllowRowResize = False
        Me.filesTreeControl.AllowUserPinnedColumns = False
        Me.filesTreeControl.AutoFitColumns = True
        Me.filesTreeControl.Columns.Add(Me.colMain)
        Me.filesTreeControl.Columns.Add(Me.checkColumn)
        Me.filesTreeControl.Columns.Add(Me.nameColumn)
        Me.filesTreeControl.Columns.Add(Me.sizeColumn)
        Me.filesTreeControl.Columns.Add(Me.typeColumn)
        Me.filesTreeControl.Columns.Add(Me.lastModifiedColumn)
        Me.filesTreeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filesTreeControl.Editors.Add(Me.checkEditor1)
        Me.filesTreeControl.LineStyle = Infralution.Controls.VirtualTree.LineStyle.Solid
        Me.filesTreeControl.Location = New System.Drawing.Point(0, 0)
        Me.filesTreeControl.MainColumn = Me.nameColumn
        Me.filesTreeControl.Name = "filesTreeControl"
        Me.filesTreeControl.PrefixColumn = Me.checkColumn
        Me.filesTreeControl.SelectionMode = Infralution.Controls.VirtualTree.SelectionMode.ExtendedMultiSelect
        Me.filesTreeControl.ShowRootRow = False
        Me.filesTreeControl.Size = New System.Drawing.Size(429, 260)
        Me.filesTreeControl.TabIndex = 1
        '
        'colMain
        '
        Me.colMain.Caption = ""
        Me.colMain.DataField = "__MAIN__"
        Me.colMain.MaxAutoSizeWidth = 5
        Me.colMain.MinWidth = 5
        Me.colMain.Movable = False
        Me.colMain.Name = "colMain"
        Me.colMain.Width = 5
        '
        'checkColumn
        '
        Me.checkColumn.Active = False
        Me.checkColumn.Caption = Nothing
        Me.checkColumn.CellEditor = Me.checkEditor1
        Me.checkColumn.Movable = False
        Me.checkColumn.Name = "checkColumn"
        Me.checkColumn.Resizable = False
        Me.checkColumn.Sortable = False
        Me.checkColumn.Width = 18
        '
        'checkEditor1
        '
        Me.checkEditor1.Control = Me.CheckBox1
        Me.checkEditor1.DisplayMode = Infralution.Controls.VirtualTree.CellEditorDisplayMode.CurrentCell
        Me.checkEditor1.UseCellHeight = False
        Me.checkEditor1.UseCellWidth = False
        Me.checkEditor1.UsesLeftRightKeys = False
        Me.checkEditor1.UsesUpDownKeys = False
        Me.checkEditor1.ValuePropertyName = "CheckState"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(0, 0)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(13, 13)
        Me.CheckBox1.TabIndex = 0
        '
        'nameColumn
        '
        Me.nameColumn.AutoFitWeight = 2.0!
        Me.nameColumn.AutoSizePolicy = Infralution.Controls.VirtualTree.ColumnAutoSizePolicy.Fill
        Me.nameColumn.Caption = "Name"
        Me.nameColumn.MaxAutoSizeWidth = 500
        Me.nameColumn.MinWidth = 150
        Me.nameColumn.Movable = False
        Me.nameColumn.Name = "nameColumn"
        Me.nameColumn.Width = 150
        '
        'sizeColumn
        '
        Me.sizeColumn.Caption = "Size"
        Me.sizeColumn.CellStyle.HorzAlignment = System.Drawing.StringAlignment.Far
        Me.sizeColumn.CellStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sizeColumn.Movable = False
        Me.sizeColumn.Name = "sizeColumn"
        Me.sizeColumn.Resizable = False
        Me.sizeColumn.Width = 70
        '
        'typeColumn
        '
        Me.typeColumn.Caption = "Type"
        Me.typeColumn.Movable = False
        Me.typeColumn.Name = "typeColumn"
        Me.typeColumn.Resizable = False
        Me.typeColumn.Width = 70
        '
        'lastModifiedColumn
        '
        Me.lastModifiedColumn.Caption = "Modified"
        Me.lastModifiedColumn.Movable = False
        Me.lastModifiedColumn.Name = "lastModifiedColumn"
        Me.lastModifiedColumn.Resizable = False
        Me.lastModifiedColumn.Width = 130
        '
        'FileBrowserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.filesTreeControl)
        Me.Name = "FileBrowserControl"
        Me.Size = New System.Drawing.Size(429, 260)
        CType(Me.filesTreeControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents nameColumn As Infralution.Controls.VirtualTree.Column
    Friend WithEvents sizeColumn As Infralution.Controls.VirtualTree.Column
    Friend WithEvents typeColumn As Infralution.Controls.VirtualTree.Column
    Friend WithEvents lastModifiedColumn As Infralution.Controls.VirtualTree.Column
    Friend WithEvents checkColumn As Infralution.Controls.VirtualTree.Column
    Friend WithEvents checkEditor1 As Infralution.Controls.VirtualTree.CellEditor
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents colMain As Infralution.Controls.VirtualTree.Column
    Private WithEvents filesTreeControl As RenvaTia.Desktop.AldaNia.FAFileBrowserTree
End Class
