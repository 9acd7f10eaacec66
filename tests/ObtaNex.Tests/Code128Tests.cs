/*
 * Draws the Code 128 variants with ProcessTilde on and decodes them with ZXing. The tests check
 * tilde escapes, FNC1 placement for GS1 data, set C packing and refused input, and one test
 * inspects the automatic encoder's codewords directly.
 */
using System.Drawing;
using Filtering;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class Code128Tests
    {
        /// <summary>
        /// With AssumeGS1 the reader prefixes "]C1" for a leading FNC1 and turns each later FNC1
        /// into the GS character 0x1D; the expected strings in the GS1 tests depend on both.
        /// </summary>
        static string ReadBack(Symbology s, string code, bool gs1 = false)
        {
            using (Bitmap bitmap = new Linear { Symbology = s, Code = code, ProcessTilde = true }.drawBarcodeOnBitmap())
            {
                BarcodeReader reader = new BarcodeReader();
                reader.Options.PossibleFormats = new[] { BarcodeFormat.CODE_128 };
                reader.Options.AssumeGS1 = gs1;
                return reader.Decode(bitmap)?.Text;
            }
        }

        [Theory]
        [InlineData(Symbology.CODE128, "Ab~d009c123456x")]
        [InlineData(Symbology.CODE128A, "ABC~d009-12")]
        [InlineData(Symbology.CODE128B, "Hello, World!")]
        [InlineData(Symbology.CODE128C, "12345678")]
        public void EachTypeReadsBack(Symbology s, string code)
        {
            // "~d009" is the tilde form of decimal 9, so the decoded text is expected to hold a
            // tab in its place.
            Assert.Equal(code.Replace("~d009", "\t"), ReadBack(s, code));
        }

        [Fact]
        public void DefaultLinearDrawsCode128()
        {
            using (Bitmap bitmap = new Linear().drawBarcodeOnBitmap())
                Assert.Equal("1234", Read.Decode(bitmap, BarcodeFormat.CODE_128).Text);
        }

        [Fact]
        public void Ean128PutsFnc1AfterStartAndAfterVariableElementsButTheLast()
        {
            // In the first case only the fixed-length AIs 01 and 17 come before the last AI, so no
            // GS appears. In the second, the variable-length AI 10 is followed by 17, so a GS
            // separates them.
            Assert.Equal("]C10109501101530003172501011012", ReadBack(Symbology.EAN128, "(01)09501101530003(17)250101(10)12", true));
            Assert.Equal("]C110AB12\u001d17250101", ReadBack(Symbology.EAN128, "(10)AB12(17)250101", true));
            Assert.Equal("]C11012\u001d2134", ReadBack(Symbology.CODE128, "~11012~12134", true));
        }

        [Fact]
        public void LowerFIsDataNotFnc1AndALoneControlCharacterDraws()
        {
            Assert.Equal("proof of life", ReadBack(Symbology.CODE128, "proof of life"));
            Assert.Equal("]C110abcdef\u001d2112", ReadBack(Symbology.EAN128, "(10)abcdef(21)12", true));
            Assert.Equal("\t", ReadBack(Symbology.CODE128, "~d009"));
        }

        [Fact]
        public void AutoSwitchesToSetCForFourDigitsAndAddsMod103()
        {
            int[] cw = new Code128Encoding.Code128AutoEncoder().convertCodeword(new CodewordFilter("AB123456", false, null, false));
            // Worked: 104 is Start B, 'A' and 'B' are 33 and 34, 99 switches to set C, and 12 34
            // 56 are the digit pairs. 26 is the check: 104 + 33 + 2*34 + 3*99 + 4*12 + 5*34 + 6*56
            // = 1056, and 1056 mod 103 = 26.
            Assert.Equal(new[] { 104, 33, 34, 99, 12, 34, 56, 26 }, cw);
        }

        [Fact]
        public void RefusedDataAndSetCIsNarrower()
        {
            Assert.Null(new Linear { Symbology = Symbology.CODE128C, Code = "12A4" }.drawBarcodeAsBytes());
            Assert.Null(new Linear { Symbology = Symbology.CODE128C, Code = "123" }.drawBarcodeAsBytes());
            Assert.Null(new Linear { Symbology = Symbology.CODE128A, Code = "abc" }.drawBarcodeAsBytes());
            Assert.Null(new Linear { Symbology = Symbology.EAN128, Code = "(01)123" }.drawBarcodeAsBytes());
            Linear c = new Linear { Symbology = Symbology.CODE128C, Code = "12345678", DisplayText = false };
            Linear b = new Linear { Symbology = Symbology.CODE128B, Code = "12345678", DisplayText = false };
            Assert.True(c.drawBarcodeOnBitmap().Width < b.drawBarcodeOnBitmap().Width);
        }
    }
}
