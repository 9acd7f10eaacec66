/*
 * Holds the settings of one PDF417 symbol, starting from the public static Default values, and
 * hands them to a BarcodeRenderer for drawing. Each draw method first calls BuildModel, which
 * replaces the renderer with a new one loaded from the current fields, so property changes take
 * effect at the next draw. Output goes to a Graphics, a Bitmap, a Stream, a file or a byte array,
 * with the file and byte forms routed through drawBarcode2Stream. Changing BarcodeUnit rescales
 * the stored lengths into the new unit using the current resolution.
 */
using System;
using System.Drawing;
using System.IO;
using System.Drawing.Imaging;

using Rendering;
using BarcodeDefinitions;

namespace ObtaNex.Barcode
{
    /// <summary>   
    /// This class is responsible for generating PDF417 barcode. It allows
    /// users to either save the barcode as an image file or show it on
    /// the screen.
    /// </summary>
    public class PDF417
    {
        /// <summary>
        /// These static values are read only by the constructor, so changing one affects instances
        /// created afterwards and not existing ones.
        /// </summary>
        public static string DefaultCode = "pdf-417";
        public static bool DefaultProcessTilde = true;
        public static PDF417DataMode DefaultDataMode = PDF417DataMode.Text;
        public static PDF417ECL DefaultECL = PDF417ECL.Level_2;
        public static int DefaultRowCount = 8;
        public static int DefaultColumnCount = 4;
        public static bool DefaultTruncated = false;
        public static PDF417FunctionMode DefaultFunctionMode = PDF417FunctionMode.None;
        public static bool DefaultMacro = false;
        public static int DefaultMacroSegmentIndex = 0;
        public static int DefaultMacroSegmentCount = 0;
        public static int DefaultMacroFileIndex = 0;
        public static ImageFormat DefaultImageFormat = ImageFormat.Png;
        public static BarcodeUnit DefaultBarcodeUnit = BarcodeUnit.PIXEL;
        public static float DefaultBarWidth = 3f;
        public static float DefaultBarRatio = 0.3333333f;
        public static float DefaultLeftMargin = 0;
        public static float DefaultRightMargin = 0;
        public static float DefaultTopMargin = 0;
        public static float DefaultBottomMargin = 0;
        public static int DefaultResolution = 72;
        public static Rotate DefaultRotate = Rotate.Rotate0;
        public static float DefaultBarcodeWidth = 0;
        public static float DefaultBarcodeHeight = 0;

        private string code;
        private bool processTilde;
        private PDF417DataMode dataMode;
        private PDF417ECL ecl;
        private int rowCount; // row count
        private int columnCount; // column count                    
        private bool truncated;                      
        private PDF417FunctionMode functionMode;
        private bool macro;
        private int macroSegmentIndex;
        private int macroSegmentCount;
        private int macroFileIndex;
        private ImageFormat imageFormat;
        private BarcodeUnit barcodeUnit;
        private float barWidth;
        private float barRatio;
        private float leftMargin;
        private float rightMargin;
        private float topMargin;
        private float bottomMargin;
        private int resolution;
        private Rotate rotate;
        private float barcodeWidth;
        private float barcodeHeight;

        private BarcodeRenderer renderer; // Provider instance

        public PDF417()
        {
            code = DefaultCode;
            processTilde = DefaultProcessTilde;
            dataMode = DefaultDataMode;
            ecl = DefaultECL;
            rowCount = DefaultRowCount;
            columnCount = DefaultColumnCount;
            truncated = DefaultTruncated;
            functionMode = DefaultFunctionMode;
            macro = DefaultMacro;
            macroSegmentIndex = DefaultMacroSegmentIndex;
            macroSegmentCount = DefaultMacroSegmentCount;
            macroFileIndex = DefaultMacroFileIndex;
            imageFormat = DefaultImageFormat;
            barcodeUnit = DefaultBarcodeUnit;
            barWidth = DefaultBarWidth;
            barRatio = DefaultBarRatio;
            leftMargin = DefaultLeftMargin;
            rightMargin = DefaultRightMargin;
            topMargin = DefaultTopMargin;
            bottomMargin = DefaultBottomMargin;
            resolution = DefaultResolution;
            rotate = DefaultRotate;
            barcodeWidth = DefaultBarcodeWidth;    
            barcodeHeight = DefaultBarcodeHeight;               
            
            // Created here so the field is set from the start, but each draw method calls
            // BuildModel first, which swaps in a new renderer before use.
            renderer = new BarcodeRenderer();
        }

