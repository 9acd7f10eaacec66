using BarcodeDefinitions;
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Rendering;

namespace ObtaNex.Barcode
{
    /// <summary>
    /// Holds the barcode settings and copies them into a fresh renderer on every draw call, so a
    /// setting changed between draws takes effect on the next draw and never on an image already
    /// produced.
    /// </summary>
    public class Linear
    {
        private Symbology symbology;
        private String code;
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
        private Font textFont;
        private float textMargin;
        private ImageFormat format;
        private String supplementCode;
        private float supplementHeight;
        private float supplementSpace;
        private float elementScale;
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
        /// Replaced by a new instance in PrepareRenderer, so the instance made in the constructor
        /// is only a placeholder until the first draw.
        /// </summary>
        private BarcodeRenderer barcodeComposer;
        
        /// <summary>
        /// The default barcode type.
        /// </summary>
        public static Symbology DefaultSymbology = Symbology.CODE128;
        
         /// <summary>
        /// The default barcode data.
        /// </summary>
        public static string DefaultCode = "1234";  
        
        /// <summary>
        /// The default applicability of checksum mechanism.
        /// </summary>
        public static bool DefaultAddChecksum = true;
        
        /// <summary>
        /// The default unit of barcode size.
        /// </summary>
        public static BarcodeUnit DefaultBarcodeUnit = BarcodeUnit.PIXEL;

        /// <summary>
        /// The default barcode bar width.
        /// </summary>
        public static float DefaultBarWidth = 3;
        
         /// <summary>
        /// The default barcode bar height.
        /// </summary>
        public static float DefaultBarHeight = 60;
        
        /// <summary>
        /// The default barcode left margin.
        /// </summary>
        public static float DefaultLeftMargin = 0;
        
        /// <summary>
        /// The default barcode right margin.
        /// </summary>
        public static float DefaultRightMargin = 0;
        
        /// <summary>
        /// The default barcode top margin.
        /// </summary>
        public static float DefaultTopMargin = 0;
        
        /// <summary>
        /// The default barcode bottom margin.
        /// </summary>
        public static float DefaultBottomMargin = 0;
        
        /// <summary>
        /// The default resolution of barcode picture.
        /// </summary>
        public static int DefaultResolution = 72;
        
        /// <summary>
        /// The default rotation flag of barcode picture.
        /// </summary>
        public static Rotate DefaultRotate = Rotate.Rotate0;
        
        /// <summary>
        /// The default barcode encoded area width.
        /// </summary>
        public static float DefaultBarcodeWidth = 0;
        
        /// <summary>
        /// The default barcode encode area height.
        /// </summary>
        public static float DefaultBarcodeHeight = 0;
        
        /// <summary>
        /// The default display barcode code flag.
        /// </summary>
        public static bool DefaultDisplayText = true;

        /// <summary>
        /// The default display checksum digit flag.
        /// </summary>
        public static bool DefaultDisplayChecksumDigit = true;

        /// <summary>
        /// The default barcode code text font.
        /// </summary>
        public static Font DefaultTextFont = new Font("Arial", 11, FontStyle.Regular);
        
        /// <summary>
        /// The default margin between bars and text.
        /// </summary>
        public static float DefaultTextMargin = 6;
        
         /// <summary>
        /// The default output format of barcode picture.
        /// </summary>
        public static ImageFormat DefaultImageFormat = ImageFormat.Png;

        /// <summary>
        /// The default supply code of barcode.
        /// </summary>
        public static string DefaultSupplementCode = "";
        
         /// <summary>
        /// The default supply code hight of barcode.
        /// </summary>
        public static float DefaultSupplementHeight = 0.8f;
        
        /// <summary>
        /// The default supply code space of barcode.
        /// </summary>
        public static float DefaultSupplementSpace = 15f;
        
        /// <summary>
        /// The default narrow bar extend pixel of barcode.
        /// </summary>
        public static float DefaultI = 1;

