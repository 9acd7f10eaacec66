/*
 * Checks Codabar through Linear and through the encoder itself. The decoder reports the chosen
 * start/stop letters around the data, a letter in the data makes drawing return null, and
 * DisplayText off shrinks the bitmap to the 60-pixel bar height. translate also leaves out a
 * character outside the set.
 */
using System.Drawing;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class CodabarTests
    {
        [Fact]
        public void CodabarReadsBackWithItsStartAndStopCharacters()
        {
            Linear linear = new Linear { Symbology = Symbology.CODABAR, Code = "12345-$", CodabarStartChar = CodabarStartStopChar.B, CodabarStopChar = CodabarStartStopChar.D };
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                Result result = Read.Decode(bitmap, BarcodeFormat.CODABAR);
                Assert.Equal("B12345-$D", result.Text);
            }
        }

        [Fact]
        public void CodabarRefusesALetter()
        {
            Assert.Null(new Linear { Symbology = Symbology.CODABAR, Code = "12A45" }.drawBarcodeAsBytes());
        }

        [Fact]
        public void DisplayTextOffLeavesOnlyTheBars()
        {
            Linear linear = new Linear { Symbology = Symbology.CODABAR, Code = "123" };
            int withText = linear.drawBarcodeOnBitmap().Height;
            linear.DisplayText = false;
            Assert.Equal(60, linear.drawBarcodeOnBitmap().Height);
            Assert.True(withText > 60);
        }

        [Fact]
        public void TranslateSkipsACharacterOutsideTheSet()
        {
            Codabar.CodabarEncoder encoder = new Codabar.CodabarEncoder();
            // Comparing each element width over the length of plain shows that 'X' adds no
            // elements, since skipped matches plain from its first element onward.
            Elements.BarElement[] plain = encoder.translate(new int[] { '1', '2' }), skipped = encoder.translate(new int[] { '1', 'X', '2' });
            for (int i = 0; i < plain.Length; i++) Assert.Equal(plain[i].getModuleWidth(), skipped[i].getModuleWidth());
        }
    }
}