        /// <summary>
        /// A new renderer per build means no setting from an earlier draw carries over; the stored
        /// fields themselves are never changed here.
        /// </summary>
        internal void BuildModel()
        {
            renderer = new BarcodeRenderer();
            renderer.setType(BarcodeConstants.PDF417);
            renderer.setData(code);
            renderer.setProcessTilde(processTilde);
            renderer.setDataMode((int)dataMode);
            renderer.setEcl((int)ecl);
            renderer.setRowCount(rowCount);
            renderer.setColumnCount(columnCount);
            renderer.setTruncated(truncated);        
            // Reader initialisation is sent by prefixing the data with ~rp and forcing tilde
            // processing on, which overrides ProcessTilde and the plain data set above; these
            // calls must come after setData and setProcessTilde or they would be overwritten. The
            // code field keeps its value without the prefix.
            if (functionMode == PDF417FunctionMode.Reader_Initialisation)
            {
                renderer.setProcessTilde(true);
                renderer.setData("~rp" + code);
            }          
            renderer.setMacro(macro);
            renderer.setMacroSegmentIndex(macroSegmentIndex);
            renderer.setMacroSegmentCount(macroSegmentCount);
            renderer.setMacroFileIndex(macroFileIndex);
            renderer.setUOM(BarcodeUtils.toUom(barcodeUnit));
            renderer.setBarWidth(barWidth); 
            // Row height is derived as barWidth / barRatio; the defaults 3 / 0.3333333 give about
            // 9, three times the bar width. A BarRatio of 0 yields infinity under float division
            // rather than an exception.
            renderer.setBarHeight(barWidth / barRatio);
            renderer.setLeftMargin(leftMargin);
            renderer.setRightMargin(rightMargin);
            renderer.setTopMargin(topMargin);
            renderer.setBottomMargin(bottomMargin);
            renderer.setResolution(resolution);
            renderer.setRotate(BarcodeUtils.toAngle(rotate));           
            renderer.setBarcodeWidth(barcodeWidth);
            renderer.setBarcodeHeight(barcodeHeight);
        }

        /// <summary>
        /// The image will be saved in a byte array.
        /// </summary>
        /// <returns>Barcode image in a byte array</returns>
        public byte[] drawBarcode2Bytes()
        {
            // Any exception during rendering is caught and reported only as a null return, so
            // callers must check for null.
            try
            {
                MemoryStream memStream = new MemoryStream();
                drawBarcode2Stream(memStream);
                return memStream.ToArray();
            }
            catch (Exception)
            {
			}
			return null;
		}
		
		/// <summary>
		/// Draw barcode on a graphics object which usually 
		/// is taken from a Control.
		/// </summary>
		public void drawBarcodeOnGraphics(System.Drawing.Graphics graphics) { 
			// Draws straight onto the caller's Graphics; Format does not apply on this path.
			BuildModel();				
			renderer.renderBarcode(graphics);
		}
		
		/// <summary>
		/// Draw barcode on a bitmap object. You will need to save it later.
		/// </summary>
		/// <returns></returns>
		public System.Drawing.Bitmap drawBarcodeOnBitmap() {
            // The Bitmap comes from the renderer without being written anywhere, so Format does
            // not apply here either.
            BuildModel();
			return renderer.renderBarcode();
		}

		/// <summary>
		/// Draw barcode into an image file
		/// </summary>
		/// <param name="filename"></param>
        public void drawBarcode2ImageFile(string filename)
        {
			// FileMode.Create makes a new file or truncates an existing one; the stream is closed
			// in finally even when drawing throws, and the exception still reaches the caller.
			FileStream fs = File.Open(filename, FileMode.Create, FileAccess.ReadWrite);			
			try {
				drawBarcode2Stream(fs);
			}
			finally {
				if (fs != null) {
					fs.Close();
				}
			}
		}

        /// <summary>
        /// The image will be saved in a stream.
        /// </summary>
        /// <param name="fileStream">Stream to save barcode image</param>
        public void drawBarcode2Stream(Stream fileStream)
        {
			// Format decides the encoding written to the stream; this method does not close the
			// stream itself.
			BuildModel();			
			renderer.renderBarcode(fileStream, imageFormat);				
		}

        public string Code
        {
			get {
				return code;
			}
            // No setter in this class checks its value; whatever is stored goes to the renderer
            // unchanged at the next draw.
            set
            {
				code = value;
			}
		}
		
		public bool ProcessTilde
        {
			get
            {
				return processTilde;
			}
            set
            {
				processTilde = value;
			}
		}
		
		public PDF417DataMode DataMode
        {
			get
            {
				return dataMode;
			}
            set
            {
				dataMode = value;
			}
		}
		