        /// <summary>
        /// The default amplification rate of barcode.
        /// </summary>
        public static float DefaultBarRatio = 2;

         /// <summary>
        /// The default diaplay barcode start/stop char flag.
        /// </summary>
        public static bool DefaultDisplayStartStopChar = true;

         /// <summary>
        /// The default barcode bearer bar style.
        /// </summary>
        public static  BearerBarStyle DefaultBearerBarStyle = BearerBarStyle.Frame;
       
        /// <summary>
        /// The default barcode bearer bar width.
        /// </summary>
        public static float DefaultBearerBarWidth = 2;

        /// <summary>
        /// The default process tilde flag.
        /// </summary>
        public static bool DefaultProcessTilde = false;

        /// <summary>
        /// The default Extended Channel Interpretation(ECI) mode;
        /// More detailes about this value can be find in ISO/IEC 15438.
        /// </summary>
        public static ECI DefaultECI = ECI.ECI_DEFAULT;

        /// <summary>
        /// The default FNC1 mode of PDF417.
        /// </summary>
        public static FNC1 DefaultFNC1Mode = FNC1.FNC1_NONE;

        /// <summary>
        /// The default start char of codabar
        /// </summary>
        public static CodabarStartStopChar DefaultCodabarStartChar = CodabarStartStopChar.A;

        /// <summary>
        /// The default stop char of codabar
        /// </summary>
        public static CodabarStartStopChar DefaultCodabarStopChar = CodabarStartStopChar.A;

        /// <summary>
        /// The default short/tall ratio of compact codabar
        /// </summary>
        public static float DefaultShortTallRatio = 0.4f;

        /// <summary>
        /// The default number system of UPCE.
        /// </summary>
        public static int DefaultUPCENumber = 0;

        /// <summary>
        /// The default flag of composite symbol beside linear barcode.
        /// </summary>
        public static bool DefaultCompositeSymbol = false;

        /// <summary>
        /// The default segment width of GS1 Databar Expanded.
        /// </summary>
        public static int DefaultSegmentWidth = 2;

        /// <summary>
        /// Create a new Barcode instance,and initialize the property value
        /// with the default one.
        /// </summary>
        public Linear()
        {
            // Each field copies the current static default, so changing a Default field affects
            // only instances constructed afterwards.
            symbology = DefaultSymbology;
            code = DefaultCode;
            addChecksum = DefaultAddChecksum;
            barcodeUnit = DefaultBarcodeUnit;
            barWidth = DefaultBarWidth;
            barHeight = DefaultBarHeight;
            leftMargin = DefaultLeftMargin;
            rightMargin = DefaultRightMargin;
            topMargin = DefaultTopMargin;
            bottomMargin = DefaultBottomMargin;
            resolution = DefaultResolution;
            rotate = DefaultRotate;
            barcodeWidth = DefaultBarcodeWidth;
            barcodeHeight = DefaultBarcodeHeight;
            displayText = DefaultDisplayText;
            displayChecksumDigit = DefaultDisplayChecksumDigit;
            // The default Font instance is shared by every instance that keeps the default, so
            // disposing it would affect all of them.
            textFont = DefaultTextFont;
            textMargin = DefaultTextMargin;
            format = DefaultImageFormat;
            supplementCode = DefaultSupplementCode;
            supplementHeight = DefaultSupplementHeight;
            supplementSpace = DefaultSupplementSpace;
            elementScale = DefaultI;
            barRatio = DefaultBarRatio;
            displayStartStopChar = DefaultDisplayStartStopChar;
            bearerBarStyle = DefaultBearerBarStyle;
            bearerBarWidth = DefaultBearerBarWidth;
            processTilde = DefaultProcessTilde;
            eci = DefaultECI;
            fnc1Mode = DefaultFNC1Mode;
            codabarStartChar = DefaultCodabarStartChar;
            codabarStopChar = DefaultCodabarStopChar;
            shortTallRatio = DefaultShortTallRatio;
            upceNumber = DefaultUPCENumber;
            compositeSymbol = DefaultCompositeSymbol;
            segmentWidth = DefaultSegmentWidth;
            barcodeComposer = new BarcodeRenderer();
        }

