/*
 * Holds the settings for one Data Matrix symbol and hands them to a BarcodeRenderer to draw it as
 * bytes, onto a Graphics, as a Bitmap, into a file or into a stream. Each draw method first calls
 * prepareRenderer, which builds a new renderer and copies every setting into it. Changes to
 * properties therefore take effect on the next draw. Sizes and margins are stored in the current
 * BarcodeUnit, and the BarcodeUnit setter rescales them whenever the unit changes. The function
 * modes Reader_Programming, Macro5 and Macro6 add a prefix to the data and switch tilde processing
 * on.
 */
using BarcodeDefinitions;
using Rendering;
using System.Drawing.Imaging;
using System.IO;

namespace ObtaNex.Barcode
{
    public class DataMatrix
    {
        /// <summary>
        /// The Default* fields are public and writable. The constructor copies them, so changing
        /// one affects only instances created afterwards.
        /// </summary>
        public static string DefaultCode = "DataMatrix";

        public static bool DefaultProcessTilde = true;

        public static DataMatrixDataMode DefaultDataMode = DataMatrixDataMode.ASCII;

        public static DataMatrixFormatMode DefaultFormatMode = DataMatrixFormatMode.Format_10X10;

        public static FNC1 DefaultFNC1Mode = FNC1.FNC1_NONE;

        public static DataMatrixFunctionMode DefaultFunctionMode = DataMatrixFunctionMode.None;

        public static bool DefaultStructureAppend = false;

        public static int DefaultSymbolCount = 0;

        public static int DefaultSymbolIndex = 0;

        public static int DefaultFileId = 0;

        public static ImageFormat DefaultImageFormat = ImageFormat.Png;

        public static BarcodeUnit DefaultBarcodeUnit = BarcodeUnit.PIXEL;

        /// <summary>
        /// Like the margins and the barcode width and height, this is measured in the unit given by
        /// DefaultBarcodeUnit.
        /// </summary>
        public static float DefaultModuleSize = 3f;

        public static float DefaultLeftMargin = 0f;

        public static float DefaultRightMargin = 0f;

        public static float DefaultTopMargin = 0f;

        public static float DefaultBottomMargin = 0f;

        /// <summary>
        /// Read by convertUnits when BarcodeUnit changes, and also passed to the renderer.
        /// </summary>
        public static int DefaultResolution = 72;

        public static Rotate DefaultRotate = Rotate.Rotate0;

        public static float DefaultBarcodeWidth = 0f;

        public static float DefaultBarcodeHeight = 0f;

        /// <summary>
        /// These instance settings are read only when prepareRenderer copies them into a renderer.
        /// </summary>
        private string code;

        private DataMatrixDataMode dataMode;

        private DataMatrixFormatMode formatMode;

        private bool processTilde;

        private FNC1 fnc1Mode;

        private DataMatrixFunctionMode functionMode;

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
        
        private bool structuredAppend;

        private int symbolCount;

        private int symbolIndex;

        private int fileId;

        private ImageFormat imageFormat;

        /// <summary>
        /// Replaced by a new renderer on every prepareRenderer call, so no renderer state carries
        /// over between draws.
        /// </summary>
        private BarcodeRenderer renderer;

        public DataMatrix()
        {
            this.code = DataMatrix.DefaultCode;
            this.processTilde = DataMatrix.DefaultProcessTilde;
            this.dataMode = DataMatrix.DefaultDataMode;
            this.formatMode = DataMatrix.DefaultFormatMode;
            this.fnc1Mode = DataMatrix.DefaultFNC1Mode;
            this.functionMode = DataMatrix.DefaultFunctionMode;
            this.structuredAppend = DataMatrix.DefaultStructureAppend;
            this.symbolCount = DataMatrix.DefaultSymbolCount;
            this.symbolIndex = DataMatrix.DefaultSymbolIndex;
            this.fileId = DataMatrix.DefaultFileId;
            this.imageFormat = DataMatrix.DefaultImageFormat;
            this.barcodeUnit = DataMatrix.DefaultBarcodeUnit;
            this.moduleSize = DataMatrix.DefaultModuleSize;
            this.leftMargin = DataMatrix.DefaultLeftMargin;
            this.rightMargin = DataMatrix.DefaultRightMargin;
            this.topMargin = DataMatrix.DefaultTopMargin;
            this.bottomMargin = DataMatrix.DefaultBottomMargin;
            this.resolution = DataMatrix.DefaultResolution;
            this.rotate = DataMatrix.DefaultRotate;
            this.barcodeWidth = DataMatrix.DefaultBarcodeWidth;
            this.barcodeHeight = DataMatrix.DefaultBarcodeHeight;
            // This renderer is discarded by the first prepareRenderer call.
            this.renderer = new BarcodeRenderer();
        }

