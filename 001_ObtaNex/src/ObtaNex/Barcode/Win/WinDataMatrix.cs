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
        /// Settings are copied into dataMatrixEngine only in OnPaint.
        /// </summary>
        private string code;
        private bool processTilde;
        private DataMatrixDataMode dataMode;
        private DataMatrixFormatMode formatMode;
        private FNC1 fnc1Mode;
        private DataMatrixFunctionMode functionMode;
        private bool appendMultiSymbols;
        private int symbolCount;
        private int symbolIndex;
        private int fileID;
        private ImageFormat imageFormat;
        private BarcodeUnit barcodeUnit;
        private float moduleSize;
        private float leftMargin, rightMargin, topMargin, bottomMargin;
        private int resolution;
        private Rotate rotate;
        private float barcodeWidth, barcodeHeight;

        /// <summary>
        /// Receives the settings only during painting, so saving before the first paint uses the
        /// engine's own defaults.
        /// </summary>
        private DataMatrix dataMatrixEngine;

        #endregion

        public WinDataMatrix()
        {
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
            dataMatrixEngine.BarcodeUnit = barcodeUnit;
            dataMatrixEngine.ModuleSize = moduleSize;
            dataMatrixEngine.LeftMargin = leftMargin;
            dataMatrixEngine.RightMargin = rightMargin;
            dataMatrixEngine.TopMargin = topMargin;
            dataMatrixEngine.BottomMargin = bottomMargin;
            // Unlike WinMicroQRCode, the configured resolution is used here and not the screen
            // DPI.
            dataMatrixEngine.Resolution = resolution;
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

            if (graphics != null)
            {
                // This disposes the Graphics owned by PaintEventArgs.
                graphics.Dispose();
                graphics = null;
            }
        }

        /// <param name="fileStream"></param>
        public void Save2Image(System.IO.Stream fileStream)
        {
            // No settings are copied here, so the output reflects the values from the last paint;
            // if the control has never painted, it reflects the engine's defaults.
            dataMatrixEngine.drawBarcode2Stream(fileStream);
        }

        /// <param name="filename"></param>
        public void Save2Image(string filename)
        {
            // Like the stream overload, this uses the engine state from the last paint.
            dataMatrixEngine.drawBarcode2ImageFile(filename);
        }

        #endregion Overrides


        #region 'Properties'

        [Category("Barcode Basic"),
        Description("Barcode data value to encode")]
        public string Code
        {
            get { return code; }
            set { code = value; }
        }

        [Category("Barcode Basic"),
        Description("Process tilde")]
        public bool ProcessTilde
        {
            get { return processTilde; }
            set { processTilde = value; }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix data encoding mode")]
        public DataMatrixDataMode DataMode
        {
            get { return dataMode; }
            set { dataMode = value; }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix format mode")]
        public DataMatrixFormatMode FormatMode
        {
            get { return formatMode; }
            set { formatMode = value; }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix FNC1")]
        public FNC1 FNC1Mode
        {
            get { return fnc1Mode; }
            set { fnc1Mode = value; }
        }

        [Category("Barcode Basic"),
        Description("Datamatrix function mode")]
        public DataMatrixFunctionMode FunctionMode
        {
            get { return functionMode; }
            set { functionMode = value; }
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
            set { appendMultiSymbols = value; }
        }

        [Category("Barcode Basic"),
        Description("Symbol count")]
        public int SymbolCount
        {
            get { return symbolCount; }
            set { symbolCount = value; }
        }

        [Category("Barcode Basic"),
        Description("Symbol index")]
        public int SymbolIndex
        {
            get { return symbolIndex; }
            set { symbolIndex = value; }
        }

        [Category("Barcode Basic"),
        Description("File id")]
        public int FileID
        {
            get { return fileID; }
            set { fileID = value; }
        }

        [Category("Barcode Size"),
        Description("Unit of measure for all size related settings")]
        public BarcodeUnit BarcodeUnit
        {
            get { return barcodeUnit; }
            set { barcodeUnit = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode module width")]
        public float ModuleSize
        {
            get { return moduleSize; }
            set { moduleSize = value; }
        }

        [Category("Barcode Size"), 
        Description("Barcode image left margin")]
        public float LeftMargin
        {
            get { return leftMargin; }
            set { leftMargin = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode image right margin")]
        public float RightMargin
        {
            get { return rightMargin; }
            set { rightMargin = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode image top margin")]
        public float TopMargin
        {
            get { return topMargin; }
            set { topMargin = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode image bottom margin")]
        public float BottomMargin
        {
            get { return bottomMargin; }
            set { bottomMargin = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode image resolution in dpi")]
        public int Resolution
        {
            get { return resolution; }
            set { resolution = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode image orientation")]
        public Rotate Rotate
        {
            get { return rotate; }
            set { rotate = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode image width")]
        public float BarcodeWidth
        {
            get { return barcodeWidth; }
            set { barcodeWidth = value; }
        }

        [Category("Barcode Size"),
        Description("Barcode image height")]
        public float BarcodeHeight
        {
            get { return barcodeHeight; }
            set { barcodeHeight = value; }
        }

        [Category("Barcode Basic"),
        Description("Encoding image format")]
        public ImageFormat Format
        {
            get { return imageFormat; }
            set { imageFormat = value; }
        }

        #endregion
    }
}