        /// <summary>
        /// Builds a new renderer from the current field values; every draw method calls this first,
        /// so no renderer state carries over from one draw to the next.
        /// </summary>
        internal void PrepareRenderer()
        {
            this.barcodeComposer = new BarcodeRenderer();
            this.barcodeComposer.setType(Linear.getSymbology(symbology));
            this.barcodeComposer.setData(this.code);
            this.barcodeComposer.setAddCheckSum(this.addChecksum);
            // Bar alignment is fixed at 1 for every symbology and cannot be set through a public
            // property.
            this.barcodeComposer.setBarAlignment(1);
            this.barcodeComposer.setUOM(BarcodeUtils.toUom(this.barcodeUnit));
            this.barcodeComposer.setBarWidth(this.barWidth);
            this.barcodeComposer.setBarHeight(this.barHeight);
            this.barcodeComposer.setLeftMargin(this.leftMargin);
            this.barcodeComposer.setRightMargin(this.rightMargin);
            this.barcodeComposer.setTopMargin(this.topMargin);
            this.barcodeComposer.setBottomMargin(this.bottomMargin);
            this.barcodeComposer.setResolution(this.resolution);
            this.barcodeComposer.setRotate(BarcodeUtils.toAngle(this.rotate));
            this.barcodeComposer.setBarcodeWidth(this.barcodeWidth);
            this.barcodeComposer.setBarcodeHeight(this.barcodeHeight);
            this.barcodeComposer.setShowText(this.displayText);
            this.barcodeComposer.setShowCheckSumChar(this.displayChecksumDigit);
            this.barcodeComposer.setTextFont(this.textFont);
            this.barcodeComposer.setTextMargin(this.textMargin);
            this.barcodeComposer.setSData(this.supplementCode);
            this.barcodeComposer.setSupHeight(this.supplementHeight);
            this.barcodeComposer.setSupSpace(this.supplementSpace);
            this.barcodeComposer.setUpceNumberSystem(this.upceNumber);
            this.barcodeComposer.setInterCharGap(this.elementScale);
            this.barcodeComposer.setBarRatio(this.barRatio);
            this.barcodeComposer.setShowStartStopInText(this.displayStartStopChar);
            // Bearer bars apply only to ITF14; every other symbology gets style 0 and no bearer
            // sizes, whatever BearerBarStyle holds.
            if (this.symbology == Symbology.ITF14)
            {
                // Frame maps to style 1 and any other style maps to 2.
                if (this.bearerBarStyle == BearerBarStyle.Frame)
                {
                    this.barcodeComposer.setBearerBar(1);
                    // The bearer thickness is a multiple of the narrow bar, so with the defaults,
                    // 2 times a bar width of 3, it is 6 in the current unit, both horizontally and
                    // vertically.
                    this.barcodeComposer.setBearerBarHori(this.bearerBarWidth * this.barWidth);
                    this.barcodeComposer.setBearerBarVert(this.bearerBarWidth * this.barWidth);
                }
                else
                {
                    this.barcodeComposer.setBearerBar(2);
                    this.barcodeComposer.setBearerBarHori(this.bearerBarWidth * this.barWidth);
                    this.barcodeComposer.setBearerBarVert(this.bearerBarWidth * this.barWidth);
                }
            }
            else
            {
                this.barcodeComposer.setBearerBar(0);
            }
            this.barcodeComposer.setProcessTilde(this.processTilde);
            // ECI is sent as its raw enum value and not through a mapping table, so the numeric
            // values of the ECI members are what the renderer receives.
            this.barcodeComposer.setEci((int)this.eci);
            this.barcodeComposer.setFnc1Mode(Linear.getFNC1(this.fnc1Mode));
            this.barcodeComposer.setStartChar(Linear.getCodabarChar(this.codabarStartChar));
            this.barcodeComposer.setStopChar(Linear.getCodabarChar(this.codabarStopChar));
            this.barcodeComposer.setCompositeSymbol(compositeSymbol);
            this.barcodeComposer.setSegmentWidth(segmentWidth);
            this.barcodeComposer.setShortTallRatio(this.shortTallRatio);
        }
        
