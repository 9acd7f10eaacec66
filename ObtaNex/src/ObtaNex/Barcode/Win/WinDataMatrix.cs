/*
 * A WinForms control that keeps its DataMatrix settings in its own fields and shows the barcode by
 * copying every field into a single DataMatrix engine at the start of each paint, then drawing
 * through it. Each property setter stores its value and calls Invalidate, so the engine is brought
 * up to date only on the next OnPaint. The Save2Image overloads run OnPaint on a throwaway 1x1
 * bitmap to do that copy, and only then ask the engine to write the stream or file. Paints and
 * saves both use the configured resolution.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace ObtaNex.Barcode.Win
{
    /// <summary>
    /// Summary description for WinDataMatrix.
    /// </summary>
    [ToolboxBitmap(typeof(WinDataMatrix), "logo.bmp")]
    public class WinDataMatrix : UserControl
    {
        #region Private Variables

        /// <summary>
        /// Settings are copied into dataMatrixEngine in OnPaint, which Save2Image runs too.
        /// </summary>
        private string code;
        private bool processTilde;
        private DataMatrixDataMode dataMode;
        private DataMatrixFormatMode formatMode;
        private FNC1 fnc1Mode;
        private DataMatrixFunctionMode functionMode;
        /// <summary>
        /// Backs the StructuredAppend property and is copied to the engine's StructuredAppend, so
        /// the field name and the engine name differ.
        /// </summary>
        private bool appendMultiSymbols;
        private int symbolCount;
        private int symbolIndex;
        private int fileID;
        private ImageFormat imageFormat;
        private BarcodeUnit barcodeUnit;
        /// <summary>
        /// Read in whatever unit barcodeUnit holds. Changing the unit never converts this number.
        /// </summary>
        private float moduleSize;
        private float leftMargin, rightMargin, topMargin, bottomMargin;
        private int resolution;
        private Rotate rotate;
        /// <summary>
        /// Zero is kept as a value of its own, and OnPaint passes it to the engine as it is.
        /// </summary>
        private float barcodeWidth, barcodeHeight;

        /// <summary>
        /// Receives the settings during painting; Save2Image paints on a scratch bitmap first.
        /// </summary>
        private DataMatrix dataMatrixEngine;

        #endregion

        public WinDataMatrix()
        {
            // Defaults are read from DataMatrix's static fields once, here. A later change to
            // those statics does not reach a control that already exists.
            code = DataMatrix.DefaultCode;
            processTilde = DataMatrix.DefaultProcessTilde;
            dataMode = DataMatrix.DefaultDataMode;
            formatMode = DataMatrix.DefaultFormatMode;
            fnc1Mode = DataMatrix.DefaultFNC1Mode;
            functionMode = DataMatrix.DefaultFunctionMode;
            appendMultiSymbols = DataMatrix.DefaultStructureAppend;
            symbolCount = DataMatrix.DefaultSymbolCount;
            symbolIndex = DataMatrix.DefaultSymbolIndex;
            fileID = DataMatrix.DefaultFileId;
            imageFormat = DataMatrix.DefaultImageFormat;
            barcodeUnit = DataMatrix.DefaultBarcodeUnit;
            moduleSize = DataMatrix.DefaultModuleSize;
            leftMargin = DataMatrix.DefaultLeftMargin;
            rightMargin = DataMatrix.DefaultRightMargin;
            topMargin = DataMatrix.DefaultTopMargin;
            bottomMargin = DataMatrix.DefaultBottomMargin;
            resolution = DataMatrix.DefaultResolution;
            rotate = DataMatrix.DefaultRotate;
            barcodeWidth = DataMatrix.DefaultBarcodeWidth;
            barcodeHeight = DataMatrix.DefaultBarcodeHeight;
            
            // One engine is kept for the control's lifetime and reused by every paint and save.
            // OnPaint rewrites every setting on it each time, so nothing the control holds goes
            // stale in it.
            dataMatrixEngine = new DataMatrix();
        }

        /// <summary>
        /// Overrides dispose so that member objects are properly cleaned-up when Dispose is called.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }


        #region Overrides

        /// <param name="e"></param>
        protected override void OnPaint(PaintEventArgs e)
        {
            /// Tell the engine as much info as possible 
            dataMatrixEngine.Code = code;
            dataMatrixEngine.ProcessTilde = processTilde;
            dataMatrixEngine.DataMode = dataMode;
            dataMatrixEngine.FormatMode = formatMode;
            dataMatrixEngine.FNC1Mode = fnc1Mode;
            dataMatrixEngine.FunctionMode = functionMode;
            dataMatrixEngine.StructuredAppend = appendMultiSymbols;
            dataMatrixEngine.SymbolCount = symbolCount;
            dataMatrixEngine.SymbolIndex = symbolIndex;
            dataMatrixEngine.FileID = fileID;
            dataMatrixEngine.ImageFormat = imageFormat;
            // The unit is copied before the size values. The sizes assigned after it are then the
            // control's own numbers, in the unit the control holds.
            dataMatrixEngine.BarcodeUnit = barcodeUnit;
            dataMatrixEngine.ModuleSize = moduleSize;
            dataMatrixEngine.LeftMargin = leftMargin;
            dataMatrixEngine.RightMargin = rightMargin;
            dataMatrixEngine.TopMargin = topMargin;
            dataMatrixEngine.BottomMargin = bottomMargin;
            // Unlike WinMicroQRCode, the configured resolution is used here and not the screen
            // DPI.
            dataMatrixEngine.Resolution = resolution;
            // Rotation only goes to the engine. This control does not swap its own width and
            // height for 90 or 270 degrees.
            dataMatrixEngine.Rotate = rotate;
            dataMatrixEngine.BarcodeWidth = barcodeWidth;
            dataMatrixEngine.BarcodeHeight = barcodeHeight;

            /// Unit Convention
            System.Drawing.Graphics graphics =  e.Graphics;
            // Pixel units at scale 1 so the renderer's pixel coordinates map directly to the
            // control.
            graphics.PageUnit = GraphicsUnit.Pixel;
            graphics.PageScale = 1.0F;

            // Actually painting
            dataMatrixEngine.drawBarcodeOnGraphics(graphics);
        }

        /// <param name="fileStream"></param>
        public void Save2Image(System.IO.Stream fileStream)
        {
            // A paint on a scratch bitmap copies the current settings into the engine first.
            using (Bitmap b = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(b)) OnPaint(new PaintEventArgs(g, Rectangle.Empty));
            // By this point the scratch paint has filled the engine with the current fields,
            // Format included. The barcode drawn onto the 1x1 bitmap is thrown away when the using
            // blocks end.
            dataMatrixEngine.drawBarcode2Stream(fileStream);
        }

        /// <param name="filename"></param>
        public void Save2Image(string filename)
        {
            // Like the stream overload, this copies the current settings first.
            using (Bitmap b = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(b)) OnPaint(new PaintEventArgs(g, Rectangle.Empty));
            // Writing to the named file is left entirely to the engine's drawBarcode2ImageFile.
            // This method only makes sure the settings are current first.
            dataMatrixEngine.drawBarcode2ImageFile(filename);
        }

        #endregion Overrides


        #region 'Properties'

        [Category("Barcode Basic"),
        Description("Barcode data value to encode")]
        public string Code
        {
            get { return code; }
            // Invalidate only schedules a repaint. Until OnPaint runs, the engine still holds the
            // previous value, so reading dataMatrixEngine between a set and a paint shows old
            // settings.
            set { code = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Process tilde")]
        public bool ProcessTilde
        {
            get { return processTilde; }
            set { processTilde = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix data encoding mode")]
        public DataMatrixDataMode DataMode
        {
            get { return dataMode; }
            set { dataMode = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix format mode")]
        public DataMatrixFormatMode FormatMode
        {
            get { return formatMode; }
            set { formatMode = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix FNC1")]
        public FNC1 FNC1Mode
        {
            get { return fnc1Mode; }
            set { fnc1Mode = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix function mode")]
        public DataMatrixFunctionMode FunctionMode
        {
            get { return functionMode; }
            set { functionMode = value; Invalidate(); }
        }

        /// <summary>
        /// Structured append links several symbols together. SymbolCount, SymbolIndex and FileID
        /// describe this symbol's place in the set.
        /// </summary>
        [Category("Barcode Basic"),
        Description("Whether to append multi datamatrix into one")]
        public bool StructuredAppend
        {
            get { return appendMultiSymbols; }
            // Nothing here checks that SymbolCount, SymbolIndex and FileID agree with one another
            // or with this flag. All four go to the engine as they are.
            set { appendMultiSymbols = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Symbol count")]
        public int SymbolCount
        {
            get { return symbolCount; }
            // No range check is made. Any int, including zero or a negative number, is stored and
            // passed on at the next paint.
            set { symbolCount = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Symbol index")]
        public int SymbolIndex
        {
            get { return symbolIndex; }
            // Stored as given, without comparing it to SymbolCount. The engine decides what an
            // index outside the count means.
            set { symbolIndex = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("File id")]
        public int FileID
        {
            get { return fileID; }
            set { fileID = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Unit of measure for all size related settings")]
        public BarcodeUnit BarcodeUnit
        {
            get { return barcodeUnit; }
            // Only the unit changes. ModuleSize, the margins, BarcodeWidth and BarcodeHeight keep
            // their numbers, so switching from pixels to another unit can change the drawn size a
            // great deal.
            set { barcodeUnit = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode module width")]
        public float ModuleSize
        {
            get { return moduleSize; }
            // Square modules are implied by the single size value. No separate module height is
            // kept in this control.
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
            // This value is used both for painting on screen and for saved images, because OnPaint
            // copies it without replacing it with the graphics DPI.
            set { resolution = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image orientation")]
        public Rotate Rotate
        {
            get { return rotate; }
            // Any Rotate value is stored and passed on as it is. The control's own bounds are not
            // changed to match.
            set { rotate = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image width")]
        public float BarcodeWidth
        {
            get { return barcodeWidth; }
            // Stored in barcodeUnit units like the margins. OnPaint hands it to the engine
            // unchanged, zero included.
            set { barcodeWidth = value; Invalidate(); }
        }

        [Category("Barcode Size"),
        Description("Barcode image height")]
        public float BarcodeHeight
        {
            get { return barcodeHeight; }
            set { barcodeHeight = value; Invalidate(); }
        }

        [Category("Barcode Basic"),
        Description("Encoding image format")]
        public ImageFormat Format
        {
            get { return imageFormat; }
            // Format is copied into the engine's ImageFormat on every paint. The saves read it
            // from the engine, so it reaches the output only because Save2Image runs the scratch
            // paint first.
            set { imageFormat = value; Invalidate(); }
        }

        #endregion
    }
}
