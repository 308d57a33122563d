// Measures a rich text (RTF, or plain text) with Infralution.RichText's RichTextRenderer.
// Usage: RichTextExample.exe <rtf-or-text> [font-name] [font-size] [wrap-width]
// Prints the natural width, and the natural height at wrap-width (word wrap on) or, without it,
// at the natural width.
using System;
using System.Drawing;
using Infralution.RichText;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length == 0)
        {
            Console.Error.WriteLine("usage: RichTextExample <rtf-or-text> [font-name] [font-size] [wrap-width]");
            return 2;
        }
        using (Bitmap bitmap = new Bitmap(1, 1))
        using (Graphics graphics = Graphics.FromImage(bitmap))
        using (RichTextRenderer renderer = new RichTextRenderer())
        {
            renderer.Font = new Font(args.Length > 1 ? args[1] : "Arial", args.Length > 2 ? float.Parse(args[2]) : 10f);
            renderer.MultiLine = true;
            renderer.WordWrap = args.Length > 3;
            renderer.Text = args[0];
            int width = renderer.GetNaturalWidth(graphics);
            int height = renderer.GetNaturalHeight(graphics, args.Length > 3 ? int.Parse(args[3]) : width);
            Console.WriteLine("width={0} height={1}", width, height);
        }
        return 0;
    }
}