        /// <summary>
        /// Drawing barcode on the Bitmap instance,and return the data as a bytes array.
        /// </summary>
        /// <returns>the image of barcode</returns>
        public byte[] drawBarcodeAsBytes()
        {
            try {
                // The stream lives only in memory and its contents are copied out by ToArray.
                MemoryStream stream = new MemoryStream();
                this.drawBarcode2Stream(stream);
                return stream.ToArray();
            }
            catch
            {
                // Any failure while drawing or encoding yields null rather than an exception, so
                // callers must check the result for null.
                return null;
            }
        }

        /// <summary>
        /// Drawing the graphics of barcode on the <code>Graphics</code> instance supplied.
        /// </summary>
        /// <param name="graphics">the surface to draw on.</param>
        public void drawBarcodeOnGraphics(Graphics graphics)
        {
            // The renderer is rebuilt before drawing, so the surface always gets the current
            // settings.
            PrepareRenderer();
            barcodeComposer.renderBarcode(graphics);
        }

        /// <summary>
        /// Drawing the barcode on a new <code>Bitmap</code> instance.
        /// </summary>
        /// <returns>the image of barcode</returns>
        public Bitmap drawBarcodeOnBitmap()
        {
            PrepareRenderer();
            return barcodeComposer.renderBarcode();
        }
        
        /// <summary>
        /// Draws the barcode to the image file with the current format.
        /// </summary>
        /// <param name="filename">the path of the image file.</param>
        public void drawBarcode2ImageFile(string filename)
        {
            // FileMode.Create overwrites an existing file, and the file is created even if drawing
            // then fails.
            FileStream stream = File.Open(filename, FileMode.Create, FileAccess.ReadWrite);            
            // The file is closed even if drawBarcode2Stream throws.
            try {
                this.drawBarcode2Stream(stream);
            }
            finally {
                if (stream != null) {
                    stream.Close();
                }
            }
        }
        
        /// <summary>
        /// Draws the barcode to the Stream instance with specific format.
        /// </summary>
        /// <param name="fileStream">the stream to write the image to.</param>
        public void drawBarcode2Stream(Stream fileStream)
        {
            PrepareRenderer();
            // The image is written in the format held by the Format property, and the stream is
            // left open for the caller to close.
            barcodeComposer.renderBarcode(fileStream, format);
        }

         /// <summary>
        /// Gets or sets the barcode type.
        /// </summary>
        /// <value>the barcode type.</value>
        public Symbology Symbology
        {
            get { return symbology; }
            set { symbology = value; }
        }
    
         /// <summary>
        /// Gets or sets the barcode code to drawing.
        /// </summary>
        /// <value>the barcode code.</value>
        public string Code
        {
            get { return code;}
            set {code = value;}
        }
    
         /// <summary>
        /// Gets or sets is need calculate checkehecksum sum.
        /// </summary>
        /// <value>true: need checksum ; false: don't need check sum.</value>
        public bool AddChecksum
        {
            get { return addChecksum;}
            set {addChecksum = value;}
        }    
        
        /// <summary>
        /// Gets or sets the measurement unit what used to specify size of barcode element.
        /// </summary>
        /// <value>the barcode unit.</value>
        public BarcodeUnit BarcodeUnit
        {
            get { return barcodeUnit;}
            set 
            {
                // The existing sizes are converted only when the unit actually changes, so setting
                // the same unit again leaves the values untouched.
                if (barcodeUnit != value)
                {
                    // The conversion has to run while barcodeUnit still holds the old unit,
                    // because that old unit is the source of the conversion.
                    _ConvertSizeUnit(barcodeUnit, value);
                }
                barcodeUnit = value;
            }
        }

