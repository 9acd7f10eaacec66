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
            control.Size = new Size(width, height);
            form.Controls.Add(control);
            Bitmap bitmap = new Bitmap(control.Width, control.Height);
            Graphics g = Graphics.FromImage(bitmap);
            g.Clear(Color.White);
            typeof(Control).GetMethod("OnPaint", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(control, new object[] { new PaintEventArgs(g, new Rectangle(Point.Empty, control.Size)) });
            return bitmap;
        }

        [Fact]
        public void LinearQRAndDataMatrixControlsPaintReadableBarcodes()
        {
            Assert.Equal("WIN-39", Read.Decode(Paint(new WinLinearBarcode { Symbology = Symbology.CODE39, Code = "WIN-39", AddChecksum = false }), BarcodeFormat.CODE_39).Text);
            Result qr = Read.Decode(Paint(new WinQRCode { Code = "win qr", ECL = QRCodeECL.H }), BarcodeFormat.QR_CODE);
            Assert.Equal("win qr", qr.Text);
            Assert.Equal("H", qr.ResultMetadata[ResultMetadataType.ERROR_CORRECTION_LEVEL].ToString());
            Assert.Equal("win dm", Read.Decode(Paint(new WinDataMatrix { Code = "win dm", FormatMode = DataMatrixFormatMode.Format_16X16, ModuleSize = 4, LeftMargin = 8, TopMargin = 8 }, 80, 80), BarcodeFormat.DATA_MATRIX).Text);
        }

        [Fact]
        public void MicroQRControlPaintsItsSymbolAndTakesItsSize()
        {
            WinMicroQRCode control = new WinMicroQRCode { Code = "12345", Version = MicroQRCodeVersion.M2_L };
            Bitmap painted = Paint(control);
            Bitmap expected = new MicroQRCode { Code = "12345", Version = MicroQRCodeVersion.M2_L }.drawBarcodeOnBitmap();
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
            control.Refresh();
            Assert.Equal("second", Read.Decode(Paint(control), BarcodeFormat.QR_CODE).Text);
            MemoryStream stream = new MemoryStream();
            control.Save2Image(stream);
            Assert.Equal("second", Read.Decode(new Bitmap(stream), BarcodeFormat.QR_CODE).Text);
            string file = Path.GetTempFileName();
            control.Save2Image(file);
            using (Bitmap saved = new Bitmap(file))
            {
                Assert.Equal("second", Read.Decode(saved, BarcodeFormat.QR_CODE).Text);
            }
        }
    }
}
