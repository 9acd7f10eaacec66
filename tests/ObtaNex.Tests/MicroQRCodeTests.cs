/*
 * Checks the Micro QR Code encoder in three ways: it compares hex dumps of drawn symbols with
 * expected rows, checks raw segment codewords, and checks that the chosen mask wins the edge
 * score. Modules draws at one pixel per module with module (0, 0) at pixel (0, 0). Both the
 * format-bit reads and the expected dumps rely on that layout. Refused input shows as a null from
 * drawBarcodeAsBytes.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.Linq;
using ObtaNex.Barcode;
using Xunit;

namespace ObtaNex.Tests
{
    public class MicroQRCodeTests
    {
        internal static bool[,] Modules(MicroQRCode code)
        {
            code.ModuleSize = 1;
            using (Bitmap bitmap = code.drawBarcodeOnBitmap())
            {
                bool[,] modules = new bool[bitmap.Height, bitmap.Width];
                // A pixel with red below 128 counts as a dark module, stored by row and then
                // column.
                for (int y = 0; y < bitmap.Height; y++)
                    for (int x = 0; x < bitmap.Width; x++) modules[y, x] = bitmap.GetPixel(x, y).R < 128;
                return modules;
            }
        }

        /// <summary>The rows as `zint --dump` prints them (hex per 8 modules), joined by spaces.</summary>
        static string Dump(MicroQRCode code)
        {
            bool[,] m = Modules(code);
            List<string> rows = new List<string>();
            for (int y = 0; y < m.GetLength(0); y++)
            {
                string row = "";
                for (int x = 0; x < m.GetLength(1); x += 4)
                {
                    int nibble = 0;
                    // Columns past the edge pad the last hex digit with 0, so an 11-module M1 row
                    // ends in a single digit.
                    for (int k = x; k < x + 4; k++) nibble = nibble * 2 + (k < m.GetLength(1) && m[y, k] ? 1 : 0);
                    // A space goes before every group of 8 modules, giving "FE A" for an 11-module
                    // row.
                    row += (x % 8 == 0 && x > 0 ? " " : "") + nibble.ToString("X");
                }
                rows.Add(row);
            }
            return string.Join(" ", rows);
        }

        /// <summary>
        /// Codewords come from the segment encoder alone, with no drawing. For "01234567" the bits
        /// are mode bit 0 and count 1000, then 012 and 345 as 10-bit groups and 67 as 7 bits. That
        /// makes 32 bits, 40 18 AC C3, and the zero terminator fills the last codeword.
        /// </summary>
        static string Bits(string data, int mode, int version)
        {
            Segments.SegmentEncoder encoder = new Segments.SegmentEncoder { sysMode = mode, version = version };
            encoder.processMessage(new Filtering.CodewordFilter(data, false, null, false));
            return string.Join(" ", encoder.getValues().Select(c => c.ToString("X2")));
        }

        [Theory]
        [InlineData("micro-QRCode", MicroQRCodeVersion.M4_L, "FE AA 8 82 C5 8 BA 49 8 BA C8 8 BA 2C 8 82 9D 0 FE E5 0 00 0E 8 97 68 8 03 19 0 E6 7C 0 1D 06 8 8C EA 8 77 EC 0 92 DA 0 32 70 0 E9 EA 8")]
        [InlineData("12345", MicroQRCodeVersion.M1, "FE A 82 C BA 8 BA 0 BA E 82 6 FE 8 00 6 CE 6 51 8 F0 6")]
        [InlineData("12345", MicroQRCodeVersion.M2_L, "FE A8 82 00 BA E8 BA 98 BA F0 82 68 FE C8 00 78 D5 E0 05 20 81 30 6F 88 CB F8")]
        [InlineData("AB.12", MicroQRCodeVersion.M2_L, "FE A8 82 68 BA 60 BA 38 BA 60 82 20 FE 70 00 98 DF E0 39 10 BE 18 79 28 90 60")]
        [InlineData("12345", MicroQRCodeVersion.M3_M, "FE AA 82 0E BA 4C BA 36 BA 54 82 E2 FE DC 00 0A 8C DA 54 AC F5 CA 5D E2 EB F4 61 56 98 EC")]
        public void SymbolEqualsZint(string data, MicroQRCodeVersion version, string zint)
        {
            Assert.Equal(zint, Dump(new MicroQRCode { Code = data, Version = version }));
        }

        [Fact]
        public void RefusesDataPastTheVersionAndModesItLacks()
        {
            // M1 holds at most 5 digits and only numeric data, M2 has no byte mode, and Micro QR
            // has no ECI, so each of the next four is refused.
            Assert.Null(new MicroQRCode { Code = "123456", Version = MicroQRCodeVersion.M1 }.drawBarcodeAsBytes());
            Assert.Null(new MicroQRCode { Code = "A1", Version = MicroQRCodeVersion.M1 }.drawBarcodeAsBytes());
            Assert.Null(new MicroQRCode { Code = "ab", Version = MicroQRCodeVersion.M2_L }.drawBarcodeAsBytes());
            Assert.Null(new MicroQRCode { Code = "~e000026AB" }.drawBarcodeAsBytes());
            // ~d049 gives the character with decimal code 49, '1', so it yields the same symbol as
            // 12345.
            Assert.Equal(Dump(new MicroQRCode { Code = "12345", Version = MicroQRCodeVersion.M1 }), Dump(new MicroQRCode { Code = "~d0492345", Version = MicroQRCodeVersion.M1 }));
            MicroQRCode code = new MicroQRCode();
            code.drawBarcodeAsBytes();
            // With no Code set, the default symbol still draws, 34 pixels wide.
            Assert.Equal(34, code.getGeneratedImageWidthInPixel());
        }

        [Fact]
        public void NumericAndKanjiSegments()
        {
            // ISO/IEC 18004's M2 example "01234567", and its Kanji example (Shift JIS 935F, E4AA) at M4.
            Assert.Equal("40 18 AC C3 00", Bits("01234567", 3, 1));
            Assert.Equal("64 D9 FD 55 00 00", Bits("点茗", 4, 5));
        }

        [Fact]
        public void MaskIsTheOneTheEdgeEvaluationScoresHighest()
        {
            // These are the four Micro QR mask conditions, by row y and column x, numbered 0 to 3.
            Func<int, int, int, bool> mask = (k, y, x) => k == 0 ? y % 2 == 0 : k == 1 ? (y / 2 + x / 3) % 2 == 0 : k == 2 ? (y * x % 2 + y * x % 3) % 2 == 0 : ((y + x) % 2 + y * x % 3) % 2 == 0;
            foreach (string data in new[] { "micro-QRCode", "MICRO QR", "0123456789" })
            {
                bool[,] m = Modules(new MicroQRCode { Code = data });
                int n = m.GetLength(0), format = 0;
                // The 15 format bits are read from row 8, columns 1 to 8, then from column 8, rows
                // 7 up to 1.
                for (int i = 1; i <= 8; i++) format = format * 2 + (m[8, i] ? 1 : 0);
                for (int i = 7; i >= 1; i--) format = format * 2 + (m[i, 8] ? 1 : 0);
                // XOR with 0x4445 removes the format mask. Bits 11 and 10 then hold the mask
                // number, above the 10 error-correction bits.
                int used = ((format ^ 0x4445) >> 10) & 3;
                // Other masks change only data modules, as the right and bottom edges all are.
                int[] scores = Enumerable.Range(0, 4).Select(k =>
                {
                    // XOR with the used mask undoes it, and XOR with mask k applies the candidate.
                    // Index 0 is skipped because it lies on a timing pattern.
                    int right = Enumerable.Range(1, n - 1).Count(i => m[i, n - 1] ^ mask(used, i, n - 1) ^ mask(k, i, n - 1));
                    int bottom = Enumerable.Range(1, n - 1).Count(i => m[n - 1, i] ^ mask(used, n - 1, i) ^ mask(k, n - 1, i));
                    // The smaller edge count weighs 16 times as much: right 5 and bottom 7 score
                    // 5×16 + 7 = 87.
                    return Math.Min(right, bottom) * 16 + Math.Max(right, bottom);
                }).ToArray();
                // IndexOf takes the first best score, so on a tie the lowest mask number must be
                // the one used.
                Assert.Equal(Array.IndexOf(scores, scores.Max()), used);
            }
        }
    }
}