        /// <summary>
        /// Gets or sets the narrow bar width, the measurement unit
        /// come from BarcodeUnit property.
        /// </summary>
        /// <value>the narrow bar width.</value>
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

        /// <summary>
        /// Gets or sets the bar height, the measurement unit come
        /// from BarcodeUnit property.
        /// </summary>
        /// <value>the bar height</value>
        public float BarHeight
        {
            get 
            {
                return barHeight;
            }
            set
            {
                barHeight = value;
            }
        }

        /// <summary>
        /// Gets or sets the left margin of whole barcode picture,
        /// , the measurement unit come from BarcodeUnit property.
        /// </summary>
        /// <value>the left margin.</value>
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

        /// <summary>
        /// Gets or sets the right margin of whole barcode picture,
        /// , the measurement unit come from BarcodeUnit property.
        /// </summary>
        /// <value>the right margine.</value>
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

        /// <summary>
        /// Gets or sets the top margin of whole barcode picture.
        /// , the measurement unit come from BarcodeUnit property.
        /// </summary>
        /// <value>the top margin,</value>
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

        /// <summary>
        /// Gets or sets the bottom margin of whole barcode picture,
        /// , the measurement unit come from BarcodeUnit property.
        /// </summary>
        /// <value>the bottom margin</value>
        public float BottomMargin
        {
            get 
            {
                return bottomMargin;
            }
            set
            {
                bottomMargin = value;
            }
        }

        /// <summary>
        /// Gets or sets the resolution of barcode picture, mainly used to
        /// calculate the size.
        /// </summary>
        /// <value>the resolution of barcode picture.</value>
        public int Resolution
        {
            get 
            {
                return resolution;
            }
            set
            {
                resolution = value;
            }
        }
   
        /// <summary>
        /// Gets or sets the rotation of the barcode picture,
        /// used the following set : Rotate0, Rotate90, Rotate180, Rotate270.
        /// </summary>
        /// <value>the flag of rotation of barcode picture</value> 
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

        /// <summary>
        /// Gets or set the barcode pure code area width, which not contain start/padding
        /// character, root area and so on.
        /// </summary>
        /// <value>the barcode encoded area width.</value>
        public float BarcodeWidth
        {
            get
            {
                return barcodeWidth;
            }
            set
            {
                barcodeWidth = value;
            }
        }

        /// <summary>
        /// Gets or set the barcode pure code area height, which not contain margins
        /// used by whole picture.
        /// </summary>
        /// <value>the barcode encoded area height.</value>
        public float BarcodeHeight
        {
            set
            {
                barcodeHeight = value;
            }
            get
            {
                return barcodeHeight;
            }
        }

        /// <summary>
        /// Gets or sets the flag to diaplay encoded data
        /// under barcode bars.
        /// </summary>
        /// <value>true display barcode data, false not</value>
        public bool DisplayText
        {
            set
            {
                displayText = value;
            }
            get
            {
                return displayText;
            }
        }

        /// <summary>
        /// Gets or sets the flag to display checksum digit after data.
        /// Note! This flag maybe is not useful for some barcode type.
        /// only linear barcode supported.
        /// </summary>
        /// <value>true display checksum; false not display</value>
        public bool DisplayChecksumDigit
        {
            get
            {
                return displayChecksumDigit;
            }
            set
            {
                displayChecksumDigit = value;
            }
        }

        /// <summary>
        /// Gets or sets the text under bar font.
        /// </summary>
        /// <value>The default is font Arial, size 11.</value>
        public Font TextFont
        {
            get
            {
                return textFont;
            }
            set
            {
                textFont = value;
            }
        }

        /// <summary>
        /// Gets or set the margin between bar and encoded text, the
        /// measurement unit come from BarcodeUnit property.
        /// </summary>
        /// <value>the margin value.</value>
        public float TextMargin
        {
            set
            {
                textMargin = value;
            }
            get
            {
                return textMargin;
            }
        }

