''' <summary>
''' Checks how RichTextRenderer measures RTF. Its natural width grows with longer text, and its
''' natural height grows once word wrap is on at a narrow width. A renderer built with a component
''' container still measures and accepts a second Dispose. A 1×1 bitmap supplies the Graphics for
''' the measuring.
''' </summary>
Public Class RichTextRendererTests
    <Fact>
    Public Sub NaturalSize_GrowsWithWiderText_AndWithWordWrapAtANarrowWidth()
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp), renderer As New RichTextRenderer()
            renderer.MultiLine = True
            renderer.Text = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Hello\par}"
            Dim narrowWidth As Integer = renderer.GetNaturalWidth(g)
            Dim oneLineHeight As Integer = renderer.GetNaturalHeight(g, 1000)
            renderer.Text = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Hello {\b wide} world\par}"
            Assert.True(renderer.GetNaturalWidth(g) > narrowWidth)
            renderer.WordWrap = True
            ' narrowWidth is the width of "Hello" alone, so the longer text must wrap onto several
            ' lines and become taller than the one-line height measured at 1000.
            Assert.True(renderer.GetNaturalHeight(g, narrowWidth) > oneLineHeight)
        End Using
    End Sub

    <Fact>
    Public Sub DesignerConstructedRenderer_Measures_AndTakesASecondDispose()
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp), components As New Container()
            Dim renderer As New RichTextRenderer(components)
            renderer.Text = "{\rtf1 Hello\par}"
            Assert.True(renderer.GetNaturalWidth(g) > 0)
            renderer.Dispose()
            renderer.Dispose()
        End Using
    End Sub
End Class
