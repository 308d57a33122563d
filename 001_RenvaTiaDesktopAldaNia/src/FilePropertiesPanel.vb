' Fills a properties panel from one browser tree item: its name, parent folder path, size, created
' and modified times, and icon. All of the work happens once in the constructor, after
' InitializeComponent has created the controls. A Nothing item leaves every control as the
' designer set it. The close button closes the form.
Imports RenvaTia.Desktop.AlneTro
Public Class FilePropertiesPanel
    Public Sub New(ByVal item As IBrowserTreeItem)
        MyBase.New()
        Dim size As Double = 0

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        If item Is Nothing Then
            Return
        End If

        txtFileName.Text = item.Name
        ' The folder path is blank when the parent is a local or remote computer node. IIf
        ' evaluates both of its arguments, so ParentItem.Path is read in either case.
        txtFolderPath.Text = IIf(TypeOf item.ParentItem Is LocalComputerTreeItem _
            Or TypeOf item.ParentItem Is RemoteComputerTreeItem, "", item.ParentItem.Path)
        'File Size
        If item.Size Is Nothing Then
            txtSize.Text = "N/A"
        Else
            size = item.Size
            ' Zero and negative sizes both show "0 bytes".
            If size > 0 Then
                ' A unit is used only when the size exceeds it, so exactly 1024 bytes shows as
                ' "1024 bytes". 1,536,000 bytes shows "1.46 MB (1536000 bytes)".
                If size / 1024 ^ 3 > 1 Then
                    size = size / 1024 ^ 3
                    ' The "N" format follows the current culture's number format. The raw byte
                    ' count in parentheses is the unscaled item.Size.
                    txtSize.Text = String.Format("{0} GB ({1} bytes)", size.ToString("N", System.Globalization.CultureInfo.CurrentCulture), item.Size.ToString)
                ElseIf size / 1024 ^ 2 > 1 Then
                    size = size / 1024 ^ 2
                    txtSize.Text = String.Format("{0} MB ({1} bytes)", size.ToString("N", System.Globalization.CultureInfo.CurrentCulture), item.Size.ToString)
                ElseIf size / 1024 ^ 1 > 1 Then
                    size = size / 1024 ^ 1
                    txtSize.Text = String.Format("{0} KB ({1} bytes)", size.ToString("N", System.Globalization.CultureInfo.CurrentCulture), item.Size.ToString)
                Else
                    txtSize.Text = String.Format("{0} bytes", item.Size)
                End If
            Else
                txtSize.Text = "0 bytes"
            End If
        End If

        'File Create/Updated time
        If item.Created Is Nothing Then
            txtCreated.Text = ""
        Else
            txtCreated.Text = item.Created.ToString
        End If
        ' Unlike Created, an unknown modification time is marked by DateTime.MinValue, not by
        ' Nothing, and is shown as a blank field.
        If item.LastModified = DateTime.MinValue Then
            txtUpdated.Text = ""
        Else
            txtUpdated.Text = item.LastModified.ToString
        End If

        If item.Icon Is Nothing Then
            pctFileImage.Image = Nothing
        Else
            ' The icon is converted to a bitmap because the picture box takes an Image.
            pctFileImage.Image = item.Icon.ToBitmap
        End If

    End Sub

    Private Sub txtFolderPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolderPath.TextChanged

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
