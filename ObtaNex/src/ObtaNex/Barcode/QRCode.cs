/*
 * Wraps the QR Code settings in per-instance fields, each seeded from a public static default when
 * the object is built. Every draw method first calls prepareRenderer, which builds a fresh
 * BarcodeRenderer from the current field values. It then renders onto a caller's Graphics, into a
 * new Bitmap, or into a stream. The byte-array and file outputs both go through the stream path.
 * Changing BarcodeUnit rescales the stored sizes, so the order in which unit-related properties
 * are set matters.
 */
using BarcodeDefinitions;
using Rendering;
using System.Drawing.Imaging;
using System.IO;

namespace ObtaNex.Barcode
{
    /// <summary>
    /// QR Code: holds the settings and copies them into a new renderer (type 103) on every draw.
    /// </summary>
    public class QRCode
    {
        /// <summary>
        /// These defaults are mutable statics read only by the instance field initializers, so
        /// changing one affects objects created afterwards but not existing ones.
        /// </summary>
        public static string DefaultCode = "QRCode";
        public static bool DefaultProcessTilde = false;
        public static QRCodeDataMode DefaultDataMode = QRCodeDataMode.Auto;
        public static QRCodeECL DefaultECL = QRCodeECL.M;
        public static int DefaultECI = 3;
        public static FNC1 DefaultFNC1Mode = FNC1.FNC1_NONE;
        public static bool DefaultStructuredAppend = false;
        public static int DefaultSymbolCount = 0;
        public static int DefaultSymbolIndex = 0;
        public static int DefaultParity = 0;
        public static QRCodeVersion DefaultVersion = QRCodeVersion.Auto;
        public static ImageFormat DefaultImageFormat = ImageFormat.Png;
        public static BarcodeUnit DefaultBarcodeUnit = BarcodeUnit.PIXEL;
        public static float DefaultModuleSize = 3f;
        public static float DefaultLeftMargin = 0f;
        public static float DefaultRightMargin = 0f;
        public static float DefaultTopMargin = 0f;
        public static float DefaultBottomMargin = 0f;
        public static int DefaultResolution = 72;
        public static Rotate DefaultRotate = Rotate.Rotate0;
        public static float DefaultBarcodeWidth = 0f;
        public static float DefaultBarcodeHeight = 0f;

        private string code = DefaultCode;
        private bool processTilde = DefaultProcessTilde;
        private QRCodeDataMode dataMode = DefaultDataMode;
        private QRCodeECL ecl = DefaultECL;
        private int eci = DefaultECI;
        private FNC1 fnc1Mode = DefaultFNC1Mode;
        private bool structuredAppend = DefaultStructuredAppend;
        private int symbolCount = DefaultSymbolCount;
        private int symbolIndex = DefaultSymbolIndex;
        private int parity = DefaultParity;
        private QRCodeVersion version = DefaultVersion;
        private ImageFormat imageFormat = DefaultImageFormat;
        private BarcodeUnit barcodeUnit = DefaultBarcodeUnit;
        private float moduleSize = DefaultModuleSize;
        private float leftMargin = DefaultLeftMargin;
        private float rightMargin = DefaultRightMargin;
        private float topMargin = DefaultTopMargin;
        private float bottomMargin = DefaultBottomMargin;
        private int resolution = DefaultResolution;
        private Rotate rotate = DefaultRotate;
        private float barcodeWidth = DefaultBarcodeWidth;
        private float barcodeHeight = DefaultBarcodeHeight;
        /// <summary>
        /// This instance is discarded by prepareRenderer before any render, so no state from an
        /// earlier draw carries into the next one.
        /// </summary>
        private BarcodeRenderer renderer = new BarcodeRenderer();

