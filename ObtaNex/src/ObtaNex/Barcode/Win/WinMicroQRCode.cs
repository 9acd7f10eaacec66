/*
 * Exposes the Micro QR Code settings as designer-visible properties on a Windows Forms control and
 * paints the symbol through a wrapped MicroQRCode. Each property setter only stores its value and
 * calls Invalidate; the resulting OnPaint copies every value into the wrapped object with setAll,
 * draws onto the paint surface at the surface's DPI, then resizes the control to the rendered
 * image. Save2Image copies the same values and writes an image to a stream or file without needing
 * a paint first.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace ObtaNex.Barcode.Win
{
    [ToolboxBitmap(typeof(WinMicroQRCode), "logo.bmp")]
    public class WinMicroQRCode : UserControl
    {
        #region Private Variables

        /// <summary>
        /// Each field mirrors the wrapped MicroQRCode property of the same name and reaches it only
        /// through setAll, so qrCode holds stale values until the next paint or save.
        /// </summary>
        private string data;
        private bool processTilde;
        private QRCodeDataMode dataMode;
        private MicroQRCodeVersion version;
        private ImageFormat imageFormat;
        private BarcodeUnit uom;
        private float moduleSize;
        private float leftMargin, rightMargin, topMargin, bottomMargin;
        private int resolution;
        private Rotate rotate;
        private float barcodeWidth, barcodeHeight;

        /// <summary>
        /// To do the dirty job for us.
        /// </summary>
        private MicroQRCode qrCode;

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public WinMicroQRCode()
        {
            this.data = MicroQRCode.DefaultData;
            this.processTilde = MicroQRCode.DefaultProcessTilde;
            this.dataMode = MicroQRCode.DefaultDataMode;
            this.version = MicroQRCode.DefaultVersion;
            this.imageFormat = MicroQRCode.DefaultImageFormat;
            this.uom = MicroQRCode.DefaultUOM;
            this.moduleSize = MicroQRCode.DefaultX;
            this.leftMargin = MicroQRCode.DefaultLeftMargin;
            this.rightMargin = MicroQRCode.DefaultRightMargin;
            this.topMargin = MicroQRCode.DefaultTopMargin;
            this.bottomMargin = MicroQRCode.DefaultBottomMargin;
            this.resolution = MicroQRCode.DefaultResolution;
            this.rotate = MicroQRCode.DefaultRotate;
            this.barcodeWidth = MicroQRCode.DefaultBarcodeWidth;
            this.barcodeHeight = MicroQRCode.DefaultBarcodeHeight;
            // This control's fields and the wrapped object start from the same static defaults.
            qrCode = new MicroQRCode();
        }

        /// <summary>
        /// Overrides dispose so that member objects are properly cleaned-up when Dispose is called.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }


        #region Overrides

        /// <summary>
        /// Paint override method
        /// </summary>
        protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
        {
            setAll();
            drawBarcodeOnGraphics(e.Graphics);
        }

        /// <summary>
        /// Copies every setting into qrCode; each draw and save path calls it first because the
        /// property setters never touch qrCode.
        /// </summary>
        void setAll()
        {
            qrCode.Code = data;
            qrCode.ProcessTilde = processTilde;
            qrCode.DataMode = dataMode;
            qrCode.Version = version;
            qrCode.Format = imageFormat;
            // BarcodeUnit is assigned before the size values, so any rescaling the wrapped setter
            // does on a unit change is overwritten right after by this control's numbers, which
            // are therefore taken as already in the new unit.
            qrCode.BarcodeUnit = uom;
            qrCode.ModuleSize = moduleSize;
            qrCode.LeftMargin = leftMargin;
            qrCode.RightMargin = rightMargin;
            qrCode.TopMargin = topMargin;
            qrCode.BottomMargin = bottomMargin;
            qrCode.Resolution = resolution;
            qrCode.Rotate = rotate;
            qrCode.BarcodeWidth = barcodeWidth;
            qrCode.BarcodeHeight = barcodeHeight;
        }

        /// <param name="graphics"></param>
        public void drawBarcodeOnGraphics(Graphics graphics)
        {
            setAll();

            /// Unit Conversion
            graphics.PageUnit = GraphicsUnit.Pixel;
            // With pixel page units at scale 1, the renderer's coordinates map one to one onto
            // device pixels of the paint surface.
            graphics.PageScale = 1.0F;

            // The configured resolution is swapped for the surface's horizontal DPI only for this
            // draw and restored afterwards, so saved images still use the Resolution property.
            int originalRes = qrCode.Resolution;
            qrCode.Resolution = (int)graphics.DpiX;

            /// Stuff on the graphics
            qrCode.drawBarcodeOnGraphics(graphics);

            qrCode.Resolution = originalRes;

            // The control is resized to the rendered image; for any rotation other than Rotate0
            // and Rotate180 the generated width and height are applied swapped.
            if (this.Rotate == Barcode.Rotate.Rotate0 || 
                this.Rotate == Barcode.Rotate.Rotate180)
            {
                this.Width = qrCode.getGeneratedImageWidthInPixel();
                this.Height = qrCode.getGeneratedImageHeightInPixel();
            }
            else
            {
                this.Width = qrCode.getGeneratedImageHeightInPixel();
                this.Height = qrCode.getGeneratedImageWidthInPixel();
            }
        }

        /// <param name="fileStream"></param>
        public void Save2Image(System.IO.Stream fileStream)
        {
            setAll();
            // Writes in the Format image format; unlike the paint path, the configured Resolution
            // is used.
            qrCode.drawBarcode2Stream(fileStream);
        }

        /// <param name="filename"></param>
        public void Save2Image(string filename)
        {
            setAll();
            // The file is created or truncated by the wrapped object, and the format comes from
            // Format, not the extension.
            qrCode.drawBarcode2ImageFile(filename);
        }

        #endregion Overrides


        #region 'Properties'

        [Category("Barcode Basic"),
        Description("Barcode data value to encode")]
        public string Code
        {
            get { return data; }
            // Invalidate schedules a repaint, which copies all values into qrCode and redraws; the
            // other setters follow the same pattern.
            set { data = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Process tilde")]
        public bool ProcessTilde
        {
            get { return processTilde; }
            set { processTilde = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("QRCode data encoding mode")]
        public QRCodeDataMode DataMode
        {
            get { return dataMode; }
            set { dataMode = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("MicroQRCode version")]
        public MicroQRCodeVersion Version
        {
            get { return version; }
            set { version = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Encoding image format")]
        public ImageFormat Format
        {
            get { return imageFormat; }
            set { imageFormat = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Unit of measure for all size related settings")]
        public BarcodeUnit BarcodeUnit
        {
            get { return uom; }
            // Unlike MicroQRCode.BarcodeUnit, this setter does no conversion: the size values keep
            // their numbers and are read in the new unit.
            set { uom = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode module width")]
        public float ModuleSize
        {
            get { return moduleSize; }
            // Used for both module width and height.
            set { moduleSize = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image left margin")]
        public float LeftMargin
        {
            get { return leftMargin; }
            set { leftMargin = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image right margin")]
        public float RightMargin
        {
            get { return rightMargin; }
            set { rightMargin = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image top margin")]
        public float TopMargin
        {
            get { return topMargin; }
            set { topMargin = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image bottom margin")]
        public float BottomMargin
        {
            get { return bottomMargin; }
            set { bottomMargin = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image resolution in dpi")]
        public int Resolution
        {
            get { return resolution; }
            // Applies to saved images; painting on screen uses the surface's DPI instead.
            set { resolution = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image orientation")]
        public Rotate Rotate
        {
            get { return rotate; }
            // Also decides whether the control's width and height are swapped after painting.
            set { rotate = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image width")]
        public float BarcodeWidth
        {
            get { return barcodeWidth; }
            set { barcodeWidth = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image height")]
        public float BarcodeHeight
        {
            get { return barcodeHeight; }
            set { barcodeHeight = value; Invalidate(); }
        }

        #endregion
    }
}
