''' <summary>
''' Shows a borderless window whose shape and transparency come from a 32-bit ARGB bitmap. On
''' Windows NT, CreateParams gives the window the layered style, and SetBitmap puts the bitmap into
''' a memory device context and hands it to UpdateLayeredWindow. There, each pixel's alpha, scaled
''' by the opacity argument, decides how much of the window shows. On other platforms SetBitmap
''' sizes the form to the bitmap, uses it as the background and applies the opacity to the whole
''' form, and ClipBitmap returns the last bitmap set.
''' </summary>
Public Class ClippedForm
    Inherits Form

#Region " win32 API "

    Private Class Win32Api

        Public Enum ApiBool
            ApiFalse = 0
            ApiTrue = 1
        End Enum

        ''' <summary>
        ''' pptDst, psize and pprSrc are ByRef so the structures reach the native call as pointers;
        ''' crKey has no effect here because only ULW_ALPHA is passed.
        ''' </summary>
        <Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)> _
        Public Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, _
                                                    ByVal hdcDst As IntPtr, _
                                                    ByRef pptDst As Point, _
                                                    ByRef psize As Size, _
                                                    ByVal hdcSrc As IntPtr, _
                                                    ByRef pprSrc As Point, _
                                                    ByVal crKey As Integer, _
                                                    ByRef pblend As BLENDFUNCTION, _
                                                    ByVal dwFlags As Integer) _
                                                    As ApiBool
        End Function

        <Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)> _
        Public Shared Function GetDC(ByVal hWnd As IntPtr) _
            As IntPtr
        End Function

        <Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True)> _
        Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) _
            As Integer
        End Function

        <Runtime.InteropServices.DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)> _
        Public Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) _
            As IntPtr
        End Function

        <Runtime.InteropServices.DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)> _
        Public Shared Function DeleteDC(ByVal hdc As IntPtr) _
            As ApiBool
        End Function

        <Runtime.InteropServices.DllImport("gdi32.dll", ExactSpelling:=True)> _
        Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) _
            As IntPtr
        End Function

        <Runtime.InteropServices.DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)> _
        Public Shared Function DeleteObject(ByVal hObject As IntPtr) _
            As ApiBool
        End Function

        Public Structure Point
            Public x As Integer
            Public y As Integer
            Public Sub New(ByVal x As Integer, ByVal y As Integer)
                Me.x = x
                Me.y = y
            End Sub
        End Structure

        Public Structure Size
            Public cx As Integer
            Public cy As Integer
            Public Sub New(ByVal cx As Integer, ByVal cy As Integer)
                Me.cx = cx
                Me.cy = cy
            End Sub
        End Structure

        ''' <summary>
        ''' The field order Blue, Green, Red, Alpha matches how a 32bpp ARGB pixel is laid out in
        ''' memory on little-endian machines.
        ''' </summary>
        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
        Public Structure ARGB
            Public Blue As Byte
            Public Green As Byte
            Public Red As Byte
            Public Alpha As Byte
        End Structure

        Public Const ULW_COLORKEY As Integer = &H1
        Public Const ULW_ALPHA As Integer = &H2
        Public Const ULW_OPAQUE As Integer = &H4
        Public Const WS_EX_LAYERED As Integer = &H80000
        Public Const AC_SRC_OVER As Byte = 0
        Public Const AC_SRC_ALPHA As Byte = 1

        ''' <summary>
        ''' Packed to four bytes in native field order and passed ByRef to UpdateLayeredWindow.
        ''' </summary>
        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
        Public Structure BLENDFUNCTION
            Public BlendOp As Byte
            Public BlendFlags As Byte
            Public SourceConstantAlpha As Byte
            Public AlphaFormat As Byte
        End Structure


    End Class

#End Region

    Private _clipBitmap As Bitmap
    Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
    End Sub

    Public Sub SetBitmap(ByVal bitmap As Bitmap, ByVal opacity As Byte)

        ' Per-pixel alpha needs an alpha channel, so any other format is refused before any handle
        ' is created.
        If bitmap.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Throw New ArgumentException("The passed bitmap must be 32bpp with alpha-channel")
        End If

        ' Without user32/gdi32 the bitmap is the background of a plain window its size.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            ' The 0 to 255 byte is mapped to Form.Opacity's 0 to 1 range: 255 gives 1.0, and 128
            ' gives about 0.50.
            Me.Size = bitmap.Size : Me.BackgroundImage = bitmap : Me.Opacity = opacity / 255 : _clipBitmap = bitmap
            Return
        End If

        ' The screen DC is the destination and the memory DC holds the source bitmap; each handle
        ' gained here is freed in Finally.
        Dim screenDC As IntPtr = Win32Api.GetDC(IntPtr.Zero)
        Dim memDC As IntPtr = Win32Api.CreateCompatibleDC(screenDC)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim oldBitmap As IntPtr = IntPtr.Zero

        Try
            hBitmap = bitmap.GetHbitmap(Color.FromArgb(0))
            ' The previous object is kept so it can be selected back before the bitmap is deleted.
            oldBitmap = Win32Api.SelectObject(memDC, hBitmap)

            Dim bitMapSize As New Win32Api.Size(bitmap.Width, bitmap.Height)
            Dim sourceOrigin As New Win32Api.Point(0, 0)
            ' The window keeps its current Left and Top, so SetBitmap redraws in place instead of
            ' moving the form.
            Dim formLocation As New Win32Api.Point(Left, Top)
            Dim blend As New Win32Api.BLENDFUNCTION
            blend.BlendOp = Win32Api.AC_SRC_OVER
            blend.BlendFlags = 0
            ' SourceConstantAlpha scales every pixel's alpha: with opacity 128, a pixel of alpha
            ' 200 shows at about 200*128/255, roughly 100.
            blend.SourceConstantAlpha = opacity
            ' AC_SRC_ALPHA makes UpdateLayeredWindow use the bitmap's own alpha channel as well as
            ' the constant.
            blend.AlphaFormat = Win32Api.AC_SRC_ALPHA

            Win32Api.UpdateLayeredWindow(Handle, screenDC, formLocation, bitMapSize, memDC, sourceOrigin, 0, blend, Win32Api.ULW_ALPHA)
            _clipBitmap = bitmap

        Finally
            ' The original object goes back into the memory DC before the bitmap is deleted,
            ' because a GDI object still selected into a DC should not be deleted.
            Win32Api.ReleaseDC(IntPtr.Zero, screenDC)
            If hBitmap <> IntPtr.Zero Then
                Win32Api.SelectObject(memDC, oldBitmap)
                Win32Api.DeleteObject(hBitmap)
            End If
            Win32Api.DeleteDC(memDC)

        End Try

    End Sub


    Public ReadOnly Property ClipBitmap() As Bitmap
        Get
            Return _clipBitmap
        End Get

    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim createParamsValue As CreateParams = MyBase.CreateParams

            If Not Me.DesignMode Then
                ' UpdateLayeredWindow needs this style on the window; it is left off in design
                ' mode.
                createParamsValue.ExStyle = createParamsValue.ExStyle Or Win32Api.WS_EX_LAYERED
            End If

            Return createParamsValue
        End Get

    End Property

End Class
