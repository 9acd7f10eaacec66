/*
 * Wraps a barcode renderer for Micro QR Code output: the object holds the symbol settings as plain
 * fields, and each draw method first calls ApplySettings, which builds a new renderer and copies
 * every setting into it, then renders to a Graphics, a Bitmap, a stream or a file. The byte-array
 * and file paths both go through drawBarcode2Stream. Changing BarcodeUnit rescales the module
 * size, margins and barcode size into the new unit using the current resolution. Public static
 * defaults seed each new instance, and the pixel-size getters read the renderer of the most recent
 * draw.
 */
using BarcodeDefinitions;
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace ObtaNex.Barcode
{
    public class MicroQRCode
    {
        #region Member variables

        private string data;
        private bool processTilde;
        private QRCodeDataMode dataMode;
        private MicroQRCodeVersion version;
        private ImageFormat imageFormat;
        /// <summary>
        /// Unit for moduleSize, the four margins, barcodeWidth and barcodeHeight; the BarcodeUnit
        /// setter converts all seven when the unit changes.
        /// </summary>
        private BarcodeUnit uom;
        private float moduleSize;
        private float leftMargin, rightMargin, topMargin, bottomMargin;
        /// <summary>
        /// Dots per inch, passed to the renderer and used as the scale in every unit conversion.
        /// </summary>
        private int resolution;
        private Rotate rotate;
        private float barcodeWidth, barcodeHeight;

        /// <summary>
        /// Replaced on every ApplySettings call, so after a draw it holds that draw's settings and
        /// the size getters read from it.
        /// </summary>
        private Rendering.BarcodeRenderer renderer;

        #endregion


        /// <summary>
        /// Constructor
        /// </summary>
        public MicroQRCode()
        {
            // Value reset
            this.data = DefaultData;
            this.processTilde = DefaultProcessTilde;
            this.dataMode = DefaultDataMode;
            this.version = DefaultVersion;
            this.imageFormat = DefaultImageFormat;
            this.uom = DefaultUOM;
            this.moduleSize = DefaultX;
            this.leftMargin = DefaultLeftMargin;
            this.rightMargin = DefaultRightMargin;
            this.topMargin = DefaultTopMargin;
            this.bottomMargin = DefaultBottomMargin;
            this.resolution = DefaultResolution;
            this.rotate = DefaultRotate;
            this.barcodeWidth = DefaultBarcodeWidth;
            this.barcodeHeight = DefaultBarcodeHeight;

            // Created here so renderer is not null if a size getter is called before any draw.
            renderer = new Rendering.BarcodeRenderer();
        }


        #region 'Methods'

        /// <summary>
        /// Each draw method calls this first, so property changes are picked up at the next draw; a
        /// fresh renderer is built so nothing set on the previous one carries over.
        /// </summary>
        internal void ApplySettings()
        {
            renderer = new Rendering.BarcodeRenderer();
            renderer.setType(BarcodeConstants.MICROQRCODE);
            renderer.setData(data);
            renderer.setProcessTilde(processTilde);
            renderer.setDataMode((int)dataMode);
            renderer.setVersion((int)version);
            // The unit and rotation enums are mapped to the renderer's own values by BarcodeUtils.
            renderer.setUOM(BarcodeUtils.toUom(uom));
            // Both module dimensions come from moduleSize, so modules are square.
            renderer.setBarWidth(moduleSize);
            renderer.setBarHeight(moduleSize);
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
        /// Renders into memory through drawBarcode2Stream in the Format image format; any exception
        /// during rendering is caught and the method returns null instead of throwing.
        /// </summary>
        public byte[] drawBarcodeAsBytes()
        {
            try
            {
                System.IO.MemoryStream ms = new System.IO.MemoryStream();
                drawBarcode2Stream(ms);
                return ms.ToArray();
            }
            catch 
            { 
                return null; 
            }
        }

        /// <summary>
        /// Draw the barcode on the specified graphics
        /// </summary>
        /// <param name="graphics"></param>
        public void drawBarcodeOnGraphics(Graphics graphics)
        {
            // ApplySettings must come first, or the renderer would still carry the settings of the
            // previous draw.
            ApplySettings();
            renderer.renderBarcode(graphics);
        }

        public Bitmap drawBarcodeOnBitmap()
        {
            ApplySettings();
            return renderer.renderBarcode();
        }

        /// <summary>
        /// FileMode.Create truncates an existing file. The stream is closed even if drawing throws.
        /// </summary>
        public void drawBarcode2ImageFile(string filename)
        {
            // The image format comes from the Format property, not from the file name's extension;
            // if File.Open throws, no drawing happens.
            System.IO.FileStream fs = System.IO.File.Open(filename,
                System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite);
            try
            {
                drawBarcode2Stream(fs);
            }
            finally
            {
                if (fs != null)
                {
                    fs.Close();
                }
            }
        }

        public void drawBarcode2Stream(System.IO.Stream fileStream)
        {
            ApplySettings();
            // imageFormat picks the encoding written to the stream.
            renderer.renderBarcode(fileStream, imageFormat);
        }

        #endregion


        #region 'Properties'

        public string Code
        {
            get { return data; }
            set { data = value; }
        }

        public bool ProcessTilde
        {
            get { return processTilde; }
            set { processTilde = value; }
        }

        public QRCodeDataMode DataMode
        {
            get { return dataMode; }
            set { dataMode = value; }
        }

        public MicroQRCodeVersion Version
        {
            get { return version; }
            set { version = value; }
        }

        public ImageFormat Format
        {
            get { return imageFormat; }
            set { imageFormat = value; }
        }

        public BarcodeUnit BarcodeUnit
        {
            get { return uom; }
            set 
            {
                // The conversion runs before uom is assigned, so it reads the sizes in the old
                // unit; setting the same unit skips it and leaves the sizes unchanged.
                if (uom != value)
                {
                    convertAllSizeRelatedProperties(uom, value);
                }

                uom = value; 
            }
        }

        public float ModuleSize
        {
            get { return moduleSize; }
            set { moduleSize = value; }
        }

        public float LeftMargin
        {
            get { return leftMargin; }
            set { leftMargin = value; }
        }

        public float RightMargin
        {
            get { return rightMargin; }
            set { rightMargin = value; }
        }

        public float TopMargin
        {
            get { return topMargin; }
            set { topMargin = value; }
        }

        public float BottomMargin
        {
            get { return bottomMargin; }
            set { bottomMargin = value; }
        }

        public int Resolution
        {
            // Changing the resolution rescales nothing, but it alters every later unit conversion,
            // so set it before switching BarcodeUnit.
            get { return resolution; }
            set { resolution = value; }
        }

        public Rotate Rotate
        {
            get { return rotate; }
            set { rotate = value; }
        }

        public float BarcodeWidth
        {
            get { return barcodeWidth; }
            set { barcodeWidth = value; }
        }

        public float BarcodeHeight
        {
            get { return barcodeHeight; }
            set { barcodeHeight = value; }
        }

        /// <summary>
        /// Reads the renderer left by the last draw, so call this after a draw method; with only
        /// the constructor's renderer, the value depends on that unconfigured renderer.
        /// </summary>
        public int getGeneratedImageWidthInPixel()
        {
            return renderer.getGeneratedBarcodeImageWidthInPixel();
        }

        public int getGeneratedImageHeightInPixel()
        {
            return renderer.getGeneratedBarcodeImageHeightInPixel();
        }

        #endregion


        #region 'Private Stuffs'

        /// <summary>
        /// Converts the seven size values from oldUOM to uom with the current resolution; the
        /// module size is converted with the last argument false and the margins and barcode size
        /// with true, while resolution itself stays as it is.
        /// </summary>
        void convertAllSizeRelatedProperties(BarcodeUnit oldUOM, BarcodeUnit uom)
        {
            this.moduleSize = BarcodeUtils.getSize(oldUOM, uom, this.moduleSize, this.resolution, false);
            this.leftMargin = BarcodeUtils.getSize(oldUOM, uom, this.leftMargin, this.resolution, true);
            this.rightMargin = BarcodeUtils.getSize(oldUOM, uom, this.rightMargin, this.resolution, true);
            this.topMargin = BarcodeUtils.getSize(oldUOM, uom, this.topMargin, this.resolution, true);
            this.bottomMargin = BarcodeUtils.getSize(oldUOM, uom, this.bottomMargin, this.resolution, true);
            this.barcodeWidth = BarcodeUtils.getSize(oldUOM, uom, this.barcodeWidth, this.resolution, true);
            this.barcodeHeight = BarcodeUtils.getSize(oldUOM, uom, this.barcodeHeight, this.resolution, true);
        }

        #endregion

        #region Public Defaults

        /// <summary>
        /// Public and mutable: changes affect only objects constructed afterwards, since the
        /// constructors of this class and of WinMicroQRCode copy them once.
        /// </summary>
        public static string DefaultData = @"micro-QRCode";
        public static bool DefaultProcessTilde = true;
        public static QRCodeDataMode DefaultDataMode = QRCodeDataMode.Auto;
        public static MicroQRCodeVersion DefaultVersion = MicroQRCodeVersion.M4_L;
        public static ImageFormat DefaultImageFormat = ImageFormat.Png;

        public static BarcodeUnit DefaultUOM = BarcodeUnit.PIXEL;
        /// <summary>
        /// Module size, 2 in the default PIXEL unit.
        /// </summary>
        public static float DefaultX = 2f;
        public static float DefaultLeftMargin = 0f;
        public static float DefaultRightMargin = 0f;
        public static float DefaultTopMargin = 0f;
        public static float DefaultBottomMargin = 0f;
        public static int DefaultResolution = 72;
        public static Rotate DefaultRotate = Rotate.Rotate0;
        public static float DefaultBarcodeWidth = 0f;
        public static float DefaultBarcodeHeight = 0f;

        /// <summary>
        /// Colors
        /// </summary>
        public static System.Drawing.Color DefaultForeColor = Color.Black;
        public static System.Drawing.Color DefaultBackColor = Color.White;

        #endregion
    }
}