        /// <summary>
        /// Gets or sets the picture format for drawing,allowed include
        /// Jpeg, Bmp, Png, Gif, Icon and so on.
        /// </summary>
        /// <value>the format of output instance file.</value>
        public ImageFormat Format
        {
            get
            {
                return format;
            }
            set
            {
                format = value;
            }
        }

        /// <summary>
        /// Gets or set the supplement code, which appended after main code.
        /// </summary>
        /// <value>the value of supplement code.</value>
        public string SupplementCode
        {
            get
            {
                return supplementCode;
            }
            set
            {
                supplementCode = value;
            }
        }

        /// <summary>
        /// Gets or sets the supplement code height which compare to main code.
        /// </summary>
        /// <value>value of supplement code height.</value>
        public float SupplementHeight
        {
            set
            {
                supplementHeight = value;
            }
            get
            {
                return supplementHeight;
            }
        }

        /// <summary>
        /// Gets or sets the distance between supplement code and main code.
        /// </summary>
        /// <value>the distance between sup code and main code.</value>
        public float SupplementSpace
        {
            get 
            {
                return supplementSpace;
            }
            set
            {
                supplementSpace = value;
            }
        }

        /// <summary>
        /// Gets or sets the variable used to adjust bar width for special barcode type.
        /// </summary>
        /// <value>the variable.</value>
        public float ElementScale
        {
            set
            {
                elementScale = value;
            }
            get
            {
                return elementScale;
            }
        }

        /// <summary>
        /// Gets or sets the bar ratio, and it is not good, now just for compatibility.
        /// </summary>
        /// <value>the bar ratio.</value>
        public float BarRatio
        {
            set
            {
                barRatio = value;
            }
            get
            {
                return barRatio;
            }
        }

        /// <summary>
        /// Gets or sets display the barcode start/stop flag.
        /// Note : not all barcode type support this display,just for codebar / codabar.
        /// </summary>
        /// <value>true : display start/stop; false : not display</value>
        public bool DisplayStartStopChar
        {
            get
            {
                return displayStartStopChar;
            }
            set
            {
                displayStartStopChar = value;
            }
        }

        /// <summary>
        /// Gets or sets the barcode bearer bar style.
        /// Note : only for ITF14 by now.
        /// </summary>
        /// <value>the style of bearer-bar used by ITF14 encode.</value>
        public BearerBarStyle BearerBarStyle
        {
            get
            {
                return bearerBarStyle;
            }
            set
            {
                bearerBarStyle = value;
            }
        }

        /// <summary>
        /// Gets or sets the width of bearer-bar, comparing with the narrow bar.
        /// Note : only for ITF14
        /// </summary>
        /// <value>the width of bearer-bar</value>
        public float BearerBarWidth
        {
            get
            {
                return bearerBarWidth;
            }
            set
            {
                bearerBarWidth = value;
            }
        }

        /// <summary>
        /// Gets or sets the flag of process tilde.
        /// </summary>
        /// <value>True : process tilde; false : not process.</value>
        public bool ProcessTilde
        {
            set
            {
                processTilde = value;
            }
            get
            {
                return processTilde;
            }
        }

        /// <summary>
        /// Gets or sets the value of ECI in barcode.
        /// </summary>
        /// <value>the value of ECI.</value>
        public ECI ECI
        {
            set
            {
                eci = value;
            }
            get
            {
                return eci;
            }
        }

        /// <summary>
        /// Gets or sets the mode of FNC1, only for PDF417.
        /// </summary>
        public FNC1 FNC1Mode
        {
            set
            {
                fnc1Mode = value;
            }
            get
            {
                return fnc1Mode;
            }
        }

        /// <summary>
        /// Gets or sets the start char of Codabar.
        /// </summary>
        public CodabarStartStopChar CodabarStartChar
        {
            get
            {
                return codabarStartChar;
            }
            set
            {
                codabarStartChar = value;
            }
        }

