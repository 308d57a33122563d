namespace Infralution.RichText {
	#region Using directives

	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Drawing.Drawing2D;
	using System.Drawing.Imaging;
	using System.Drawing.Printing;
	using System.Drawing.Text;
	using System.Reflection;
	using System.Security.Policy;
	using System.Windows.Forms;
	
	#endregion

	/// <summary>
	/// This control renders a <see cref="RichTextRenderer"/> object that allows styled rich text to be efficiently 
	/// rendered.  It provides an interface similar to the windows GDI+ <see cref="StringFormat"/> object.
	/// </summary>
	public class RichTextRenderer: Component
    {
        #region Instance Data

        /// <summary>
		/// Required designer variable.
		/// </summary>
		private Container components = null;

        // underyling text host 
        unsafe private CTextHost* textHost;
        private string text;
        private Font font;
        private StringAlignment horizontalAlignment;
        private StringAlignment verticalAlignment;
        private Color textColor;

        #endregion

        #region Constructors

        /// <summary>
		/// RichTextRenderer constructor for use with visual studio designer
		/// </summary>
		public RichTextRenderer(IContainer container) : this()
		{
			///
			/// Required for Windows.Forms Class Composition Designer support
			///
			container.Add(this);
			// Registering with the container lets the designer dispose this component together
			// with its form. The standard constructor has set the defaults and created the text host.
		}

		/// <summary>
		/// Standard RichTextRenderer constructor
		/// </summary>
        unsafe public RichTextRenderer() 
		{
			InitializeComponent();
            // HorizontalAlignment and TextColor have no setters, so they keep these defaults for
            // the life of the object.
            horizontalAlignment = StringAlignment.Near;
            verticalAlignment = StringAlignment.Near;
            textColor = SystemColors.WindowText;
            
            // create the underlying text host C++ object
            textHost = CTextHost.Create();
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Calculate the natural width of the text for this renderer.
        /// </summary>
        /// <param name="graphics">the graphics object you are using to render the text</param>
        /// <remarks>
        /// This method can be used for items encapsulated by RichText to calculate the width required 
        /// to accommodate the text
        /// </remarks>
        unsafe public int GetNaturalWidth(Graphics graphics) {
            Point[] points = new Point[1];
            
            // must calculate this in device co-ordinates as document co-ordinates can be scaled
            // this approach can give slightly different results for different printers when graphics is 
            // Graphics.FromHwnd(0) but this should not tend to be the case when using Graphics.Hdc

            int width = 0;
            // The Graphics object must not be used while its HDC is held, so the HDC is released
            // in the finally block even if the native call throws. The transform below must come
            // after the release.
            IntPtr hdc = graphics.GetHdc();
            try {
                width = CTextHost.CalcNaturalWidth(textHost, (HDC__*)hdc.ToPointer());
            }
            finally {
                graphics.ReleaseHdc(hdc);
            }
            points[0] = new Point(width, 0);
            // Converts the device-pixel width from the native host back to world units.
            graphics.TransformPoints(
                CoordinateSpace.World, CoordinateSpace.Device, points);
            return points[0].X;
        }

        /// <summary>
        /// Calculates the natural height of the text for this renderer for a given width
        /// </summary>
        /// <param name="graphics">the graphics object you are using to render the text</param>
        /// <param name="width">the width of the text area required to render the text</param>
        /// <remarks>
        /// This method can be used to calculate the height of items encapsulated by RichText where the 
        /// available width is known.
        /// </remarks>
        unsafe public int GetNaturalHeight(Graphics graphics, int width) {
            Point[] points = new Point[1];
            points[0] = new Point(width, 0);
            // The caller's width is in world units, but the native host measures in device pixels,
            // so convert it first.
            graphics.TransformPoints(
                CoordinateSpace.Device, CoordinateSpace.World, points);
            int calcWidth = points[0].X;

            // must calculate this in device co-ordinates as document co-ordinates can be scaled
            // this approach can give slightly different results for different printers when graphics is 
            // Graphics.FromHwnd(0) but this should not tend to be the case when using Graphics.Hdc

            int height = 0;
            // Same rule as in GetNaturalWidth: release the HDC before calling TransformPoints on
            // the same Graphics.
            IntPtr hdc = graphics.GetHdc();
            try {
                height = CTextHost.CalcNaturalHeight(textHost, (HDC__*)hdc.ToPointer(), calcWidth);
            }
            finally {
                graphics.ReleaseHdc(hdc);
            }
            // Only the Y component matters here. X is zero so the transform contributes nothing
            // horizontally.
            points[0] = new Point(0, height);
            graphics.TransformPoints(
                CoordinateSpace.World, CoordinateSpace.Device, points);
            return points[0].Y;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Get or set the rich text string to be rendered
        /// </summary>
        /// <remarks>
        /// Text must be valid RichText otherwise it will fail to render
        /// </remarks>
        virtual unsafe public string Text {
            get { return text; }
            set {
                // Skips the native call when the string is unchanged, so repeated assignments of
                // the same text cost nothing.
                if (value != text) {
                    text = value;
                    CTextHost.SetText(textHost, value);
                }
            }
        }

        /// <summary>
        /// Get or set whether words will be wrapped at right margin if the text overflows rendering rectangle
        /// </summary>
        virtual unsafe public bool WordWrap {
            // Reads bit 10 of the native host's attribute flags directly rather than keeping a
            // managed copy, so the getter always reflects the native state.
            get { return ((textHost->attributes_ >> 10) & 1) != 0; }
            set { CTextHost.SetWordWrap(textHost, value); }
        }

        /// <summary>
        /// Get or set whether a multi-line control is desired regardless of actual RichText passed
        /// </summary>
        virtual unsafe public bool MultiLine {
            // Bit 1 of the native attribute flags holds the multi-line setting.
            get { return ((textHost->attributes_ >> 1) & 1) != 0; }
            set { CTextHost.SetMultiLine(textHost, value); }
        }

        /// <summary>
        /// Get or set the default font for this renderer.  This will be used if no font is specified for the text.
        /// Incorrect font references in RichText will cause text to stop rendering.
        /// </summary>
        virtual unsafe public Font Font {
            get {
                // The lazily created default is only stored on the managed side. It is not passed
                // to the native host through SetFont.
                if (font == null)
                    font = new Font("Arial", 10);
                return font;
            }
            set {
                // A null font is rejected so the native host is never handed a null reference.
                if (value == null)
                    throw new ArgumentNullException();
                // Font does not overload the != operator, so this compares references. A separate
                // but equal Font instance is still passed to the native host.
                if (font != value) {
                    font = value;
                    CTextHost.SetFont(textHost, value);
                }
            }
        }

        /// <summary>
        /// Get the horizonatal alignment of the text.  This is only used when word-wrap is off to position
        /// the  text within  the rectangle passed to Draw
        /// </summary>
        virtual public StringAlignment HorizontalAlignment {
            get { return horizontalAlignment; }
        }

        /// <summary>
        /// Get or set the vertical alignment of the text.  This is only used when word-wrap is off to position
        /// the text within  the rectangle passed to Draw
        /// </summary>
        virtual public StringAlignment VerticalAlignment {
            get { return verticalAlignment; }
            set { verticalAlignment = value; }
        }

        /// <summary>
        /// Get the default color used for the text if no color is specified
        /// </summary>
        virtual public Color TextColor {
            get { return textColor; }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Check that the calling assembly was an Infralution assembly.
        /// </summary>
        private void CheckCallingAssembly(Assembly assembly) {
            byte[] key = assembly.GetName().GetPublicKeyToken();
            byte[] infralutionKey = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };
            // A null token, as returned for an assembly without a strong name, or a token of the
            // wrong length is rejected here. This lets the loop below index both arrays without
            // going out of range.
            if (key == null || key.Length != infralutionKey.Length) {
                throw new UnauthorizedAccessException("This class can only be used by Infralution assemblies");
            }
            // Any single differing byte rejects the caller. Only an exact byte-for-byte match
            // passes.
            for (int i = 0, n = key.Length; i < n; i++) {
                if (key[i] != infralutionKey[i]) {
                    throw new UnauthorizedAccessException("This class can only be used by Infralution assemblies");
                }
            }
        }
        #endregion

        #region Component Designer generated code
		/// <summary>
		/// Required method for Designer support 
		/// </summary>
		private void InitializeComponent() {
			components = new Container();
		}
		#endregion

        #region Clean up support
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        unsafe protected override void Dispose( bool disposing ) {
            // The native text host is deleted only on an explicit Dispose, not on the finalizer
            // path. base.Dispose runs in the finally block so component cleanup still happens if
            // the delete throws.
            if (disposing) {
                try { CTextHost.Delete(textHost); textHost = null; }
                finally { base.Dispose( true ); }
            }
            else {
                base.Dispose(false);
            }
        }
        #endregion Clean up support
    }
}
