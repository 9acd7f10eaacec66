/*
 * Checks the Data Matrix encoder in three ways: it decodes drawn symbols with ZXing, reads raw
 * codewords from the encoder, and compares module dumps with expected hex rows. Draw sets a
 * 4-pixel module and 20-pixel margins before decoding. Codewords runs the data filter and the
 * encoder directly, with no drawing. Dump turns a bitmap into hex rows, and the PDF417 tests call
 * it too.
 */
using System.Drawing;
using System.Linq;
using System.Text;
using ObtaNex.Barcode;
using Xunit;
using ZXing;
using ZXing.Datamatrix.Encoder;

namespace ObtaNex.Tests
{
    public class DataMatrixTests
    {
        /// <summary>Module rows as `zint --dump` prints them, rows joined by '|'.</summary>
        internal static string Dump(Bitmap b, int rowHeight)
        {
            StringBuilder s = new StringBuilder();
            // Sampling starts at half a row height, so each read falls in the middle of a module
            // row; x moves one pixel per module, so the bitmap must be drawn one pixel per module
            // wide.
            for (int y = rowHeight / 2; y < b.Height; y += rowHeight)
            {
                for (int x = 0; x < b.Width; x += 4)
                {
                    int v = 0;
                    // Four pixels make one hex digit, with a dark pixel (red below 128) as 1;
                    // pixels past the right edge count as 0, so a 12-module row still ends in a
                    // whole digit.
                    for (int k = 0; k < 4; k++) v = v * 2 + (x + k < b.Width && b.GetPixel(x + k, y).R < 128 ? 1 : 0);
                    // A space follows every second digit except the last: width 16 gives "AA AA"
                    // and width 12 gives "AA A".
                    s.Append(v.ToString("X")).Append(x % 8 == 4 && x + 4 < b.Width ? " " : "");
                }
                s.Append('|');
            }
            return s.ToString();
        }

        static string Codewords(string data, int mode = 0, int fnc1 = 0)
        {
            DataMatrixEncoding.DataMatrixEncoder encoder = new DataMatrixEncoding.DataMatrixEncoder();
            encoder.configure(new Rendering.BarcodeRenderer { dataMode = mode, fnc1Mode = fnc1 });
            SymbolInfo symbol;
            // The chosen symbol is discarded, and the returned string holds one codeword per char.
            return encoder.toCodewords(new Filtering.CodewordFilter(data, true, null, false).getMsgValSeq(), out symbol);
        }

        static Result Draw(DataMatrix d)
        {
            d.ModuleSize = 4;
            // The 20-pixel margins give the reader a quiet zone around the symbol.
            d.LeftMargin = d.RightMargin = d.TopMargin = d.BottomMargin = 20;
            return Read.Decode(d.drawBarcodeOnBitmap(), BarcodeFormat.DATA_MATRIX);
        }

        [Fact]
        public void DataMatrixReadsBackInEveryDataMode()
        {
            // Nine copies of the 23-character phrase make 207 characters, cut to 200.
            string text = new StringBuilder().Insert(0, "ITEM 42 QTY 0123456789 ", 9).ToString(0, 200);
            foreach (DataMatrixDataMode mode in System.Enum.GetValues(typeof(DataMatrixDataMode)))
            {
                // With no Code set, the symbol reads back as "DataMatrix".
                Assert.Equal("DataMatrix", Draw(new DataMatrix { DataMode = mode }).Text);
                Assert.Equal(text, Draw(new DataMatrix { Code = text, DataMode = mode }).Text);
            }
        }

        [Theory]
        [InlineData("|a\u00e9", DataMatrixDataMode.C40)]
        [InlineData("\u00dcAa\u00e9", DataMatrixDataMode.C40)]
        [InlineData("AB\u00fc", DataMatrixDataMode.Text)]
        [InlineData("\u00fc\u00f1\u00fc", DataMatrixDataMode.Text)]
        [InlineData("a\u00e9\u00dc|1|\u00e9", DataMatrixDataMode.Text)]
        public void C40AndTextHoldShiftedCharacters(string text, DataMatrixDataMode mode)
        {
            Assert.Equal(text, Draw(new DataMatrix { Code = text, DataMode = mode }).Text);
        }