        /// <summary>
        /// Gets or sets the stop char of Codabar.
        /// </summary>
        public CodabarStartStopChar CodabarStopChar
        {
            get 
            {
                return codabarStopChar;
            }
            set
            {
                codabarStopChar = value;
            }
        }

        /// <summary>
        /// Gets or sets the ratio of Compact Codabar barcode.
        /// </summary>
        /// <value>the ratio.</value>
        public float ShortTallRatio
        {
            get
            {
                return shortTallRatio;
            }
            set
            {
                shortTallRatio = value;
            }
        }

        /// <summary>
        /// Gets or sets the number system of UPCE.
        /// </summary>
        /// <value>the value of number system.</value>
        public int UpceNumber
        {
            set
            {
                upceNumber = value;
            }
            get
            {
                return upceNumber;
            }
        }

        /// <summary>
        /// Gets or sets the composite symbol of the Linear 1D barcode.
        /// </summary>
        /// <value>true: has a Composite symbol; false: no Composite symbol.</value>
        public bool CompositeSymbol
        {
            get
            {
                return this.compositeSymbol;
            }
            set
            {
                this.compositeSymbol = value;
            }
        }

        public int SegmentWidth
        {
            get
            {
                return segmentWidth;
            }
            set
            {
                segmentWidth = value;
            }
        }

        /// <summary>
        /// Rescales every stored length from one unit to the other using the current resolution, so
        /// changing Resolution after the unit has been changed alters later conversions. Font size,
        /// ratios, bearer bar width and supplement height are not converted.
        /// </summary>
        private void _ConvertSizeUnit(BarcodeUnit currentUnit, BarcodeUnit targetUnit)
        {
            //convert step 1 : narrow bar, bar height
            barWidth = BarcodeUtils.getSize(currentUnit, targetUnit, barWidth, resolution, false);
            barHeight = BarcodeUtils.getSize(currentUnit, targetUnit, barHeight, resolution, false);
            //convert step 2 :left/right/top/bottom margin
            leftMargin = BarcodeUtils.getSize(currentUnit, targetUnit, leftMargin, resolution, true);
            rightMargin = BarcodeUtils.getSize(currentUnit, targetUnit, rightMargin, resolution, true);
            topMargin = BarcodeUtils.getSize(currentUnit, targetUnit, topMargin, resolution, true);
            bottomMargin = BarcodeUtils.getSize(currentUnit, targetUnit, bottomMargin, resolution, true);
            barcodeWidth = BarcodeUtils.getSize(currentUnit, targetUnit, barcodeWidth, resolution, true);
            barcodeHeight = BarcodeUtils.getSize(currentUnit, targetUnit, barcodeHeight, resolution, true);
            textMargin = BarcodeUtils.getSize(currentUnit, targetUnit, textMargin, resolution, true);
            supplementSpace = BarcodeUtils.getSize(currentUnit, targetUnit, supplementSpace, resolution, true);
        }