        internal void prepareRenderer()
        {
            this.renderer = new BarcodeRenderer();
            this.renderer.setType(BarcodeConstants.DATAMATRIX);
            this.renderer.setData(this.code);
            this.renderer.setProcessTilde(this.processTilde);
            this.renderer.setDataMode((int)this.dataMode);
            this.renderer.setFormatMode((int)this.formatMode);
            this.renderer.setFnc1Mode((int)this.fnc1Mode);
            // This branch must come after the plain setData and setProcessTilde calls, because it
            // overwrites them. For Code "ABC" with Macro5, the renderer receives "~m5ABC" with
            // tilde processing on, whatever ProcessTilde holds. Any other FunctionMode value
            // leaves the data as Code.
            if (this.functionMode == DataMatrixFunctionMode.Reader_Programming)
            {
                this.renderer.setProcessTilde(true);
                this.renderer.setData("~rp" + this.code);
            }
            else
            {
                if (this.functionMode == DataMatrixFunctionMode.Macro5)
                {
                    this.renderer.setProcessTilde(true);
                    this.renderer.setData("~m5" + this.code);
                }
                else
                {
                    if (this.functionMode == DataMatrixFunctionMode.Macro6)
                    {
                        this.renderer.setProcessTilde(true);
                        this.renderer.setData("~m6" + this.code);
                    }
                }
            }
            this.renderer.setStructuredAppend(this.structuredAppend);
            this.renderer.setSymbolCount(this.symbolCount);
            this.renderer.setSymbolIndex(this.symbolIndex);
            this.renderer.setFileID(this.fileId);
            // The unit and rotation enums are translated by BarcodeUtils before being passed on.
            this.renderer.setUOM(BarcodeUtils.toUom(this.barcodeUnit));
            // One moduleSize feeds both bar width and bar height, so every module gets equal width
            // and height.
            this.renderer.setBarWidth(this.moduleSize);
            this.renderer.setBarHeight(this.moduleSize);
            this.renderer.setLeftMargin(this.leftMargin);
            this.renderer.setRightMargin(this.rightMargin);
            this.renderer.setTopMargin(this.topMargin);
            this.renderer.setBottomMargin(this.bottomMargin);
            this.renderer.setResolution(this.resolution);
            this.renderer.setRotate(BarcodeUtils.toAngle(this.rotate));
            this.renderer.setBarcodeWidth(this.barcodeWidth);
            this.renderer.setBarcodeHeight(this.barcodeHeight);
        }

        /// <summary>
        /// Any exception from preparing or rendering is caught and null is returned, so callers
        /// must test for null. The bytes use the format set in the ImageFormat property.
        /// </summary>
        public byte[] drawBarcodeAsBytes()
        {
            byte[] result;
            try
            {
                MemoryStream memoryStream = new MemoryStream();
                this.drawBarcode2Stream(memoryStream);
                result = memoryStream.ToArray();
            }
            catch
            {
                result = null;
            }
            return result;
        }

        public void drawBarcodeOnGraphics(System.Drawing.Graphics graphics)
        {
            this.prepareRenderer();
            this.renderer.renderBarcode(graphics);
        }

        /// <summary>
        /// Returns the bitmap produced by the renderer; no file or stream is involved.
        /// </summary>
        public System.Drawing.Bitmap drawBarcodeOnBitmap()
        {
            this.prepareRenderer();
            return this.renderer.renderBarcode();
        }

        /// <summary>
        /// FileMode.Create truncates an existing file. The file is closed even if drawing throws.
        /// </summary>
        public void drawBarcode2ImageFile(string filename)
        {
            FileStream fileStream = File.Open(filename, FileMode.Create, FileAccess.ReadWrite);
            try
            {
                // The image format comes from the ImageFormat property, not from the file name. A
                // name ending in .jpg still gets PNG bytes under the default format.
                this.drawBarcode2Stream(fileStream);
            }
            finally
            {
                if (fileStream != null)
                {
                    fileStream.Close();
                }
            }
        }

        /// <summary>
        /// This method does not itself close or rewind the stream.
        /// </summary>
        public void drawBarcode2Stream(Stream fileStream)
        {
            this.prepareRenderer();
            this.renderer.renderBarcode(fileStream, this.imageFormat);
        }

        /// <summary>
        /// The stored value never carries a function-mode prefix; that prefix is added only to the
        /// renderer's copy.
        /// </summary>
        public string Code
        {
            get
            {
                return this.code;
            }
            set
            {
                this.code = value;
            }
        }

        /// <summary>
        /// Overridden to true at render time when FunctionMode is Reader_Programming, Macro5 or
        /// Macro6.
        /// </summary>
        public bool ProcessTilde
        {
            get
            {
                return this.processTilde;
            }
            set
            {
                this.processTilde = value;
            }
        }

