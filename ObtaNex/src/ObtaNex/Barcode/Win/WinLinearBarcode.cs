/*
 * Keeps linear barcode settings in the control's own fields and draws them through a single Linear
 * instance. Each property setter stores its value and calls Invalidate, so the control is
 * repainted later. OnPaint then calls drawBarcodeOnGraphics, which copies every field into the
 * Linear instance and draws. The Save2Image overloads reuse that copy step by drawing onto a
 * throwaway one-pixel bitmap, then ask Linear to write the image to a stream or file. Linear
 * therefore holds only the settings from the most recent draw, and a setter alone never changes
 * it.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Printing;

using System.ComponentModel;
using System.ComponentModel.Design;
using ObtaNex.Barcode;
using System.Drawing.Imaging;

namespace ObtaNex.Barcode.Win
{
    /// <summary>
    /// The toolbox icon is loaded from the "logo.bmp" resource beside this type.
    /// </summary>
    [ToolboxBitmap(typeof(WinLinearBarcode), "logo.bmp")]
    public class WinLinearBarcode : UserControl
    {
        /// <summary>
        /// drawBarcodeOnGraphics copies each field from here down to the matching Linear property
        /// on every draw. A new field reaches the drawing only if a matching assignment is added
        /// there too.
        /// </summary>
        private Symbology symbology;
        private string code;
        private bool addChecksum;
        private BarcodeUnit barcodeUnit;
        private float barWidth;
        private float barHeight;
        private float leftMargin;
        private float rightMargin;
        private float topMargin;
        private float bottomMargin;
        private int resolution;
        private Rotate rotate;
        private float barcodeWidth;
        private float barcodeHeight;
        private bool displayText;
        private bool displayChecksumDigit;
        /// <summary>
        /// Only the Font reference is kept and handed to Linear on each draw. Dispose in this
        /// control forwards to the base class and does nothing with this object.
        /// </summary>
        private Font textFont;
        private float textMargin;
        private ImageFormat imageFormat;
        private string supplementCode;
        private float supplementHeight;
        private float supplementSpace;
        private float code39Spacing;
        private float barRatio;
        private bool displayStartStopChar;
        private BearerBarStyle bearerBarStyle;
        private float bearerBarWidth;
        private bool processTilde;
        private ECI eci;
        private FNC1 fnc1Mode;
        private CodabarStartStopChar codabarStartChar;
        private CodabarStartStopChar codabarStopChar;
        private float shortTallRatio;
        private int upceNumber;
        private bool compositeSymbol;
        private int segmentWidth;

        /// <summary>
        /// One Linear per control, created in the constructor and reused by every draw and save.
        /// </summary>
        Linear linear; // Provider

        /// <summary>
        /// Copies Linear's static defaults into the fields once. Changing a Linear default
        /// afterwards does not affect a control that already exists; it keeps what it read here.
        /// </summary>
        public WinLinearBarcode()
        {
            symbology = Linear.DefaultSymbology;
            code = Linear.DefaultCode;
            addChecksum = Linear.DefaultAddChecksum;
            barcodeUnit = Linear.DefaultBarcodeUnit;
            barWidth = Linear.DefaultBarWidth;
            barHeight = Linear.DefaultBarHeight;
            leftMargin = Linear.DefaultLeftMargin;
            rightMargin = Linear.DefaultRightMargin;
            topMargin = Linear.DefaultTopMargin;
            bottomMargin = Linear.DefaultBottomMargin;
            resolution = Linear.DefaultResolution;
            rotate = Linear.DefaultRotate;
            // BarcodeWidth and BarcodeHeight return these same fields, so both start at the float
            // default of 0 rather than a Linear default.
            barcodeWidth = BarcodeWidth;
            barcodeHeight = BarcodeHeight;
            displayText = Linear.DefaultDisplayText;
            displayChecksumDigit = Linear.DefaultDisplayChecksumDigit;
            textFont = Linear.DefaultTextFont;
            textMargin = Linear.DefaultTextMargin;
            imageFormat = Linear.DefaultImageFormat;
            supplementCode = Linear.DefaultSupplementCode;
            supplementHeight = Linear.DefaultSupplementHeight;
            supplementSpace = Linear.DefaultSupplementSpace;
            // Code39Spacing is carried to Linear.ElementScale at draw time.
            code39Spacing = Linear.DefaultI;
            barRatio = Linear.DefaultBarRatio;
            displayStartStopChar = Linear.DefaultDisplayStartStopChar;
            bearerBarStyle = Linear.DefaultBearerBarStyle;
            bearerBarWidth = Linear.DefaultBearerBarWidth;
            processTilde = Linear.DefaultProcessTilde;
            eci = Linear.DefaultECI;
            fnc1Mode = Linear.DefaultFNC1Mode;
            codabarStartChar = Linear.DefaultCodabarStartChar;
            codabarStopChar = Linear.DefaultCodabarStopChar;
            shortTallRatio = Linear.DefaultShortTallRatio;
            upceNumber = Linear.DefaultUPCENumber;
            compositeSymbol = Linear.DefaultCompositeSymbol;
            segmentWidth = Linear.DefaultSegmentWidth;
            // Created after the fields are set. Every draw reassigns all the listed Linear
            // properties, so the values this instance started with are replaced on the first draw.
            linear = new Linear();
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        public override void Refresh()
        {
            base.Refresh();
        }

        /// <summary>
        /// base.OnPaint is not called, so handlers attached to this control's Paint event are not
        /// raised.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            // Painting goes through the public drawing method, so every repaint copies all current
            // settings into Linear before drawing. The screen and the Linear state therefore agree
            // after each paint.
            drawBarcodeOnGraphics(e.Graphics);
        }

        /// <summary>
        /// Every setting is copied into the shared Linear instance on each call; the property
        /// setters store values and ask for a repaint.
        /// </summary>
        public void drawBarcodeOnGraphics(Graphics graphics)
        {
            // These assignments set every listed Linear property from this control. Settings
            // changed on linear directly, bypassing this control, are overwritten here on the next
            // paint.
            linear.Symbology = symbology;
            linear.Code = code;
            linear.AddChecksum = addChecksum;
            linear.BarcodeUnit = barcodeUnit;
            linear.BarWidth = barWidth;
            linear.BarHeight = barHeight;
            linear.LeftMargin = leftMargin;
            linear.RightMargin = rightMargin;
            linear.TopMargin = topMargin;
            linear.BottomMargin = bottomMargin;
            linear.Resolution = resolution;
            linear.Rotate = rotate;
            linear.BarcodeWidth = barcodeWidth;
            linear.BarcodeHeight = barcodeHeight;
            linear.DisplayText = displayText;
            linear.DisplayChecksumDigit = displayChecksumDigit;
            linear.TextFont = textFont;
            linear.TextMargin = textMargin;
            linear.Format = imageFormat;
            linear.SupplementCode = supplementCode;
            linear.SupplementHeight = supplementHeight;
            linear.SupplementSpace = supplementSpace;
            linear.ElementScale = code39Spacing;
            linear.BarRatio = barRatio;
            linear.DisplayStartStopChar = displayStartStopChar;
            linear.BearerBarStyle = bearerBarStyle;
            linear.BearerBarWidth = bearerBarWidth;
            linear.ProcessTilde = processTilde;
            linear.ECI = eci;
            linear.FNC1Mode = fnc1Mode;
            linear.CodabarStartChar = codabarStartChar;
            linear.CodabarStopChar = codabarStopChar;
            linear.ShortTallRatio = shortTallRatio;
            linear.UpceNumber = upceNumber;
            linear.CompositeSymbol = compositeSymbol;
            linear.SegmentWidth = segmentWidth;
            
			// Forces pixel units and a scale of 1 on the caller's Graphics, so sizes map to device
			// pixels whatever its earlier settings were.
			graphics.PageUnit = GraphicsUnit.Pixel;
			graphics.PageScale = 1f;
            
            // The Graphics still carries the pixel unit and scale set above when Linear draws.
            // They are not restored afterwards, so the caller's Graphics keeps them after this
            // call returns.
            linear.drawBarcodeOnGraphics(graphics);
        }
        
       	/// <summary>
       	/// Draws on a scratch bitmap first, so that drawBarcodeOnGraphics copies the current
       	/// settings into Linear.
       	/// </summary>
       	public void Save2Image(System.IO.Stream fileStream) {
			// The scratch bitmap and its Graphics are disposed when this statement ends. Only the
			// side effect matters: the current settings are now copied into linear, and the
			// one-pixel drawing is thrown away.
			using (Bitmap b = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(b)) drawBarcodeOnGraphics(g);
			// Linear writes the image using the Format copied in the step above. The stream is
			// neither closed nor rewound here, so the caller still owns it and its position.
			linear.drawBarcode2Stream(fileStream);
        }

		
		/// <summary>
		/// Same two steps as the stream overload. Opening and creating the file are left to
		/// Linear.drawBarcode2ImageFile, which receives the name unchanged.
		/// </summary>
		public void Save2Image(string filename) {
			using (Bitmap b = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(b)) drawBarcodeOnGraphics(g);
			linear.drawBarcode2ImageFile(filename);
		}

        /// <summary>
        /// Get/ Set symbology type
        /// </summary>
        [Category("Barcode Basic"), Description("Barcode symbology type")]
		public Symbology Symbology {
			get {
				return symbology;
			}
			set {
				// Invalidate only marks the control for repainting, and the drawing happens later
				// in OnPaint. Several setters called in a row are usually served by one paint
				// rather than one draw each.
				symbology = value; Invalidate();
			}
		}
		
        [Category("Barcode Basic"), Description("Barcode data value to encode. Default is 12345")]
		public string Code {
			get {
				return code;
			}
			set {
				// Any string, including null, is stored without a check. It reaches Linear.Code on
				// the next paint or save, so that is where invalid data for the chosen symbology
				// will show up.
				code = value; Invalidate();
			}
		}
		
        [Category("Barcode Basic"), Description("Whether a checksum digit applied to the end of barcode data")]
		public bool AddChecksum {
			get {
				return addChecksum;
			}
			set {
				addChecksum = value; Invalidate();
			}
		}
		
        [Category("Barcode Basic"), Description("Encoding image format")]
        public ImageFormat Format
        {
			get {
				return imageFormat;
			}
			set {
				// The format does not change what OnPaint draws on screen. Save2Image carries it
				// to linear.Format before writing, so it takes effect at save time.
				imageFormat = value; Invalidate();
			}
		}		

        /// <summary>
        /// Get/ Set BarcodeUnit property.
        /// </summary>
        [Category("Barcode Size"), Description("Unit of measure for all size related settings")]
        public BarcodeUnit BarcodeUnit
        {
			get {
				return barcodeUnit;
			}
			// Changing the unit here does not rescale BarWidth, margins or sizes already set; they
			// reach Linear as they stand.
			set {
				barcodeUnit = value; Invalidate();
			}
		}

        /// <summary>
        /// Get/ Set the barcode module width
        /// </summary>
        [Category("Barcode Size"), Description("Barcode module width")]
        public float BarWidth
        {
            get
            {
                return barWidth;
            }
            set
            {
                // Interpreted in the unit held by BarcodeUnit at draw time. Set the unit and this
                // width together, because changing the unit later does not rescale this value.
                barWidth = value; Invalidate();
            }
        }

        /// <summary>
        /// Get/ Set the barcode module height
        /// </summary>
        [Category("Barcode Size"), Description("Barcode module height")]
        public float BarHeight
        {
            get
            {
                return barHeight;
            }
            set
            {
                barHeight = value; Invalidate();
            }
        }
		
		[Category("Barcode Size"), Description("Barcode image left margin")]
		public float LeftMargin {
			get {
				return leftMargin;
			}
			set {
				leftMargin = value; Invalidate();
			}
		}

        [Category("Barcode Size"), Description("Barcode image right margin")]
        public float RightMargin
        {
			get {
				return rightMargin;
			}
			set {
				rightMargin = value; Invalidate();
			}
		}

        [Category("Barcode Size"), Description("Barcode image top margin")]
        public float TopMargin
        {
			get {
				return topMargin;
			}
			set {
				topMargin = value; Invalidate();
			}
		}

        [Category("Barcode Size"), Description("Barcode image bottom margin")]
        public float BottomMargin
        {
			get {
				return bottomMargin;
			}
			set {
				bottomMargin = value; Invalidate();
			}
		}

        [Category("Barcode Size"), Description("Barcode image resolution in dpi")]
        public int Resolution
        {
			get {
				return resolution;
			}
			set {
				// Stored as given and passed to Linear.Resolution on each draw. Nothing here uses
				// it to convert sizes when BarcodeUnit changes.
				resolution = value; Invalidate();
			}
		}

        [Category("Barcode Size"), Description("Barcode image orientation")]
        public Rotate Rotate
        {
			get
            {
				return rotate;
			}
            set
            {
				rotate = value; Invalidate();
			}
		}

        [Category("Barcode Size"), Description("Barcode image width")]
        public float BarcodeWidth
        {
			get {
				return barcodeWidth;
			}
			set {
				barcodeWidth = value; Invalidate();
			}
		}
		
		[Category("Barcode Size"), Description("Barcode image height")]
		public float BarcodeHeight {
			get {
				return barcodeHeight;
			}
			set {
				barcodeHeight = value; Invalidate();
			}
		}

        [Category("Barcode Text"), Description("Whether to display barcode data")]
        public bool DisplayText
        {
            get
            {
                return displayText;
            }
            set
            {
                displayText = value; Invalidate();
            }
        }

        [Category("Barcode Text"), Description("Whether to display barcode checksum digit")]
        public bool DisplayChecksumDigit
        {
			get {
				return displayChecksumDigit;
			}
			set {
				displayChecksumDigit = value; Invalidate();
			}
		}

        [Category("Barcode Text"), Description("Barcode data text font style")]
		public Font TextFont {
			get {
				return textFont;
			}
			set {
				// Keeps the caller's Font object rather than a copy made here. The caller's Font
				// is therefore what each later draw uses.
				textFont = value; Invalidate();
			}
		}
		
		[Category("Barcode Text"), Description("Space between barcode and barcode data text")]
		public float TextMargin {
			get {
				return textMargin;
			}
            set
            {
				textMargin = value; Invalidate();
			}
		}		

        [Category("Barcode UPC/EAN"), Description("UPC/EAN supplement data. It should be 2 or 5 digits")]
        public string SupplementCode
        {
			get {
				return supplementCode;
			}
			set {
				supplementCode = value; Invalidate();
			}
		}

        [Category("Barcode UPC/EAN"), Description("This is a multiplicator of the height of the code; The default is 0.8 (80%).")]
        public float SupplementHeight
        {
			get {
				return supplementHeight;
			}
			set {
				supplementHeight = value; Invalidate();
			}
		}

        [Category("Barcode UPC/EAN"), Description("The separation between the barcode and the supplement")]
		public float SupplementSpace {
			get {
				return supplementSpace;
			}
			set {
				supplementSpace = value; Invalidate();
			}
		}		
		
		[Category("Barcode Code39"), Description("The space between 2 characters in code 39; This a multiple of X; The default is 1")]
		public float Code39Spacing {
			get {
				return code39Spacing;
			}
			set {
				code39Spacing = value; Invalidate();
			}
		}

        /// <summary>
        /// This value goes to Linear.BarRatio for every symbology, not only Code 39 and ITF14.
        /// </summary>
        [Category("Barcode Code39"), Description("For code39 and ITF14. Wide/narrow ratio, 2.0 - 3.0 inclusive, default is 2.")]
		public float BarRatio {
			get {
				return barRatio;
			}
			set {
				// Any float is stored; the setter does not check the range given in the
				// Description attribute.
				barRatio = value; Invalidate();
			}
		}
		
		[Category("Barcode Code39"), Description("If true, display a * in the beginning and end of barcode text")]
		public bool DisplayStartStopChar {
			get {
				return displayStartStopChar;
			}
			set {
				// Stored and passed to Linear.DisplayStartStopChar on each draw. Its effect on the
				// text depends on Linear and the chosen symbology.
				displayStartStopChar = value; Invalidate();
			}
		}

        [Category("Barcode ITF14"), Description("The value of the horizontal bearer bar. Valid values are 0-10 which are a multiple of X.")]
		public BearerBarStyle BearerBarStyle {
			get {
				return bearerBarStyle;
			}
			set {
				bearerBarStyle = value; Invalidate();
			}
		}

        [Category("Barcode ITF14"), Description("The value of the vertical bearer bar. Valid values are 0-10 which are a multiple of X.")]
        public float BearerBarWidth
        {
            get
            {
				return bearerBarWidth;
			}
            set
            {
				// A float stored as given. Any range check is left to Linear after the value is
				// copied on the next draw.
				bearerBarWidth = value; Invalidate();
			}
		}

        [Category("Barcode Code128"), Description("")]
        public bool ProcessTilde
        {
			get {
				return processTilde;
			}
			set {
				processTilde = value; Invalidate();
			}
		}
		
        /// <summary>
        /// ECI, UpceNumber, CompositeSymbol and SegmentWidth carry no Category, so the property
        /// grid lists them under Misc.
        /// </summary>
        public ECI ECI
        {
			get {
				return eci;
			}
			set {
				// Passed to Linear.ECI on every draw, whichever Symbology is selected.
				eci = value; Invalidate();
			}
		}
		
        [Category("Barcode Code128"), Description("")]
        public FNC1 FNC1Mode
        {
			get {
				return fnc1Mode;
			}
			set {
				fnc1Mode = value; Invalidate();
			}
		}
		
		[Category("Barcode Codabar"), Description("Codabar start char, valids are A, B, C, D")]
		public CodabarStartStopChar CodabarStartChar {
			get {
				return codabarStartChar;
			}
			set {
				// The start and stop characters are stored independently. Nothing here requires
				// them to match, and both reach Linear on each draw.
				codabarStartChar = value; Invalidate();
			}
		}
		
		[Category("Barcode Codabar"), Description("Codabar stop char, valids are A, B, C, D")]
		public CodabarStartStopChar CodabarStopChar {
			get {
				return codabarStopChar;
			}
			set {
				codabarStopChar = value; Invalidate();
			}
		}

        [Category("Barcode Postnet Planet"), Description("Short bar vs tall bar ratio")]
        public float ShortTallRatio
        {
			get {
				return shortTallRatio;
			}
			set {
				// Copied to Linear.ShortTallRatio on every draw like the other settings, whatever
				// Symbology is selected.
				shortTallRatio = value; Invalidate();
			}
		}
		
        public int UpceNumber
        {
			get {
				return upceNumber;
			}
			set {
				// Any int is stored without a range check and copied to Linear.UpceNumber on the
				// next draw.
				upceNumber = value; Invalidate();
			}
		}
		
        public bool CompositeSymbol
        {
			get {
				return compositeSymbol;
			}
			set {
				// Only a flag passed to Linear.CompositeSymbol; no composite data is held by this
				// control.
				compositeSymbol = value; Invalidate();
			}
		}
		
		public int SegmentWidth
        {
			get {
				return segmentWidth;
			}
			set {
				// Stored as an int and copied to Linear.SegmentWidth on the next draw, unlike the
				// float size settings above.
				segmentWidth = value; Invalidate();
			}
		}
    }
}
