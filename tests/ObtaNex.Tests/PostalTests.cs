/*
 * Checks the POSTNET, PLANET, RM4SCC and Intelligent Mail (ONECODE) encoders. The tests cover bar
 * states against expected strings, read-back with ZXing, the check character in the text,
 * refusals, and short-bar height. States samples one pixel column per bar from a drawing with
 * one-pixel bars and gaps. The text test drives BarcodeRenderer directly through setType, setData,
 * setShowText and encode.
 */
using System.Drawing;
using System.Linq;
using Rendering;
using Elements;
using BarcodeDefinitions;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class PostalTests
    {
        // A bar's state: 1 when it reaches the top, 2 when it reaches the bottom (the zint --dump rows).
        static string States(Linear linear)
        {
            // Bars sit at even x, so n bars are 2n − 1 pixels wide and (width + 1) / 2 gives n.
            // The state sum runs from 0 to 3, with 3 for a full-height bar.
            using (Bitmap b = linear.drawBarcodeOnBitmap())
                return string.Concat(Enumerable.Range(0, (b.Width + 1) / 2).Select(i => (char)('0' + (b.GetPixel(2 * i, 0).R < 128 ? 1 : 0) + (b.GetPixel(2 * i, b.Height - 1).R < 128 ? 2 : 0))));
        }

        // Expected: zint -b 40/82/70/85 --dump; the ONECODE one is also the USPS-B-3200 worked example.
        [Theory]
        [InlineData(Symbology.POSTNET, "12345", "32223322323223322322323232232323")]
        [InlineData(Symbology.POSTNET, "123456789", "3222332232322332232232323223322322233223232322232323")]
        [InlineData(Symbology.PLANET, "12345678901", "33332233232332233233232323322332333223323232332233333322323323")]
        [InlineData(Symbology.RM4SCC, "W1J0TR01", "11320021312030033321030120033021313203")]
        [InlineData(Symbology.RM4SCC, "SN34RD1A", "13030320120132031301203120213212112213")]
        [InlineData(Symbology.ONECODE, "0123456709498765432101234567891", "11203323021201121103202211122020021312122203332200012311123021121")]
        [InlineData(Symbology.ONECODE, "00040123456789012345", "01002201123022332311213131000130312233133310012130333201110330012")]
        public void BarsMatchZint(Symbology symbology, string code, string expected)
        {
            // Expected lengths follow the bar counts: POSTNET 12345 has a frame bar, 5 × 5 digit
            // bars, 5 check bars and a closing frame bar, 32 in all.
            Assert.Equal(expected, States(new Linear { Symbology = symbology, Code = code, BarWidth = 1, BarHeight = 10, DisplayText = false }));
        }

        [Fact]
        public void OneCodeReadsBack()
        {
            string code = "0123456709498765432101234567891";
            // The margins give the reader quiet zones above, below and to each side.
            using (Bitmap b = new Linear { Symbology = Symbology.ONECODE, Code = code, BarHeight = 40, LeftMargin = 20, RightMargin = 20, TopMargin = 10, BottomMargin = 10 }.drawBarcodeOnBitmap())
                Assert.Equal(code, Read.Decode(b, BarcodeFormat.IMB).Text);
        }

        [Theory]
        [InlineData(BarcodeConstants.POSTNET, "12345", "123455")]
        [InlineData(BarcodeConstants.POSTNET, "555551237", "5555512372")]
        [InlineData(BarcodeConstants.PLANET, "12345678901", "123456789014")]
        [InlineData(BarcodeConstants.RM4SCC, "W1J0TR01", "W1J0TR01W")]
        public void TextShowsTheCheckCharacter(int type, string code, string expected)
        {
            BarcodeRenderer renderer = new BarcodeRenderer();
            renderer.setType(type);
            renderer.setData(code);
            renderer.setShowText(true);
            TextPlacement[] text;
            renderer.encode(out text);
            // The check digit brings the digit sum up to a multiple of 10: 1+2+3+4+5 = 15 takes 5,
            // and the digits of 555551237 sum to 38 and take 2.
            Assert.Equal(expected, text[0].textStr);
        }

        [Theory]
        [InlineData(Symbology.POSTNET, "1234A")]
        [InlineData(Symbology.POSTNET, "123456")]
        [InlineData(Symbology.PLANET, "123456789012")]
        [InlineData(Symbology.RM4SCC, "ab12")]
        [InlineData(Symbology.RM4SCC, "")]
        [InlineData(Symbology.ONECODE, "0123456709498765432")]
        [InlineData(Symbology.ONECODE, "05234567094987654321")]
        public void RefusesBadDataAndLengths(Symbology symbology, string code)
        {
            // ONECODE takes 20, 25, 29 or 31 digits, and its second digit must be 0 to 4, so 19
            // digits and a leading 05 are refused. RM4SCC refuses lower case and an empty code.
            Assert.Null(new Linear { Symbology = symbology, Code = code }.drawBarcodeAsBytes());
        }

        [Fact]
        public void ShortTallRatioShortensShortBars()
        {
            Linear linear = new Linear { Symbology = Symbology.POSTNET, Code = "12345", BarWidth = 1, BarHeight = 20, DisplayText = false };
            int Short(float ratio)
            {
                // A short bar is BarHeight × ratio: 20 × 0.4 = 8 and 20 × 0.2 = 4 pixels.
                linear.ShortTallRatio = ratio;
                using (Bitmap b = linear.drawBarcodeOnBitmap())
                    return Enumerable.Range(0, b.Height).Count(y => b.GetPixel(2, y).R < 128);
            }
            // Column 2 is the first bar of the digit 1, which is short; column 0 would be the tall
            // frame bar.
            Assert.Equal(8, Short(0.4f));
            Assert.Equal(4, Short(0.2f));
        }
    }
}