        /// <summary>
        /// Copies all settings except imageFormat, which drawBarcode2Stream passes with the render
        /// call instead. It must run before every renderBarcode call so that property changes made
        /// since the last draw take effect.
        /// </summary>
        internal void prepareRenderer()
        {
            this.renderer = new BarcodeRenderer();
            this.renderer.setType(BarcodeConstants.QRCODE);
            this.renderer.setData(this.code);
            this.renderer.setProcessTilde(this.processTilde);
            // The enum settings here and below reach the renderer only as their underlying int
            // values.
            this.renderer.setDataMode((int)this.dataMode);
            this.renderer.setEcl((int)this.ecl);
            this.renderer.setEci(this.eci);
            this.renderer.setFnc1Mode((int)this.fnc1Mode);
            this.renderer.setStructuredAppend(this.structuredAppend);
            this.renderer.setSymbolCount(this.symbolCount);
            this.renderer.setSymbolIndex(this.symbolIndex);
            this.renderer.setParity(this.parity);
            this.renderer.setVersion((int)this.version);
            // The unit and the sizes set after it are the stored values as they are. They were
            // already rescaled when BarcodeUnit last changed.
            this.renderer.setUOM(BarcodeUtils.toUom(this.barcodeUnit));
            // Modules are square: the same size goes to bar width and bar height.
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
        /// Renders with the current Format into an in-memory stream and returns its whole buffer.
        /// </summary>
        public byte[] drawBarcodeAsBytes()
        {
            try
            {
                MemoryStream memoryStream = new MemoryStream();
                this.drawBarcode2Stream(memoryStream);
                return memoryStream.ToArray();
            }
            catch
            {
                // Any exception from preparing or rendering is swallowed, so callers get null
                // instead of an error and must test for it.
                return null;
            }
        }

        /// <summary>
        /// Unlike drawBarcodeAsBytes, exceptions reach the caller here. Format is not used, because
        /// the output goes onto the supplied Graphics.
        /// </summary>
        public void drawBarcodeOnGraphics(System.Drawing.Graphics graphics)
        {
            this.prepareRenderer();
            this.renderer.renderBarcode(graphics);
        }

        /// <summary>
        /// Format is ignored here as well. The caller receives the Bitmap the renderer returns.
        /// </summary>
        public System.Drawing.Bitmap drawBarcodeOnBitmap()
        {
            this.prepareRenderer();
            return this.renderer.renderBarcode();
        }

        /// <summary>
        /// FileMode.Create truncates an existing file or creates a new one. If rendering throws,
        /// the file is still closed but can be left empty or partly written.
        /// </summary>
        public void drawBarcode2ImageFile(string filename)
        {
            FileStream fileStream = File.Open(filename, FileMode.Create, FileAccess.ReadWrite);
            try
            {
                this.drawBarcode2Stream(fileStream);
            }
            finally
            {
                fileStream.Close();
            }
        }

        /// <summary>
        /// Accepts any writable Stream despite the parameter name. The stream is neither closed nor
        /// rewound here, so the caller keeps ownership and handles its position.
        /// </summary>
        public void drawBarcode2Stream(Stream fileStream)
        {
            this.prepareRenderer();
            this.renderer.renderBarcode(fileStream, this.imageFormat);
        }

        /// <summary>
        /// These properties store values without validation. Nothing reaches the renderer until the
        /// next draw call runs prepareRenderer.
        /// </summary>
        public string Code { get { return code; } set { code = value; } }
        public bool ProcessTilde { get { return processTilde; } set { processTilde = value; } }
        public QRCodeDataMode DataMode { get { return dataMode; } set { dataMode = value; } }
        public QRCodeECL ECL { get { return ecl; } set { ecl = value; } }
        public int ECI { get { return eci; } set { eci = value; } }
        public FNC1 FNC1Mode { get { return fnc1Mode; } set { fnc1Mode = value; } }
        public bool StructuredAppend { get { return structuredAppend; } set { structuredAppend = value; } }
        public int SymbolCount { get { return symbolCount; } set { symbolCount = value; } }
        public int SymbolIndex { get { return symbolIndex; } set { symbolIndex = value; } }
        public int Parity { get { return parity; } set { parity = value; } }
        public QRCodeVersion Version { get { return version; } set { version = value; } }
        /// <summary>
        /// Format only matters for the stream, byte-array and file outputs.
        /// </summary>
        public ImageFormat Format { get { return imageFormat; } set { imageFormat = value; } }
        /// <summary>
        /// ModuleSize and the margin and size properties below are in the current BarcodeUnit.
        /// Setting BarcodeUnit later converts them, but setting them never converts the unit.
        /// </summary>
        public float ModuleSize { get { return moduleSize; } set { moduleSize = value; } }
        public float LeftMargin { get { return leftMargin; } set { leftMargin = value; } }
        public float RightMargin { get { return rightMargin; } set { rightMargin = value; } }
        public float TopMargin { get { return topMargin; } set { topMargin = value; } }
        public float BottomMargin { get { return bottomMargin; } set { bottomMargin = value; } }
        /// <summary>
        /// Changing Resolution does not rescale stored sizes. It only affects later unit
        /// conversions and the renderer.
        /// </summary>
        public int Resolution { get { return resolution; } set { resolution = value; } }
        public Rotate Rotate { get { return rotate; } set { rotate = value; } }
        public float BarcodeWidth { get { return barcodeWidth; } set { barcodeWidth = value; } }
        public float BarcodeHeight { get { return barcodeHeight; } set { barcodeHeight = value; } }

        public BarcodeUnit BarcodeUnit
        {
            get { return barcodeUnit; }
            set
            {
                // The sizes are converted from the old unit before it is replaced.
                if (barcodeUnit != value)
                {
                    // Each conversion reads the current resolution. To convert with a new
                    // resolution, set Resolution before switching units, because setting it
                    // afterwards leaves the sizes as already converted. The module size is
                    // converted with false as the last argument, while the margins and overall
                    // dimensions use true.
                    moduleSize = BarcodeUtils.getSize(barcodeUnit, value, moduleSize, resolution, false);
                    leftMargin = BarcodeUtils.getSize(barcodeUnit, value, leftMargin, resolution, true);
                    rightMargin = BarcodeUtils.getSize(barcodeUnit, value, rightMargin, resolution, true);
                    topMargin = BarcodeUtils.getSize(barcodeUnit, value, topMargin, resolution, true);
                    bottomMargin = BarcodeUtils.getSize(barcodeUnit, value, bottomMargin, resolution, true);
                    barcodeWidth = BarcodeUtils.getSize(barcodeUnit, value, barcodeWidth, resolution, true);
                    barcodeHeight = BarcodeUtils.getSize(barcodeUnit, value, barcodeHeight, resolution, true);
                }
                // Reached for equal values too, where it changes nothing and the sizes stay
                // untouched.
                barcodeUnit = value;
            }
        }
    }
}