		public PDF417ECL ECL
        {
			get
            {
				return ecl;
			}
            set
            {
				ecl = value;
			}
		}
		
		public int RowCount
        {
			get {
				return rowCount;
			}
            set
            {
				rowCount = value;
			}
		}
		
		public int ColumnCount
        {
			get
            {
				return columnCount;
			}
            set
            {
				columnCount = value;
			}
		}
		
		public bool Truncated
        {
			get
            {
				return truncated;
			}
            set
            {
				truncated = value;
			}
		}
		
		/// <summary>
		/// Only Reader_Initialisation has an effect in BuildModel; every other mode leaves the data
		/// as is.
		/// </summary>
		public PDF417FunctionMode FunctionMode 
        {
			get
            {
				return functionMode;
			}
            set
            {
				functionMode = value;
			}
		}			
	
		public bool Macro
        {
			get
            {
				return macro;
			}
            set
            {
				macro = value;
			}
		}
		
		public int MacroSegmentIndex
        {
			get
            {
				return macroSegmentIndex;
			}
            set
            {
				macroSegmentIndex = value;
			}
		}
		
		public int MacroSegmentCount
        {
			get
            {
				return macroSegmentCount;
			}
            set
            {
				macroSegmentCount = value;
			}
		}
		
		public int MacroFileIndex
        {
			get
            {
				return macroFileIndex;
			}
            set
            {
				macroFileIndex = value;
			}
		}

        public ImageFormat Format
        {
			get
            {
				return imageFormat;
			}
            set
            {
				imageFormat = value;
			}
		}

        public BarcodeUnit BarcodeUnit
        {
			get
            {
				return barcodeUnit;
			}
            set
            {
                // Stored lengths are converted from the old unit before the new one is recorded,
                // since assigning first would pass the same unit twice; setting the current unit
                // again converts nothing.
                if (barcodeUnit != value)
                {
				    ConvertUnits(barcodeUnit, value);
                }
                barcodeUnit = value;
			}
		}

        public float BarRatio
        {
			get
            {
				return barRatio;
			}
            set
            {
				barRatio = value;
			}
		}

        public float BarWidth
        {
			get
            {
				return barWidth;
			}
            set
            {
				barWidth = value;
			}
		}
		
		public float LeftMargin
        {
			get
            {
				return leftMargin;
			}
            set
            {
				leftMargin = value;
			}
		}
		
		public float RightMargin
        {
			get
            {
				return rightMargin;
			}
            set
            {
				rightMargin = value;
			}
		}

        public float TopMargin
        {
			get
            {
				return topMargin;
			}
            set
            {
				topMargin = value;
			}
		}

        public float BottomMargin
        {
			get
            {
				return bottomMargin;
			}
            set {
				bottomMargin = value;
			}
		}

        /// <summary>
        /// Changing Resolution does not rescale any stored length; it is only used by later unit
        /// conversions and by the renderer.
        /// </summary>
        public int Resolution
        {
			get {
				return resolution;
			}
            set
            {
				resolution = value;
			}
		}

        public Rotate Rotate
        {
			get
            {
				return rotate;
			}
            set
            {
				rotate = value;
			}
		}

        public float BarcodeWidth
        {
			get
            {
				return barcodeWidth;
			}
            set {
				barcodeWidth = value;
			}
		}

        public float BarcodeHeight
        {
			get
            {
				return barcodeHeight;
			}
            set
            {
				barcodeHeight = value;
			}
		}

        private void ConvertUnits(BarcodeUnit fromUnit, BarcodeUnit toUnit)
        {
            // The current resolution is used, so Resolution should be set before BarcodeUnit when
            // a conversion must use another value. BarRatio is a ratio and is not converted, so
            // the derived row height keeps its proportion to the bar width.
            barWidth = BarcodeUtils.getSize(fromUnit, toUnit, barWidth, resolution, false);
            leftMargin = BarcodeUtils.getSize(fromUnit, toUnit, leftMargin, resolution, true);
            rightMargin = BarcodeUtils.getSize(fromUnit, toUnit, rightMargin, resolution, true);
            topMargin = BarcodeUtils.getSize(fromUnit, toUnit, topMargin, resolution, true);
            bottomMargin = BarcodeUtils.getSize(fromUnit, toUnit, bottomMargin, resolution, true);

            barcodeWidth = BarcodeUtils.getSize(fromUnit, toUnit, barcodeWidth, resolution, true);    
            barcodeHeight = BarcodeUtils.getSize(fromUnit, toUnit, barcodeHeight, resolution, true);              
        }       
    }
}
