/*
 * Tests the DataBar family. Omnidirectional and Expanded are read back through the decoder.
 * Stacked, Stacked Omni, Limited and Expanded Stacked are compared row by row with reference
 * module rows. One test checks the first element widths of the example symbol, and out-of-range
 * data makes drawing return null.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class DataBarTests
    {
        /// <summary>The distinct module rows of the symbol drawn one pixel a module.</summary>
        static string[] Rows(Linear linear)
        {
            linear.BarWidth = 1;
            linear.DisplayText = false;
            List<string> rows = new List<string>();
            using (Bitmap b = linear.drawBarcodeOnBitmap())
            {
                for (int y = 0; y < b.Height; y++)
                {
                    string row = Read.Row(b, y);
                    // Rows without a dark module are skipped, and a row equal to the previous one
                    // is dropped, so a row several pixels high counts once.
                    if (row.Contains('1') && (rows.Count == 0 || rows[rows.Count - 1] != row)) rows.Add(row);
                }
            }
            return rows.ToArray();
        }

        /// <summary>Rows as `zint --dump` prints them (hex), cut to the width.</summary>
        static string[] Zint(int width, params string[] hex)
        {
            // Spaces are removed and each hex digit becomes four bits. The string is then cut to
            // width because the last hex digit pads: 13 digits give 52 bits, and width 50 drops 2.
            return hex.Select(h => string.Concat(h.Replace(" ", "").Select(c => Convert.ToString(Convert.ToInt32(c.ToString(), 16), 2).PadLeft(4, '0'))).Substring(0, width)).ToArray();
        }

        [Fact]
        public void DataBarReadsBackAsTheGtin()
        {
            Linear linear = new Linear { Symbology = Symbology.DATABAR, Code = "02001234567890" };
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                // The reading drops the input's leading 0 and ends with check digit 9, since
                // 2001234567890 weighted 3,1 from the right sums to 91.
                Assert.Equal("20012345678909", Read.Decode(bitmap, BarcodeFormat.RSS_14).Text);
            }
            // A leading 2 is refused where a leading 0 draws.
            Assert.Null(new Linear { Symbology = Symbology.DATABAR, Code = "22001234567890" }.drawBarcodeAsBytes());
        }

        [Fact]
        public void OutsideCharacterOfTheExampleSymbol()
        {
            // 2001234567890: left pair 441084, outside character 276 = group 2, odd value 11 in
            // 10 modules (1 3 1 5), even value 5 in 6 modules (1 3 1 1).
            int[] widths = DataBar.DataBarWidths.getSymbolElementWidths("02001234567890".Select(c => (int)c).ToArray());
            // The odd and even widths of the outside character interleave: 1 3 1 5 and 1 3 1 1
            // give 1 1 3 3 1 1 5 1.
            Assert.Equal(new[] {1, 1, 3, 3, 1, 1, 5, 1}, widths.Take(8));
        }

        [Fact]
        public void StackedMatchesZint()
        {
            Assert.Equal(Zint(50, "51 10 5C 01 77 3A 8", "0A AB A2 BA A9 94 0", "A6 EE 5F C7 1A 67 4"), Rows(new Linear { Symbology = Symbology.DATABAR_STACKED, Code = "00123456789012" }));
        }

        [Fact]
        public void StackedOmniMatchesZintWithFinderValue3Below()
        {
            Assert.Equal(Zint(50, "54 80 47 F9 7F 2A 8", "0B 7F A8 04 80 D4 0", "05 55 55 55 55 54 0", "05 3F A0 04 80 48 0", "AA C0 5F F7 7F B5 4"), Rows(new Linear { Symbology = Symbology.DATABAR_STACKEDOMNI, Code = "00000000000000" }));
        }

        [Fact]
        public void LimitedMatchesZint()
        {
            Assert.Equal(Zint(74, "50 39 42 94 AD 34 73 55 E1 40"), Rows(new Linear { Symbology = Symbology.DATABAR_LIMITED, Code = "0123456789012" }));
            // Limited likewise refuses data starting with 2.
            Assert.Null(new Linear { Symbology = Symbology.DATABAR_LIMITED, Code = "2123456789012" }.drawBarcodeAsBytes());
        }

        [Fact]
        public void ExpandedReadsBackItsGs1Data()
        {
            Linear linear = new Linear { Symbology = Symbology.DATABAR_EXPANDED, Code = "(01)98898765432106(3202)012345(15)991231" };
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap())
            {
                Assert.Equal(linear.Code, Read.Decode(bitmap, BarcodeFormat.RSS_EXPANDED).Text);
            }
            // AI 01 holds 14 digits, so "(01)123" is refused.
            Assert.Null(new Linear { Symbology = Symbology.DATABAR_EXPANDED, Code = "(01)123" }.drawBarcodeAsBytes());
        }

        [Fact]
        public void ExpandedStackedPutsSegmentWidthSegmentsInARow()
        {
            // With SegmentWidth 4 the expected result is five distinct rows of 102 modules.
            Linear linear = new Linear { Symbology = Symbology.DATABAR_EXPANDEDSTACKED, Code = "(01)98898765432106(3202)012345(15)991231", SegmentWidth = 4 };
            Assert.Equal(Zint(102, "48 63 6F F0 B8 65 1A 06 2B F0 E9 C0 94", "07 9C 90 0A 47 9A E5 F9 D4 0A 16 3F 40", "05 55 55 55 55 55 55 55 55 55 55 55 40", "0E 84 E1 00 B9 61 DB 7C 89 40 A6 20 C0", "A1 7B 1C FF 46 9E 24 83 74 3F 19 DF 28"), Rows(linear));
        }
    }
}