        /// <summary>
        /// Maps the public enum to the renderer's type codes. These codes are not in declaration
        /// order; for example INTERLEAVED25 is 19 and ISBN_2 is 46. Any unlisted value falls back
        /// to CODE128.
        /// </summary>
        private static int getSymbology(Symbology symbology) => symbology switch
        {
            Symbology.CODABAR => BarcodeConstants.CODABAR,
            Symbology.CODE11 => BarcodeConstants.CODE11,
            Symbology.CODE2OF5 => BarcodeConstants.CODE2OF5,
            Symbology.INTERLEAVED25 => BarcodeConstants.INTERLEAVED25,
            Symbology.CODE39 => BarcodeConstants.CODE39,
            Symbology.CODE39EX => BarcodeConstants.CODE39EX,
            Symbology.CODE93 => BarcodeConstants.CODE93,
            Symbology.CODE128 => BarcodeConstants.CODE128,
            Symbology.CODE128A => BarcodeConstants.CODE128A,
            Symbology.CODE128B => BarcodeConstants.CODE128B,
            Symbology.CODE128C => BarcodeConstants.CODE128C,
            Symbology.EAN128 => BarcodeConstants.EAN128,
            Symbology.EAN8 => BarcodeConstants.EAN8,
            Symbology.EAN8_2 => BarcodeConstants.EAN8_2,
            Symbology.EAN8_5 => BarcodeConstants.EAN8_5,
            Symbology.EAN13 => BarcodeConstants.EAN13,
            Symbology.EAN13_2 => BarcodeConstants.EAN13_2,
            Symbology.EAN13_5 => BarcodeConstants.EAN13_5,
            Symbology.ISBN => BarcodeConstants.ISBN,
            Symbology.ISBN_2 => BarcodeConstants.ISBN_2,
            Symbology.ISBN_5 => BarcodeConstants.ISBN_5,
            Symbology.ISSN => BarcodeConstants.ISSN,
            Symbology.ISSN_2 => BarcodeConstants.ISSN_2,
            Symbology.ISSN_5 => BarcodeConstants.ISSN_5,
            Symbology.ITF14 => BarcodeConstants.ITF14,
            Symbology.IDENTCODE => BarcodeConstants.IDENTCODE,
            Symbology.LEITCODE => BarcodeConstants.LEITCODE,
            Symbology.MSI => BarcodeConstants.MSI,
            Symbology.MSI10 => BarcodeConstants.MSI10,
            Symbology.MSI11 => BarcodeConstants.MSI11,
            Symbology.MSI1010 => BarcodeConstants.MSI1010,
            Symbology.MSI1110 => BarcodeConstants.MSI1110,
            Symbology.ONECODE => BarcodeConstants.ONECODE,
            Symbology.PLANET => BarcodeConstants.PLANET,
            Symbology.POSTNET => BarcodeConstants.POSTNET,
            Symbology.RM4SCC => BarcodeConstants.RM4SCC,
            Symbology.UPCA => BarcodeConstants.UPCA,
            Symbology.UPCA_2 => BarcodeConstants.UPCA_2,
            Symbology.UPCA_5 => BarcodeConstants.UPCA_5,
            Symbology.UPCE => BarcodeConstants.UPCE,
            Symbology.UPCE_2 => BarcodeConstants.UPCE_2,
            Symbology.UPCE_5 => BarcodeConstants.UPCE_5,
            Symbology.DATABAR => BarcodeConstants.RSS14,
            Symbology.DATABAR_STACKED => BarcodeConstants.RSS14STACKED,
            Symbology.DATABAR_STACKEDOMNI => BarcodeConstants.RSS14STACKEDOMNI,
            Symbology.DATABAR_LIMITED => BarcodeConstants.RSSLIMITED,
            Symbology.DATABAR_EXPANDED => BarcodeConstants.RSSEXPANDED,
            Symbology.DATABAR_EXPANDEDSTACKED => BarcodeConstants.RSSEXPANDEDSTACKED,
            _ => BarcodeConstants.CODE128,
        }
            ;

        /// <summary>
        /// Any FNC1 value that is not listed maps to 0, which is the same as FNC1_NONE.
        /// </summary>
        private static int getFNC1(FNC1 fnc1) => fnc1 switch
        {
            FNC1.FNC1_NONE => BarcodeConstants.FNC1_NONE,
            FNC1.FNC1_1ST_POS => BarcodeConstants.FNC1_1ST_POS,
            FNC1.FNC1_2ND_POS => BarcodeConstants.FNC1_2ND_POS,
            _ => BarcodeConstants.FNC1_NONE,
        }
            ;

        /// <summary>
        /// Any value that is not listed falls back to 'A', which is the same as the default start
        /// and stop character.
        /// </summary>
        private static char getCodabarChar(CodabarStartStopChar cssc) => cssc switch
        {
            CodabarStartStopChar.A => 'A',
            CodabarStartStopChar.B => 'B',
            CodabarStartStopChar.C => 'C',
            CodabarStartStopChar.D => 'D',
            _ => 'A',
        }
            ;
    }
}
