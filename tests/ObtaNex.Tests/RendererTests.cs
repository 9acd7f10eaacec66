/*
 * Tests that a Linear barcode's size, resolution, unit conversion and rotation reach the drawn
 * bitmap, and that the turned image still decodes.
 */
using System.Drawing;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class RendererTests
    {
        [Fact]
        public void CentimetresAtAResolutionSizeTheImageAndRotationTurnsIt()
        {
            Linear linear = new Linear { Symbology = Symbology.CODABAR, Code = "12345-$", DisplayText = false };
            linear.Resolution = 300;
            linear.BarcodeUnit = BarcodeUnit.CM;
            linear.BarWidth = 0.05f;
            linear.BarHeight = 2;
            linear.LeftMargin = linear.RightMargin = linear.TopMargin = linear.BottomMargin = 0.5f;
            // Rotate270 turns the symbol on its side, so the bitmap's width comes from bar height
            // plus the top and bottom margins rather than from the bars' run.
            linear.Rotate = Rotate.Rotate270;
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                // 2 cm of bars and 1 cm of margins at 300 dpi, turned on its side.
                Assert.Equal(355, bitmap.Width);
                // The bitmap carries the Resolution value as its DPI, not only as a pixel count.
                Assert.Equal(300, (int)bitmap.HorizontalResolution);
                Assert.True(bitmap.Height > bitmap.Width);
                // The text read back includes "A" at both ends because the reader is told to keep
                // the Codabar start and stop characters.
                Assert.Equal("A12345-$A", Read.Decode(bitmap, BarcodeFormat.CODABAR).Text);
            }
        }

        [Fact]
        public void UnitChangeConvertsTheSizes()
        {
            // At 254 dpi one centimetre is exactly 100 pixels, which keeps the expected values
            // round.
            Linear linear = new Linear { Resolution = 254, BarcodeUnit = BarcodeUnit.CM, BarWidth = 0.1f, LeftMargin = 0.25f };
            linear.BarcodeUnit = BarcodeUnit.PIXEL;
            // 0.1 cm × 100 px/cm = 10 px and 0.25 cm → 25 px, checked to three decimal places.
            Assert.Equal(10, linear.BarWidth, 3);
            Assert.Equal(25, linear.LeftMargin, 3);
            linear.BarcodeUnit = BarcodeUnit.INCH;
            // Converting from pixels to inches divides by the resolution: 25 px / 254 dpi ≈ 0.0984
            // in.
            Assert.Equal(25f / 254, linear.LeftMargin, 3);
        }

        [Theory]
        [InlineData(Rotate.Rotate90, true)]
        [InlineData(Rotate.Rotate180, false)]
        public void RotationTurnsTheImage(Rotate rotate, bool turned)
        {
            Linear linear = new Linear { Symbology = Symbology.CODABAR, Code = "123", DisplayText = false, Rotate = rotate };
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                // An unrotated Codabar "123" is wider than tall, so only a quarter turn makes
                // Height exceed Width; a half turn keeps the landscape shape.
                Assert.Equal(turned, bitmap.Height > bitmap.Width);
                Assert.NotNull(Read.Decode(bitmap, BarcodeFormat.CODABAR));
            }
        }
    }
}
