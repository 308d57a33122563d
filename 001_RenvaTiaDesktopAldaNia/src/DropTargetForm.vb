''' <summary>
''' The desktop uploader: a small window drawn from the DesktopUploader bitmaps that takes file
''' drops and hands them to FAAppContext.UploadFiles. It can be dragged anywhere, and its place is
''' kept in the "DesktopUploader location" setting. While a transfer runs it shows the progress bitmap
''' with the total progress drawn on it.
''' </summary>
Public Class DropTargetForm

    Private dragStart As Point
    Private dragging As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
        Me.Location = FAGlobalStore.SettingsStore.DesktopUploaderLocation
        ShowImage(My.Resources.DesktopUploaderGraphic, -1)

        AddHandler FAGlobalStore.ProgressReported, AddressOf FAGlobalStore_ProgressReported
        AddHandler FAGlobalStore.ProgressFinished, AddressOf FAGlobalStore_ProgressFinished
    End Sub

    ''' <summary>
    ''' Copies the image into a fresh 32bpp ARGB bitmap, which SetBitmap requires, draws the progress
    ''' bar along its bottom edge when percent is 0 or more, and shows the result.
    ''' </summary>
    Private Sub ShowImage(ByVal image As Bitmap, ByVal percent As Integer)
        Dim composed As New Bitmap(image.Width, image.Height, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(composed)
            g.DrawImage(image, 0, 0, image.Width, image.Height)
            If percent >= 0 Then
                progressBar.Value = percent
                progressBar.Size = New Size(Math.Max(1, image.Width - 12), 8)
                Using bar As New Bitmap(progressBar.Width, progressBar.Height)
                    progressBar.DrawToBitmap(bar, New Rectangle(Point.Empty, progressBar.Size))
                    g.DrawImage(bar, 6, image.Height - 14)
                End Using
            End If
        End Using

        Dim previous As Bitmap = ClipBitmap
        SetBitmap(composed, 255)
        If previous IsNot Nothing Then previous.Dispose()
    End Sub

    Private Sub FAGlobalStore_ProgressReported(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        ShowImage(My.Resources.DesktopUploaderUploadProgress, e.ProgressPercentage)
    End Sub

    Private Sub FAGlobalStore_ProgressFinished(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        ShowImage(My.Resources.DesktopUploaderGraphic, -1)
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
        MyBase.OnDragEnter(e)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
        MyBase.OnDragDrop(e)
        FAAppContext.CurrentContext.UploadFiles(e.Data)
    End Sub

    ' The window has no caption, so a left-button drag anywhere on it moves it.
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            dragging = True
            dragStart = e.Location
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If dragging Then
            Me.Location = New Point(Me.Left + e.X - dragStart.X, Me.Top + e.Y - dragStart.Y)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If dragging Then
            dragging = False
            FAGlobalStore.SettingsStore.DesktopUploaderLocation = Me.Location
        End If
    End Sub

End Class
