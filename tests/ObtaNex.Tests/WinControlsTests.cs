/*
 * Tests the WinForms barcode controls by hosting each on a form and calling its protected OnPaint
 * through reflection with a Graphics drawn onto a white bitmap. The painted pixels are then
 * decoded with Read.Decode or compared with a standalone symbol. The remaining tests cover
 * Save2Image to a stream and to a file, before and after painting. They also check that painting
 * does not dispose the caller's Graphics and that setting Code invalidates a shown control.
 */
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using ObtaNex.Barcode;
using ObtaNex.Barcode.Win;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class WinControlsTests
    {
        /// <summary>Puts the control on a form and paints it into a bitmap through its OnPaint.</summary>
        static Bitmap Paint(Control control, int width = 400, int height = 300)
        {
            Form form = new Form();
            // The size is set before the bitmap is made so the bitmap matches the control; a
            // control may still change its own Size while painting.
            control.Size = new Size(width, height);
            form.Controls.Add(control);
            Bitmap bitmap = new Bitmap(control.Width, control.Height);
            Graphics g = Graphics.FromImage(bitmap);
            // Clearing to white gives undrawn areas a light background, which the decoder needs.
            g.Clear(Color.White);
            OnPaint(control, g);
            return bitmap;
        }

        static void OnPaint(Control control, Graphics g)
        {
            // OnPaint is protected, so it is reached by reflection; invoking the base Control
            // method still dispatches to each control's override.
            typeof(Control).GetMethod("OnPaint", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(control, new object[] { new PaintEventArgs(g, new Rectangle(Point.Empty, control.Size)) });
        }

        [Fact]
        public void LinearQRAndDataMatrixControlsPaintReadableBarcodes()
        {
            // With AddChecksum false no check character is added, so the decoded text is exactly
            // Code.
            Assert.Equal("WIN-39", Read.Decode(Paint(new WinLinearBarcode { Symbology = Symbology.CODE39, Code = "WIN-39", AddChecksum = false }), BarcodeFormat.CODE_39).Text);
            Result qr = Read.Decode(Paint(new WinQRCode { Code = "win qr", ECL = QRCodeECL.H }), BarcodeFormat.QR_CODE);
            Assert.Equal("win qr", qr.Text);
            // Reading the error correction level from the result metadata shows that the ECL
            // setting reaches the drawn symbol.
            Assert.Equal("H", qr.ResultMetadata[ResultMetadataType.ERROR_CORRECTION_LEVEL].ToString());
            // A 16×16 symbol at 4 pixels per module is 64 pixels; with 8-pixel left and top
            // margins it ends at 72, inside the 80×80 control.
            Assert.Equal("win dm", Read.Decode(Paint(new WinDataMatrix { Code = "win dm", FormatMode = DataMatrixFormatMode.Format_16X16, ModuleSize = 4, LeftMargin = 8, TopMargin = 8 }, 80, 80), BarcodeFormat.DATA_MATRIX).Text);
        }

        [Fact]
        public void MicroQRControlPaintsItsSymbolAndTakesItsSize()
        {
            WinMicroQRCode control = new WinMicroQRCode { Code = "12345", Version = MicroQRCodeVersion.M2_L };
            Bitmap painted = Paint(control);
            Bitmap expected = new MicroQRCode { Code = "12345", Version = MicroQRCodeVersion.M2_L }.drawBarcodeOnBitmap();
            // Although Paint sized the control to 400×300, after painting it has taken the size of
            // the symbol the standalone MicroQRCode draws.
            Assert.Equal(expected.Size, control.Size);
            for (int y = 0; y < expected.Height; y++)
                for (int x = 0; x < expected.Width; x++)
                    Assert.Equal(expected.GetPixel(x, y).R < 128, painted.GetPixel(x, y).R < 128);
        }

        [Fact]
        public void ANewCodeShowsAfterRefreshAndSave2ImageWritesWhatWasPainted()
        {
            WinQRCode control = new WinQRCode { Code = "first" };
            Paint(control);
            control.Code = "second";
            // The first paint fixes an image for "first"; this checks that after a new Code and
            // Refresh, both the next paint and Save2Image reflect "second".
            control.Refresh();
            Assert.Equal("second", Read.Decode(Paint(control), BarcodeFormat.QR_CODE).Text);
            MemoryStream stream = new MemoryStream();
            control.Save2Image(stream);
            Assert.Equal("second", Read.Decode(new Bitmap(stream), BarcodeFormat.QR_CODE).Text);
            // GetTempFileName gives a .tmp name; Bitmap loads the file by its content, not its
            // extension.
            string file = Path.GetTempFileName();
            control.Save2Image(file);
            using (Bitmap saved = new Bitmap(file))
            {
                Assert.Equal("second", Read.Decode(saved, BarcodeFormat.QR_CODE).Text);
            }
        }

        [Theory]
        [InlineData(typeof(WinLinearBarcode))]
        [InlineData(typeof(WinQRCode))]
        [InlineData(typeof(WinDataMatrix))]
        [InlineData(typeof(WinMicroQRCode))]
        public void PaintLeavesTheGraphicsOfThePaintEventOpen(Type type)
        {
            using (Bitmap bitmap = new Bitmap(100, 100))
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                OnPaint((Control)Activator.CreateInstance(type), g);
                // If the control's OnPaint disposed the Graphics it was given, this Clear would
                // throw.
                g.Clear(Color.White);
            }
        }

        [Theory]
        [InlineData(typeof(WinLinearBarcode), BarcodeFormat.CODE_128)]
        [InlineData(typeof(WinQRCode), BarcodeFormat.QR_CODE)]
        [InlineData(typeof(WinDataMatrix), BarcodeFormat.DATA_MATRIX)]
        public void Save2ImageBeforeAnyPaintTakesTheCurrentCode(Type type, BarcodeFormat format)
        {
            Control control = (Control)Activator.CreateInstance(type);
            type.GetProperty("Code").SetValue(control, "SAVED 1");
            // The controls share no common base type here that exposes these properties, so they
            // are set by name; the 10-unit margins give the decoder a quiet zone.
            foreach (string margin in new[] { "LeftMargin", "RightMargin", "TopMargin", "BottomMargin" }) type.GetProperty(margin).SetValue(control, 10f);
            MemoryStream stream = new MemoryStream();
            // Save2Image is overloaded, so the stream and file versions are picked by their
            // parameter type.
            type.GetMethod("Save2Image", new[] { typeof(Stream) }).Invoke(control, new object[] { stream });
            // A default WinLinearBarcode is expected to decode as Code 128, per the test data.
            Assert.Equal("SAVED 1", Read.Decode(new Bitmap(stream), format).Text);
            string file = Path.GetTempFileName();
            type.GetMethod("Save2Image", new[] { typeof(string) }).Invoke(control, new object[] { file });
            using (Bitmap saved = new Bitmap(file)) Assert.Equal("SAVED 1", Read.Decode(saved, format).Text);
        }

        [Theory]
        [InlineData(typeof(WinQRCode))]
        [InlineData(typeof(WinDataMatrix))]
        [InlineData(typeof(WinMicroQRCode))]
        public void SettingCodeInvalidatesTheShownControl(Type type)
        {
            Control control = (Control)Activator.CreateInstance(type);
            using (Form form = new Form())
            {
                form.Controls.Add(control);
                form.Show();
                bool invalidated = false;
                // The handler is attached after Show, so only invalidation caused by setting Code
                // is counted, not the first display.
                control.Invalidated += (s, e) => invalidated = true;
                type.GetProperty("Code").SetValue(control, "12");
                Assert.True(invalidated);
            }
        }
    }
}