        public DataMatrixDataMode DataMode
        {
            get
            {
                return this.dataMode;
            }
            set
            {
                this.dataMode = value;
            }
        }

        public DataMatrixFormatMode FormatMode
        {
            get
            {
                return this.formatMode;
            }
            set
            {
                this.formatMode = value;
            }
        }

        public FNC1 FNC1Mode
        {
            get
            {
                return this.fnc1Mode;
            }
            set
            {
                this.fnc1Mode = value;
            }
        }

        public DataMatrixFunctionMode FunctionMode
        {
            get
            {
                return this.functionMode;
            }
            set
            {
                this.functionMode = value;
            }
        }

        public bool StructuredAppend
        {
            get
            {
                return this.structuredAppend;
            }
            set
            {
                this.structuredAppend = value;
            }
        }

        /// <summary>
        /// SymbolCount, SymbolIndex and FileID reach the renderer as set, with no range check, next
        /// to StructuredAppend.
        /// </summary>
        public int SymbolCount
        {
            get
            {
                return this.symbolCount;
            }
            set
            {
                this.symbolCount = value;
            }
        }

        public int SymbolIndex
        {
            get
            {
                return this.symbolIndex;
            }
            set
            {
                this.symbolIndex = value;
            }
        }

        public int FileID
        {
            get
            {
                return this.fileId;
            }
            set
            {
                this.fileId = value;
            }
        }

        /// <summary>
        /// A real change of unit rescales the module size, margins, width and height from the old
        /// unit to the new one before the new unit is stored. The conversion uses the resolution in
        /// effect at that moment, so set Resolution first if it should count. Assigning the current
        /// unit again converts nothing.
        /// </summary>
        public BarcodeUnit BarcodeUnit
        {
            get
            {
                return this.barcodeUnit;
            }
            set
            {
                if (this.barcodeUnit != value)
                {
                    this.convertUnits(this.barcodeUnit, value);
                }
                this.barcodeUnit = value;
            }
        }

        /// <summary>
        /// No conversion happens here; the value is taken as already in the current BarcodeUnit.
        /// </summary>
        public float ModuleSize
        {
            get
            {
                return this.moduleSize;
            }
            set
            {
                this.moduleSize = value;
            }
        }

        public float LeftMargin
        {
            get
            {
                return this.leftMargin;
            }
            set
            {
                this.leftMargin = value;
            }
        }

        public float RightMargin
        {
            get
            {
                return this.rightMargin;
            }
            set
            {
                this.rightMargin = value;
            }
        }

        public float TopMargin
        {
            get
            {
                return this.topMargin;
            }
            set
            {
                this.topMargin = value;
            }
        }

        public float BottomMargin
        {
            get
            {
                return this.bottomMargin;
            }
            set
            {
                this.bottomMargin = value;
            }
        }

        /// <summary>
        /// Changing Resolution does not rescale existing sizes; it only affects later unit changes
        /// and rendering.
        /// </summary>
        public int Resolution
        {
            get
            {
                return this.resolution;
            }
            set
            {
                this.resolution = value;
            }
        }

        public Rotate Rotate
        {
            get
            {
                return this.rotate;
            }
            set
            {
                this.rotate = value;
            }
        }

        public float BarcodeWidth
        {
            get
            {
                return this.barcodeWidth;
            }
            set
            {
                this.barcodeWidth = value;
            }
        }

        public float BarcodeHeight
        {
            get
            {
                return this.barcodeHeight;
            }
            set
            {
                this.barcodeHeight = value;
            }
        }

        public ImageFormat ImageFormat
        {
            get
            {
                return this.imageFormat;
            }
            set
            {
                this.imageFormat = value;
            }
        }

        /// <summary>
        /// Every size goes through BarcodeUtils.getSize with the same units and resolution. The
        /// module size is the only call passing false as the last argument; margins, width and
        /// height pass true.
        /// </summary>
        private void convertUnits(BarcodeUnit fromUnit, BarcodeUnit toUnit)
        {
            this.moduleSize = BarcodeUtils.getSize(fromUnit, toUnit, this.moduleSize, this.resolution, false);
            this.leftMargin = BarcodeUtils.getSize(fromUnit, toUnit, this.leftMargin, this.resolution, true);
            this.rightMargin = BarcodeUtils.getSize(fromUnit, toUnit, this.rightMargin, this.resolution, true);
            this.topMargin = BarcodeUtils.getSize(fromUnit, toUnit, this.topMargin, this.resolution, true);
            this.bottomMargin = BarcodeUtils.getSize(fromUnit, toUnit, this.bottomMargin, this.resolution, true);
            this.barcodeWidth = BarcodeUtils.getSize(fromUnit, toUnit, this.barcodeWidth, this.resolution, true);
            this.barcodeHeight = BarcodeUtils.getSize(fromUnit, toUnit, this.barcodeHeight, this.resolution, true);
        }
    }
}
