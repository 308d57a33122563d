''' <summary>
''' A header control that paints its caption at the top-left and, if space remains, a 3D horizontal
''' line from just past the caption to the right edge. Setting HeaderText, LineStyle or Spacing
''' stores the value and calls Invalidate, so OnPaint redraws with the new settings. The constructor
''' turns on double-buffered painting that also repaints on resize.
''' </summary>
Friend Class ThreeDLine
    Inherits System.Windows.Forms.UserControl


    Private m_iSpacing As Integer
    ''' <summary>
    ''' Defaults to Etched until LineStyle is set.
    ''' </summary>
    Private m_borderStyle As Windows.Forms.Border3DStyle = Windows.Forms.Border3DStyle.Etched


    <System.ComponentModel.Category("Appearance")> _
        Public Property HeaderText() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Property LineStyle() As Windows.Forms.Border3DStyle
        Get
            Return m_borderStyle
        End Get
        Set(ByVal value As Windows.Forms.Border3DStyle)
            ' An unchanged value skips the repaint; HeaderText has no such check and always
            ' invalidates.
            If value = m_borderStyle Then Exit Property
            m_borderStyle = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property Spacing() As Integer
        Get
            Return m_iSpacing
        End Get
        Set(ByVal Value As Integer)
            If Value = m_iSpacing Then Exit Property
            m_iSpacing = Value
            Invalidate()

        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim drawPoint As Point
        Dim graphicsObj As System.Drawing.Graphics
        Dim sf As StringFormat
        Dim fontObj As Font
        Dim brushObj As Brush
        Dim sz As SizeF

        graphicsObj = e.Graphics
        fontObj = Font
        brushObj = New SolidBrush(ForeColor)

        sf = StringFormat.GenericTypographic

        ' Passing Width as the layout width lets a long caption wrap, which raises the measured
        ' height.
        sz = graphicsObj.MeasureString(Text, fontObj, Width)
        graphicsObj.DrawString(Text, fontObj, brushObj, 0, 0, sf)

        ' For example, a caption 80 wide with Spacing 10 in a 200-wide control draws a line from
        ' x=90 that is 110 wide.
        If sz.Width + Spacing < Width Then
            ' The line starts Spacing pixels after the caption and runs to the right edge.
            drawPoint.X = CInt(sz.Width + Spacing)
            ' Places the line at the vertical middle of the measured caption.
            drawPoint.Y = CInt(sz.Height \ 2)
            ' Only the top side is drawn, so the height of 5 just bounds the rectangle.
            ControlPaint.DrawBorder3D(graphicsObj, drawPoint.X, drawPoint.Y, Width - drawPoint.X, 5, m_borderStyle, Border3DSide.Top)
        End If
        ' The brush is created on every paint, so it is disposed here; the font and Graphics
        ' belong to the control and event.
        brushObj.Dispose()
    End Sub

    Sub New()
        MyBase.New()
        InitializeComponent()

        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)  ' so that the border gets drawn correctly
        UpdateStyles()
    End Sub
End Class
