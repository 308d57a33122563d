// Plain stand-in for the native Windows rich-edit text host (CTextHost) and the Win32 HDC type that
// Infralution.RichText's RichTextRenderer calls. It keeps only those members: it reduces the rich
// text to plain text (paragraphs, tabs, escapes; formatting is dropped) and measures that text with
// GDI+ in the device units of the HDC it is given.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

/// <summary>The Win32 device-context handle type; used only as a pointer.</summary>
public struct HDC__ { public int unused; }

public unsafe struct CTextHost
{
    const uint TXTBIT_MULTILINE = 0x2, TXTBIT_WORDWRAP = 0x400;

    /// <summary>TXTBIT_ flags; RichTextRenderer reads bit 1 (multi-line) and bit 10 (word wrap).</summary>
    public uint attributes_;
    IntPtr state_;

    class State
    {
        public string Text = "";
        // Same default as RichTextRenderer.Font, which keeps its default on the managed side only.
        public Font Font = new Font("Arial", 10);
    }

    static State Of(CTextHost* p) { return (State)GCHandle.FromIntPtr(p->state_).Target; }

    public static CTextHost* Create()
    {
        CTextHost* p = (CTextHost*)Marshal.AllocHGlobal(sizeof(CTextHost));
        p->attributes_ = 0;
        p->state_ = GCHandle.ToIntPtr(GCHandle.Alloc(new State()));
        return p;
    }

    public static void Delete(CTextHost* p)
    {
        if (p == null) return;
        GCHandle.FromIntPtr(p->state_).Free();
        Marshal.FreeHGlobal((IntPtr)p);
    }

    public static void SetText(CTextHost* p, string text) { Of(p).Text = PlainText(text); }
    public static void SetFont(CTextHost* p, Font font) { Of(p).Font = font; }
    public static void SetWordWrap(CTextHost* p, bool on) { SetBit(p, TXTBIT_WORDWRAP, on); }
    public static void SetMultiLine(CTextHost* p, bool on) { SetBit(p, TXTBIT_MULTILINE, on); }

    static void SetBit(CTextHost* p, uint bit, bool on)
    {
        p->attributes_ = on ? p->attributes_ | bit : p->attributes_ & ~bit;
    }

    /// <summary>Width in device pixels of the widest line, without wrapping.</summary>
    public static int CalcNaturalWidth(CTextHost* p, HDC__* hdc)
    {
        return (int)Math.Ceiling(Measure(p, hdc, 0).Width);
    }

    /// <summary>Height in device pixels of the text laid out in the given width.</summary>
    public static int CalcNaturalHeight(CTextHost* p, HDC__* hdc, int width)
    {
        bool wrap = (p->attributes_ & (TXTBIT_MULTILINE | TXTBIT_WORDWRAP)) == (TXTBIT_MULTILINE | TXTBIT_WORDWRAP);
        return (int)Math.Ceiling(Measure(p, hdc, wrap ? width : 0).Height);
    }

    // A single-line host shows only the first paragraph; width 0 means no wrapping.
    static SizeF Measure(CTextHost* p, HDC__* hdc, int width)
    {
        State s = Of(p);
        string text = s.Text;
        if ((p->attributes_ & TXTBIT_MULTILINE) == 0 && text.IndexOf('\n') >= 0)
            text = text.Substring(0, text.IndexOf('\n'));
        using (Graphics g = Graphics.FromHdc((IntPtr)hdc))
        using (StringFormat format = new StringFormat(StringFormat.GenericTypographic))
        {
            format.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
            if (width <= 0) format.FormatFlags |= StringFormatFlags.NoWrap;
            if (text.Length == 0) return new SizeF(0, s.Font.GetHeight(g));
            return g.MeasureString(text, s.Font, width > 0 ? width : int.MaxValue, format);
        }
    }

    static readonly Regex Control = new Regex(@"\G\\(?:([a-z]+)(-?\d+)? ?|'([0-9a-f]{2})|(.))",
        RegexOptions.IgnoreCase | RegexOptions.Singleline);

    /// <summary>
    /// Plain text of an RTF string ("{\rtf..."): \par and \line become line breaks, \tab a tab,
    /// \'hh and \\ \{ \} their characters; other control words, and groups such as the font and
    /// colour tables or \* destinations, are dropped. Any other string is already plain text.
    /// </summary>
    static string PlainText(string rtf)
    {
        if (rtf == null) return "";
        if (!rtf.StartsWith(@"{\rtf")) return rtf;
        StringBuilder sb = new StringBuilder();
        int depth = 0, skipFrom = int.MaxValue;
        for (int i = 0; i < rtf.Length; i++)
        {
            char c = rtf[i];
            if (c == '{') depth++;
            else if (c == '}') { if (depth-- == skipFrom) skipFrom = int.MaxValue; }
            else if (c == '\r' || c == '\n') { }
            else if (c != '\\') { if (depth < skipFrom) sb.Append(c); }
            else
            {
                Match m = Control.Match(rtf, i);
                if (!m.Success) break;
                i += m.Length - 1;
                string word = m.Groups[1].Value, symbol = m.Groups[4].Value;
                if (word == "fonttbl" || word == "colortbl" || word == "stylesheet" || word == "info" || word == "pict" || symbol == "*")
                    skipFrom = Math.Min(skipFrom, depth);
                if (depth >= skipFrom) continue;
                if (word == "par" || word == "line") sb.Append('\n');
                else if (word == "tab") sb.Append('\t');
                else if (m.Groups[3].Success) sb.Append((char)Convert.ToInt32(m.Groups[3].Value, 16));
                else if (symbol == "\\" || symbol == "{" || symbol == "}") sb.Append(symbol);
                else if (symbol == "~") sb.Append(' ');
            }
        }
        // The closing \par of the last paragraph adds no line of its own.
        if (sb.Length > 0 && sb[sb.Length - 1] == '\n') sb.Length--;
        return sb.ToString();
    }
}
