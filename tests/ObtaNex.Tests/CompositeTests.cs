/*
 * Checks composite symbols, whose 2D part follows '|' in the data. Each is rendered through
 * BarcodeRenderer with the composite flag and its module rows compared with reference dumps:
 * directly for EAN-13 and by MD5 for the other linear types. The tests also check the CC-A or CC-B
 * choice by row width, decode the linear part and expect refusals.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using Rendering;
using Elements;
using BarcodeDefinitions;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class CompositeTests
    {
        // The module rows (1 = dark) without their trailing light modules, as zint --dump gives them.
        static string[] Rows(int type, string code)
        {
            BarcodeRenderer r = new BarcodeRenderer();
            r.setType(type);
            r.setData(code);
            r.setCompositeSymbol(true);
            TextPlacement[] text;
            // Each element becomes getModuleWidth copies of '1' for type 0 or '0' otherwise.
            // Trailing '0's are then trimmed to match the reference rows, and the int cast drops
            // any fractional width.
            return r.encode(out text).Select(row => string.Concat(row.Select(e => new string(e.getType() == 0 ? '1' : '0', (int)e.getModuleWidth()))).TrimEnd('0')).ToArray();
        }

        // zint -b 130 --primary=331234567890 -d "[99]1234-abcd" --dump: CC-A of 4 columns, the guard shapes, EAN-13.
        [Fact]
        public void CcaAboveEan13MatchesZint()
        {
            string[] zint = "DBB9BBD14089D3B5819908D8A DB389D9F1169921AFDAE20C8A DA22EFD9C8E99A07597890E8A 1000000000000000000000004 2000000000000000000000002 1000000000000000000000004 15E993684EB15508923A72854".Split(' ');
            // Each hex digit expands to four bits, left-padded, so 'A' gives "1010". Trailing
            // zeros are then trimmed as in Rows.
            Assert.Equal(zint.Select(h => string.Concat(h.Select(c => Convert.ToString(Convert.ToInt32(c.ToString(), 16), 2).PadLeft(4, '0'))).TrimEnd('0')), Rows(BarcodeConstants.EAN13, "331234567890|(99)1234-abcd"));
        }

        // MD5 of the same rows of zint -b 136, 135, 132, 138, 133, 134, 131 --primary=<linear data> -d <2D data> --dump
        // (UPC-E number system 0, DataBar without its linkage digit, GS1 AIs in brackets).
        [Theory]
        [InlineData(BarcodeConstants.UPCE, "654321|(99)1234", "1660dd449f4b87ecdd985e913561b38d")]
        [InlineData(BarcodeConstants.UPCA, "01234567890|(10)a1234567890b", "238296baf28107d0d1c6b0efd6a711ea")]
        [InlineData(BarcodeConstants.RSS14, "01234567890123|(91)AAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAA", "3efdf9d4f1907839ae4d56f14a436613")]
        [InlineData(BarcodeConstants.RSS14STACKEDOMNI, "01234567890123|(17)990102", "2e8493fd050775009cef67ee97c8ad2d")]
        [InlineData(BarcodeConstants.RSSLIMITED, "1234567890123|(91)AAAAAAAAAAAAAAAAAAAAAAAAAAAAAA", "0c1a8f543d8de65e3c8c7656fe189c71")]
        [InlineData(BarcodeConstants.RSSEXPANDED, "(01)98898765432106(3202)012345(15)991231|(11)990102(10)ABC", "8895eca39ac18e3a2b706d65e83ec94a")]
        [InlineData(BarcodeConstants.EAN128, "(01)12345678901231(10)ABCDEFGHIJKLMNOPQRST|(91)xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx(92)xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx", "62c732a8f026cde413bd2789177bc339")]
        public void CcaCcbAndCccMatchZint(int type, string code, string md5)
        {
            using (MD5 hash = MD5.Create())
                Assert.Equal(md5, string.Concat(hash.ComputeHash(Encoding.ASCII.GetBytes(string.Join("\n", Rows(type, code)))).Select(b => b.ToString("x2"))));
        }

        // Above EAN-8, CC-A (72 modules wide) holds 25 letters; 26 take CC-B (82).
        [Theory]
        [InlineData(25, 72)]
        [InlineData(26, 82)]
        public void CcaWhereTheDataFitsElseCcb(int letters, int width)
        {
            // Only the first row's length is compared. 25 letters fit the 72-module component,
            // while 26 move the data into the 82-module one.
            Assert.Equal(width, Rows(BarcodeConstants.EAN8, "1234567|(91)" + new string('A', letters))[0].Length);
        }

        [Fact]
        public void LinearPartReadsAndWhatCannotBeCarriedIsRefused()
        {
            using (Bitmap b = new Linear { Symbology = Symbology.EAN13, Code = "331234567890|(99)1234", CompositeSymbol = true, LeftMargin = 20, RightMargin = 20 }.drawBarcodeOnBitmap())
                Assert.Equal("3312345678903", Read.Decode(b, BarcodeFormat.EAN_13).Text);
            // Code 39 with a composite part is refused, as is a 2D part without bracketed AIs;
            // drawing returns null for both.
            Assert.Null(new Linear { Symbology = Symbology.CODE39, Code = "ABC|(99)1234", CompositeSymbol = true }.drawBarcodeAsBytes());
            Assert.Null(new Linear { Symbology = Symbology.EAN13, Code = "331234567890|1234", CompositeSymbol = true }.drawBarcodeAsBytes());
        }
    }
}
