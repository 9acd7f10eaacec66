/*
 * Checks the PDF417 encoder in three ways: it decodes drawn symbols with ZXing, measures bitmaps
 * drawn at one pixel per module and per row, and compares module dumps with expected rows through
 * DataMatrixTests.Dump. Draw sets 20-pixel quiet zones. Modules sets BarWidth and BarRatio to 1,
 * so bitmap width counts modules and height counts rows.
 */
using System.Drawing;
using System.Text;
using ObtaNex.Barcode;
using Xunit;
using ZXing;
using ZXing.PDF417;

namespace ObtaNex.Tests
{
    public class PDF417Tests
    {
        static Result Draw(PDF417 p)
        {
            p.LeftMargin = p.RightMargin = p.TopMargin = p.BottomMargin = 20;
            return Read.Decode(p.drawBarcodeOnBitmap(), BarcodeFormat.PDF_417);
        }

        static Bitmap Modules(PDF417 p)
        {
            // With both set to 1, a 2-column, 55-row symbol draws 55 pixels high, as the column
            // test below relies on.
            p.BarWidth = 1;
            p.BarRatio = 1;
            return p.drawBarcodeOnBitmap();
        }

        [Fact]
        public void PDF417ReadsBackInEveryDataModeAndLevel()
        {
            // With no Code set, the symbol reads back as "pdf-417".
            Assert.Equal("pdf-417", Draw(new PDF417()).Text);
            string text = new StringBuilder().Insert(0, "Line 7 of some text, 12345678901234. ", 9).ToString(0, 300);
            foreach (PDF417DataMode mode in System.Enum.GetValues(typeof(PDF417DataMode)))
            {
                Result result = Draw(new PDF417 { Code = text, DataMode = mode, ECL = PDF417ECL.Level_5 });
                Assert.Equal(text, result.Text);
                // The reader reports the error-correction level as metadata, "5" for Level_5.
                Assert.Equal("5", result.ResultMetadata[ResultMetadataType.ERROR_CORRECTION_LEVEL].ToString());
            }
        }

        [Fact]
        public void DataModeChoosesTheCompaction()
        {
            int[] rows = new int[3];
            foreach (PDF417DataMode mode in new[] { PDF417DataMode.Numeric, PDF417DataMode.Text, PDF417DataMode.Byte })
            {
                // Each height is stored at the mode's enum value less one, so the same 30 digits
                // in 2 columns can be compared across compactions.
                rows[(int)mode - 1] = Modules(new PDF417 { Code = "123456789012345678901234567890", DataMode = mode, ColumnCount = 2, RowCount = 3 }).Height;
            }
            Assert.True(rows[2] < rows[0] && rows[0] < rows[1]);
        }

        [Fact]
        public void ColumnsStayAndRowsGrowUpTo90()
        {
            // Width is 69 modules for start, stop and both row indicators (17+17+17+18), plus 17
            // per column: 69 + 68 = 137 and 69 + 136 = 205.
            Assert.Equal(137, Modules(new PDF417 { ColumnCount = 4 }).Width);
            Assert.Equal(205, Modules(new PDF417 { ColumnCount = 8 }).Width);
            // 100 text codewords, the length and 8 error codewords in 2 columns.
            Assert.Equal(55, Modules(new PDF417 { Code = new string('A', 200), ColumnCount = 2, RowCount = 3 }).Height);
            // The 109 codewords above fill 55 rows of 2. Here 400 letters give 200 + 1 + 8 = 209
            // codewords, which needs 105 rows, past the 90-row limit.
            Assert.Null(new PDF417 { Code = new string('A', 400), ColumnCount = 2 }.drawBarcode2Bytes());
            // 31 columns is past the 30 allowed.
            Assert.Null(new PDF417 { ColumnCount = 31 }.drawBarcode2Bytes());
        }

        [Fact]
        public void MacroBlockCarriesSegmentCountAndFileId()
        {
            Result result = Draw(new PDF417 { Code = "part", Macro = true, MacroSegmentIndex = 2, MacroSegmentCount = 3, MacroFileIndex = 123 });
            PDF417ResultMetadata macro = (PDF417ResultMetadata)result.ResultMetadata[ResultMetadataType.PDF417_EXTRA_METADATA];
            Assert.Equal("part", result.Text);
            // Index 2 of 3 reads back as the last segment, so MacroSegmentIndex counts from 0; the
            // file ID comes back as the string "123".
            Assert.Equal(new object[] { 2, 3, "123", true }, new object[] { macro.SegmentIndex, macro.SegmentCount, macro.FileId, macro.IsLastSegment });
        }

        [Fact]
        public void ReaderInitialisationTruncatedAndEciMatchZint()
        {
            // zint -b 56 --cols=1 --rows=3 --secure=1 --init -d Hi --dump
            System.Func<PDF417> p = () => new PDF417 { Code = "Hi", ColumnCount = 1, RowCount = 3, ECL = PDF417ECL.Level_1, Truncated = true, FunctionMode = PDF417FunctionMode.Reader_Initialisation };
            Assert.Equal("FF 54 7D 5F 3D 4F 1|FF 54 7E A7 27 EB 1|FF 54 6A F8 24 4F 1|FF 54 6B CF B6 73 9|FF 54 75 C6 2E 87 D|FF 54 7D 70 A0 F2 9|FF 54 74 EF A0 B9 D|FF 54 57 E7 3E E6 5|", DataMatrixTests.Dump(Modules(p()), 1));
            // The same settings still decode when drawn at reading size with margins.
            Assert.Equal("Hi", Draw(p()).Text);
            // zint -b 55 --eci=26 --cols=1 --rows=3 --secure=1 -d Hi --dump: the ECI designator first.
            Assert.Equal("FF 54 7D 5F 3E A7 DD 5C 0F E8 A4|FF 54 7A 88 27 E5 9E A4 0F E8 A4|FF 54 6A F8 3F 5C D5 1E 0F E8 A4|FF 54 6B CF BD 93 9A F7 CF E8 A4|FF 54 7A E3 BF 69 9E B9 CF E8 A4|FF 54 7D 70 BE BC DE BC 4F E8 A4|FF 54 74 EF AA 04 14 EE 0F E8 A4|FF 54 57 E3 B9 1D 95 FB 8F E8 A4|FF 54 53 7C 24 43 DF A6 2F E8 A4|",
                DataMatrixTests.Dump(Modules(new PDF417 { Code = "~e000026Hi", ColumnCount = 1, RowCount = 3, ECL = PDF417ECL.Level_1 }), 1));
        }
    }
}