        [Fact]
        public void DataModeLatchesFirstUnlessTheDataCantStartThere()
        {
            // Mode 0 keeps 'A' as the ASCII codeword 'A' + 1 = 66. Modes 1 to 5 start with 230,
            // 239, 238, 240 and 231, which are the Data Matrix latches to C40, Text, X12, EDIFACT
            // and Base 256.
            Assert.Equal(new[] { 66, 230, 239, 238, 240, 231 }, new[] { 0, 1, 2, 3, 4, 5 }.Select(m => (int)Codewords(m == 0 ? "Ab" : "ABCDEF", m)[0]));
            // EDIFACT holds no lower case: the data starts in ASCII.
            Assert.Equal('A' + 1, Codewords("Ab", 4)[0]);
        }

        [Fact]
        public void FormatModeIsTheSmallestSizeAndGrowsForMoreData()
        {
            Bitmap square = new DataMatrix { Code = "ABC", FormatMode = DataMatrixFormatMode.Format_16X16, ModuleSize = 1 }.drawBarcodeOnBitmap();
            Bitmap grown = new DataMatrix { Code = "ABCDEFGHIJKLMNOPQRST", ModuleSize = 1 }.drawBarcodeOnBitmap();
            Bitmap rectangle = new DataMatrix { Code = "ABC", FormatMode = DataMatrixFormatMode.Format_8X32, ModuleSize = 1 }.drawBarcodeOnBitmap();
            // With ModuleSize 1 the bitmap sizes equal module counts: 20 letters need 18×18 under
            // the automatic size, and the fixed rectangle is 32 wide and 8 high.
            Assert.Equal(new[] { 16, 18, 32, 8 }, new[] { square.Width, grown.Width, rectangle.Width, rectangle.Height });
            // 3200 lower-case letters exceed the largest symbol, so drawing returns null instead
            // of an image.
            Assert.Null(new DataMatrix { Code = new string('a', 3200) }.drawBarcodeAsBytes());
        }

        [Fact]
        public void FunctionModesAndGs1()
        {
            // With Macro5, the reader wraps the text in the "[)>" RS "05" GS header and the RS EOT
            // trailer.
            Assert.Equal("[)>\u001e05\u001dABC\u001e\u0004", Draw(new DataMatrix { Code = "ABC", FunctionMode = DataMatrixFunctionMode.Macro5 }).Text);
            // The tilde sequence ~rp becomes codeword 0xEA (234), Reader Programming, placed
            // before 'A' as 0x42.
            Assert.Equal("\u00ea\u0042", Codewords("~rpAB").Substring(0, 2));
            // FNC1 in the second position: 'A' + 1, or 130 + 12, then FNC1.
            Assert.Equal(new[] { "\u0042\u00e8", "\u008e\u00e8" }, new[] { "A123", "12ABC" }.Select(d => Codewords(d, 0, 2).Substring(0, 2)));
            Result gs1 = Draw(new DataMatrix { Code = "0109501101530003~110ABC~121XYZ", FNC1Mode = FNC1.FNC1_1ST_POS });
            // ]d2 is the symbology identifier a reader reports for GS1 Data Matrix, which FNC1 in
            // the first position produces.
            Assert.Equal("]d2", gs1.ResultMetadata[ResultMetadataType.SYMBOLOGY_IDENTIFIER]);
            // The reader writes the leading FNC1 and each ~1 separator as GS (0x1D).
            Assert.Equal("\u001d0109501101530003\u001d10ABC\u001d21XYZ", gs1.Text);
        }

        [Fact]
        public void StructuredAppendMatchesZint()
        {
            // zint -b 71 --square --structapp=2,3,002047 -d abc123 --dump
            DataMatrix d = new DataMatrix { Code = "abc123", StructuredAppend = true, SymbolIndex = 1, SymbolCount = 3, FileID = 300, ModuleSize = 1 };
            // SymbolIndex 1 pairs with position 2 in the command line above, so the index counts
            // from 0; each dump row is one pixel high because ModuleSize is 1.
            Assert.Equal("AA AA|8A EF|B7 F4|E9 0B|D4 BA|E6 EF|DF CC|93 E9|80 E0|87 33|E6 BA|C2 2D|DC E6|91 BD|A8 2A|FF FF|", Dump(d.drawBarcodeOnBitmap(), 1));
            // zint -b 71 --eci=26 -d ABC --dump: the ECI designator goes first.
            Assert.Equal("AA A|88 7|B5 E|B1 9|89 C|C3 F|A0 C|F5 F|CF 8|BD 5|87 2|FF F|", Dump(new DataMatrix { Code = "~e000026ABC", ModuleSize = 1 }.drawBarcodeOnBitmap(), 1));
        }
    }
}
