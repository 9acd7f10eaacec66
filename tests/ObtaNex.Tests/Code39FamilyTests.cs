/*
 * Tests the Code 39, Code 93, Code 11, 2 of 5 and ITF encoders. It covers decoded read-back
 * including check characters, exact module rows against reference strings, and bitmap width as
 * BarRatio and ElementScale change. It also covers text built through BarcodeRenderer with the
 * check and start/stop display options, and null output for data outside a set or of the wrong
 * length.
 */
using System.Drawing;
using Rendering;
using Elements;
using BarcodeDefinitions;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class Code39FamilyTests
    {
        /// <summary>
        /// In "CODE39W" the W is the mod 43 check: 12 + 24 + 13 + 14 + 3 + 9 = 75, 75 mod 43 = 32,
        /// and index 32 is W. For "123456789" the 2 of 5 check is 5, since the sum weighted 3,1
        /// from the right is 95. Code 93 reads back without its C and K characters.
        /// </summary>
        [Theory]
        [InlineData(Symbology.CODE39, "CODE39", true, BarcodeFormat.CODE_39, "CODE39W")]
        [InlineData(Symbology.CODE39, "A-1 $", false, BarcodeFormat.CODE_39, "A-1 $")]
        [InlineData(Symbology.CODE93, "TEST93", true, BarcodeFormat.CODE_93, "TEST93")]
        [InlineData(Symbology.CODE93, "A-1 $/+%.", true, BarcodeFormat.CODE_93, "A-1 $/+%.")]
        [InlineData(Symbology.INTERLEAVED25, "1234567890", false, BarcodeFormat.ITF, "1234567890")]
        [InlineData(Symbology.INTERLEAVED25, "123456789", true, BarcodeFormat.ITF, "1234567895")]
        [InlineData(Symbology.ITF14, "1234567890123", false, BarcodeFormat.ITF, "12345678901231")]
        public void ReadsBackWithItsCheckCharacters(Symbology symbology, string code, bool check, BarcodeFormat format, string expected)
        {
            // The 40-pixel margins give the decoder room on both sides of the bars.
            Linear linear = new Linear { Symbology = symbology, Code = code, AddChecksum = check, LeftMargin = 40, RightMargin = 40 };
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                Assert.Equal(expected, Read.Decode(bitmap, format).Text);
            }
        }

        [Fact]
        public void Code39ExtendedEncodesAsciiAndTildeCodes()
        {
            Linear linear = new Linear { Symbology = Symbology.CODE39EX, Code = "Hi, ~d064x~d126!", ProcessTilde = true, AddChecksum = false };
            BarcodeReader reader = new BarcodeReader();
            reader.Options.PossibleFormats = new[] { BarcodeFormat.CODE_39 };
            reader.Options.UseCode39ExtendedMode = true;
            reader.Options.TryHarder = true;
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                // "~d064" stands for '@' and "~d126" for '~'. In extended mode the reader turns
                // the shift pairs back into these characters.
                Assert.Equal("Hi, @x~!", reader.Decode(bitmap).Text);
            }
        }

        // Expected modules from zint --dump (Code 11 = -b 1, Code 2 of 5 = Industrial 2 of 5, -b 7, ratio 3).
        [Theory]
        [InlineData(Symbology.CODE11, "123-45", true, 2, "1011001011010110100101101100101010110101011011011011010110110101011001")]
        [InlineData(Symbology.CODE11, "123-4567890", true, 2, "101100101101011010010110110010101011010101101101101101010011010101001101101001011010101010110101011010101101011001")]
        [InlineData(Symbology.CODE2OF5, "1234", false, 3, "111011101011101010101110101110101011101110111010101010101110101110111010111")]
        [InlineData(Symbology.CODE2OF5, "1234", true, 3, "11101110101110101010111010111010101110111011101010101010111010111011101010111010111010111")]
        public void ModulesMatchZint(Symbology symbology, string code, bool check, float ratio, string expected)
        {
            // BarWidth 1 with no text makes each module one pixel, so the middle pixel row gives
            // one character per module. For "123-45" the Code 11 check is 5: 5 + 4*2 + 10*3 + 3*4
            // + 2*5 + 1*6 = 71, and 71 mod 11 = 5.
            Linear linear = new Linear { Symbology = symbology, Code = code, AddChecksum = check, BarRatio = ratio, BarWidth = 1, DisplayText = false };
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                Assert.Equal(expected, Read.Row(bitmap, bitmap.Height / 2));
            }
        }

        [Fact]
        public void BarRatioAndElementScaleWidenCode39()
        {
            // Four characters of 6 narrow and 3 wide elements, 3 gaps, 3 pixels a module.
            Linear linear = new Linear { Symbology = Symbology.CODE39, Code = "AB", AddChecksum = false, DisplayText = false };
            // 4 characters * 12 modules + 3 gaps = 51 modules, so 153 pixels.
            Assert.Equal(3 * (4 * 12 + 3), linear.drawBarcodeOnBitmap().Width);
            linear.BarRatio = 3;
            // Ratio 3 makes each character 6 + 3*3 = 15 modules.
            Assert.Equal(3 * (4 * 15 + 3), linear.drawBarcodeOnBitmap().Width);
            linear.ElementScale = 2;
            // ElementScale 2 keeps the characters at 15 modules but doubles each gap, 3 * (60 + 6)
            // = 198.
            Assert.Equal(3 * (4 * 15 + 6), linear.drawBarcodeOnBitmap().Width);
        }

        [Theory]
        [InlineData(BarcodeConstants.CODE39, "CODE39", true, true, "*CODE39W*")]
        [InlineData(BarcodeConstants.CODE39, "CODE39", false, true, "*CODE39*")]
        [InlineData(BarcodeConstants.CODE39, "CODE39", true, false, "CODE39W")]
        [InlineData(BarcodeConstants.CODE11, "0123456789", true, false, "01234567890")]
        [InlineData(BarcodeConstants.CODE11, "01234567890", true, false, "0123456789019")]
        [InlineData(BarcodeConstants.CODE2OF5, "1234", true, false, "12348")]
        [InlineData(BarcodeConstants.ITF14, "1234567890123", true, false, "12345678901231")]
        public void TextShowsCheckAndStartStopCharactersAsSet(int type, string code, bool checkShown, bool startStop, string expected)
        {
            BarcodeRenderer renderer = new BarcodeRenderer();
            renderer.setType(type);
            renderer.setData(code);
            renderer.setShowText(true);
            renderer.setShowCheckSumChar(checkShown);
            renderer.setShowStartStopInText(startStop);
            TextPlacement[] text;
            renderer.encode(out text);
            Assert.Equal(expected, text[0].textStr);
            // With the check display off, the second encode must give the bare code, wrapped in
            // '*' only when startStop is on.
            renderer.setShowCheckSumChar(false);
            renderer.encode(out text);
            Assert.Equal(startStop ? "*" + code + "*" : code, text[0].textStr);
        }

        [Theory]
        [InlineData(Symbology.CODE39, "abc", true)]
        [InlineData(Symbology.CODE39, "A*B", true)]
        [InlineData(Symbology.CODE39EX, "caf\u00e9", true)]
        [InlineData(Symbology.CODE93, "ab", true)]
        [InlineData(Symbology.CODE11, "12A", true)]
        [InlineData(Symbology.CODE2OF5, "12-3", true)]
        [InlineData(Symbology.INTERLEAVED25, "123", false)]
        [InlineData(Symbology.INTERLEAVED25, "1234", true)]
        [InlineData(Symbology.ITF14, "123456789012", true)]
        public void RefusesDataOutsideItsSetOrLength(Symbology symbology, string code, bool check)
        {
            // Two of these refusals are worked cases. '*' is index 43 and é is above 127.
            // INTERLEAVED25 refuses "123" without a check (three digits) and "1234" with one (five
            // digits).
            Assert.Null(new Linear { Symbology = symbology, Code = code, AddChecksum = check }.drawBarcodeAsBytes());
        }
    }
}
