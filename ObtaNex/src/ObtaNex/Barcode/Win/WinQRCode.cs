using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.Drawing.Design;
using System.Diagnostics;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace ObtaNex.Barcode.Win
{
	/// <summary>
	/// This class is used for WinForm application barcode bitmap presentation
	/// </summary>
	[ToolboxBitmap(typeof (WinQRCode), "logo.bmp")]
	public class WinQRCode : UserControl
	{
		#region global fields
		private String code;
		private Boolean processTilde;
		private QRCodeDataMode dataMode;
		private QRCodeECL ecl;
		private int eci;
		private FNC1 fnc1Mode;
		private Boolean structuredAppend;
		private int symbolCount;
		private int symbolIndex;
		private int parity;
		private QRCodeVersion version;
		private ImageFormat format;
		private BarcodeUnit barcodeUnit;
		private float moduleSize;
		private float leftMargin;
		private float rightMargin;
		private float topMargin;
		private float bottomMargin;
		private int resolution;
		private Rotate rotate;
		private float barcodeWidth;
		private float barcodeHeight;
		private QRCode qrCode;
		#endregion

		/// <summary>
		/// Constructor for WinQRCode, initialize all barcode fields to deault values
		/// </summary>
		public WinQRCode()
		{
			// qrcode related properties
			code = QRCode.DefaultCode; // barcode data to be encoded
			// Every field starts from the QRCode defaults so a new control draws a symbol before
			// any property is set.
			processTilde = QRCode.DefaultProcessTilde;
			dataMode = QRCode.DefaultDataMode; // QRCode datamode
			ecl = QRCode.DefaultECL;
			eci = QRCode.DefaultECI;
			fnc1Mode = QRCode.DefaultFNC1Mode;
			structuredAppend = QRCode.DefaultStructuredAppend;
			symbolCount = QRCode.DefaultSymbolCount;
			symbolIndex = QRCode.DefaultSymbolIndex;
			parity = QRCode.DefaultParity;
			version = QRCode.DefaultVersion; //QRCode version

			// image related properties
			format = QRCode.DefaultImageFormat; //output image format

			// size related properties
			barcodeUnit = QRCode.DefaultBarcodeUnit; // barcode unit
			moduleSize = QRCode.DefaultModuleSize; // module
			leftMargin = QRCode.DefaultLeftMargin;
			rightMargin = QRCode.DefaultRightMargin;
			topMargin = QRCode.DefaultTopMargin;
			bottomMargin = QRCode.DefaultBottomMargin;
			resolution = QRCode.DefaultResolution;
			rotate = QRCode.DefaultRotate;
			barcodeWidth = QRCode.DefaultBarcodeWidth;
			barcodeHeight = QRCode.DefaultBarcodeHeight;

			// One QRCode instance is reused for painting and saving; its settings are copied from
			// the fields in OnPaint, which Save2Image runs too.
			qrCode = new QRCode();
		}

		/// <summary>
		/// Overwrite method dispose of UserControl
		/// </summary>
		/// <param name="disposing">boolean flag</param>
		protected override void Dispose(bool disposing)
		{
			base.Dispose(disposing);
		}

		/// <summary>
		/// Overwrite method onPaint of UserControl, this method is used for display barcode image
		/// onto screen
		/// </summary>
		/// <param name="e">PaintEventArgs</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			// All properties are pushed on every paint; each setter asks for a repaint.
			qrCode.Code = (code);
			qrCode.ProcessTilde = (processTilde);
			qrCode.DataMode = (dataMode);
			qrCode.ECL = (ecl);
			qrCode.ECI = (eci);
			qrCode.FNC1Mode = (fnc1Mode);
			qrCode.StructuredAppend = (structuredAppend);
			qrCode.SymbolCount = (symbolCount);
			qrCode.SymbolIndex = (symbolIndex);
			qrCode.Parity = (parity);
			qrCode.Version = (version);

			qrCode.Format = (format);

			qrCode.BarcodeUnit = (barcodeUnit);
			qrCode.ModuleSize = (moduleSize);
			qrCode.LeftMargin = (leftMargin);
			qrCode.RightMargin = (rightMargin);
			qrCode.TopMargin = (topMargin);
			qrCode.BottomMargin = (bottomMargin);
			qrCode.Resolution = (resolution);
			qrCode.Rotate = (rotate);
			qrCode.BarcodeWidth = (barcodeWidth);
			qrCode.BarcodeHeight = (barcodeHeight);

			// Drawing works in whole pixels at scale 1 regardless of the form's graphics settings.
			Graphics gp = e.Graphics;
			gp.PageUnit = GraphicsUnit.Pixel;
			gp.PageScale = 1f;
			qrCode.drawBarcodeOnGraphics(gp);
		}

		/// <summary>
		/// Create barcode image onto output stream, overwrite the method allows
		/// dynamic generation of bitmap images
		/// </summary>
		/// <param name="fileStream">output bitmap stream</param>
		public void Save2Image(Stream fileStream)
		{
			// A paint on a scratch bitmap copies the current property values into the QRCode first.
			using (Bitmap b = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(b)) OnPaint(new PaintEventArgs(g, Rectangle.Empty));
			this.qrCode.drawBarcode2Stream(fileStream);
		}

		/// <summary>
		/// Create barcode image into a target file
		/// </summary>
		/// <param name="filename">output filename</param>
		public void Save2Image(String filename)
		{
			// Same as the stream overload: the current property values are copied first.
			using (Bitmap b = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(b)) OnPaint(new PaintEventArgs(g, Rectangle.Empty));
			qrCode.drawBarcode2ImageFile(filename);
		}
		#region Properties
		/// <summary>
		/// Barcode data value to encode
		/// </summary>
		[Description("Barcode data value to encode"), Category("Barcode Basic")]
		public String Code
		{
			get { return this.code; }
			// No check; the value is read when the control next paints.
			set { this.code = value; Invalidate(); }
		}

		/// <summary>
		/// Whether process tilde
		/// </summary>
		[Description("Process tilde"), Category("Barcode Basic")]
		public bool ProcessTilde
		{
			get { return this.processTilde; }
			set { this.processTilde = value; Invalidate(); }
		}

		/// <summary>
		/// QRCode data encoding mode
		/// </summary>
		[Description("QRCode data encoding mode"), Category("Barcode Basic")]
		public QRCodeDataMode DataMode
		{
			get { return this.dataMode; }
			set { this.dataMode = value; Invalidate(); }
		}

		/// <summary>
		/// QR Code error correction level
		/// </summary>
		[Description("QRCode error correction level"), Category("Barcode Basic")]
		public QRCodeECL ECL
		{
			get { return this.ecl; }
			set { this.ecl = value; Invalidate(); }
		}

		/// <summary>
		/// QRCode extended channel interpretation
		/// </summary>
		[Description("QRCode Extended Channel Interpretations")]
		[Category("Barcode Basic")]
		public int ECI
		{
			get { return this.eci; }
			set { this.eci = value; Invalidate(); }
		}

		/// <summary>
		/// QRCode FNC1 mode
		/// </summary>
		[Category("Barcode Basic"), Description("QRCode FNC1 mode")]
		public FNC1 FNC1Mode
		{
			get { return this.fnc1Mode; }
			set { this.fnc1Mode = value; Invalidate(); }
		}

		/// <summary>
		/// whether use structure append mode
		/// </summary>
		[Category("Barcode Basic"), Description("Whether to append multi QRCode into one")]
		public bool StructureAppend
		{
			// Stored in structuredAppend and passed as QRCode.StructuredAppend though the property
			// here is named StructureAppend.
			get { return this.structuredAppend; }
			set { this.structuredAppend = value; Invalidate(); }
		}

		/// <summary>
		/// Support structure append mode to split multi qrcode into one symbol This is the 
		/// count of the symbol
		/// </summary>
		[Description("Symbol count"), Category("Barcode Basic")]
		public int SymbolCount
		{
			get { return this.symbolCount; }
			// Not checked against SymbolIndex; both go to the encoder unchanged at paint time.
			set { this.symbolCount = value; Invalidate(); }
		}

		/// <summary>
		/// Index The index of the symbol, start from 1 and should not be bigger than symbolCount
		/// </summary>
		[Description("Symbol index"), Category("Barcode Basic")]
		public int SymbolIndex
		{
			get { return this.symbolIndex; }
			set { this.symbolIndex = value; Invalidate(); }
		}

		/// <summary>
		/// Parity data(8 bits integer value), An XOR value of all data symbols
		/// </summary>
		[Category("Barcode Basic"), Description("Parity")]
		public int Parity
		{
			get { return this.parity; }
			// Kept as an int; the eight-bit range is not enforced here.
			set { this.parity = value; Invalidate(); }
		}

		/// <summary>
		/// QRCode version
		/// </summary>
		[Category("Barcode Basic"), Description("QRCode version")]
		public QRCodeVersion Version
		{
			get { return this.version; }
			set { this.version = value; Invalidate(); }
		}

		/// <summary>
		/// To specify encoding image format
		/// </summary>
		[Category("Barcode Basic"), Description("Encoding image format")]
		public ImageFormat Format
		{
			get { return this.format; }
			set { this.format = value; Invalidate(); }
		}

		/// <summary>
		/// Barcode unit
		/// </summary>
		[Category("Barcode Size"),
		 Description("Unit of measure for all size related settings")]
		public BarcodeUnit BarcodeUnit
		{
			get { return this.barcodeUnit; }
			// Applies to module size, margins and the width and height set below.
			set { this.barcodeUnit = value; Invalidate(); }
		}

		/// <summary>
		/// Set module size, the width of the narrow bar
		/// </summary>
		[Category("Barcode Size"), Description("Barcode module width")]
		public float ModuleSize
		{
			get { return this.moduleSize; }
			set { this.moduleSize = value; Invalidate(); }
		}

		/// <summary>
		/// Specify left margin
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image left margin")]
		public float LeftMargin
		{
			get { return this.leftMargin; }
			set { this.leftMargin = value; Invalidate(); }
		}

		/// <summary>
		/// Specify right margin
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image right margin")]
		public float RightMargin
		{
			get { return this.rightMargin; }
			set { this.rightMargin = value; Invalidate(); }
		}

		/// <summary>
		/// Specify top margin
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image top margin")]
		public float TopMargin
		{
			get { return this.topMargin; }
			set { this.topMargin = value; Invalidate(); }
		}

		/// <summary>
		/// Specify bottom margin
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image bottom margin")]
		public float BottomMargin
		{
			get { return this.bottomMargin; }
			set { this.bottomMargin = value; Invalidate(); }
		}

		/// <summary>
		/// Specify image resolution(dpi)
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image resolution in dpi")]
		public int Resolution
		{
			get { return this.resolution; }
			// Dots per inch used to turn non-pixel units into pixels.
			set { this.resolution = value; Invalidate(); }
		}

		/// <summary>
		/// Set barcode picture rotation
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image orientation")]
		public Rotate Rotate
		{
			get { return this.rotate; }
			set { this.rotate = value; Invalidate(); }
		}

		/// <summary>
		/// Set barcode image width
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image width")]
		public float BarcodeWidth
		{
			get { return this.barcodeWidth; }
			set { this.barcodeWidth = value; Invalidate(); }
		}

		/// <summary>
		/// Set barcode image height
		/// </summary>
		[Category("Barcode Size"), Description("Barcode image height")]
		public float BarcodeHeight
		{
			get { return this.barcodeHeight; }
			set { this.barcodeHeight = value; Invalidate(); }
		} // BarcodeHeight
		#endregion

	} // WinQRCode
} // namespace
