/*
 * Checks the QR Code encoder by decoding drawn symbols with ZXing and by measuring symbol size at
 * one pixel per module. The tests cover text and level round-trips, automatic and fixed versions,
 * mixed and forced data modes, and structured append. They also cover ECI, FNC1 and tilde input,
 * and a rotated multi-line symbol. Refused input shows as a null from drawBarcodeAsBytes.
 */
using System.Drawing;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class QRCodeTests
    {
        static Result Decode(QRCode code)
        {
            // The bitmap is disposed once it is decoded.
            using (Bitmap bitmap = code.drawBarcodeOnBitmap()) return Read.Decode(bitmap, BarcodeFormat.QR_CODE);
        }

        static int Modules(QRCode code)
        {
            code.ModuleSize = 1;
            // With ModuleSize 1, the width is the module count, 17 + 4 × version.
            using (Bitmap bitmap = code.drawBarcodeOnBitmap()) return bitmap.Width;
        }

        [Theory]
        [InlineData(QRCodeECL.L)]
        [InlineData(QRCodeECL.M)]
        [InlineData(QRCodeECL.Q)]
        [InlineData(QRCodeECL.H)]
        public void ReadsBackWithItsTextAndECL(QRCodeECL ecl)
        {
            // The texts cover alphanumeric data, 500 bytes, digits, accented Latin and mixed
            // scripts, so each level meets several modes and sizes.
            foreach (string text in new[] { "TEST CODE", new string('x', 250) + new string('Y', 250), "0123456789", "café au lait", "Ωmega é 漢字" })
            {
                Result result = Decode(new QRCode { Code = text, ECL = ecl });
                Assert.Equal(text, result.Text);
                // The reader reports the level name as metadata.
                Assert.Equal(ecl.ToString(), result.ResultMetadata[ResultMetadataType.ERROR_CORRECTION_LEVEL].ToString());
            }
        }

        [Fact]
        public void VersionAutoTakesTheSmallestThatHoldsTheData()
        {
            // Version 1-L holds 41 digits; a set version is kept and refuses data past it.
            Assert.Equal(21, Modules(new QRCode { Code = new string('7', 41), ECL = QRCodeECL.L }));
            Assert.Equal(25, Modules(new QRCode { Code = new string('7', 42), ECL = QRCodeECL.L }));
            // Version 10 is 17 + 40 = 57 modules, even for short data.
            Assert.Equal(57, Modules(new QRCode { Code = "TEST CODE", Version = QRCodeVersion.V10 }));
            Assert.Null(new QRCode { Code = new string('7', 42), ECL = QRCodeECL.L, Version = QRCodeVersion.V1 }.drawBarcodeAsBytes());
        }

        [Fact]
        public void AutoMixesModesAndAForcedModeTakesOnlyItsCharacters()
        {
            // As bytes "abc" + 30 digits needs 276 bits; a byte and a numeric segment need 150 of version 1-L's 152.
            string text = "abc" + new string('5', 30);
            // The mixed segments break down as 4 + 8 + 24 bits for the byte segment and 4 + 10 +
            // 100 for ten 3-digit groups.
            QRCode auto = new QRCode { Code = text, ECL = QRCodeECL.L, Version = QRCodeVersion.V1 };
            Assert.Equal(text, Decode(auto).Text);
            // Forced Byte mode needs the full 276 bits, so version 1 refuses it.
            Assert.Null(new QRCode { Code = text, ECL = QRCodeECL.L, Version = QRCodeVersion.V1, DataMode = QRCodeDataMode.Byte }.drawBarcodeAsBytes());
            Assert.Null(new QRCode { Code = "12A", DataMode = QRCodeDataMode.Numeric }.drawBarcodeAsBytes());
            // Kanji mode refuses Latin letters, while Kanji text in that mode decodes back
            // unchanged.
            Assert.Null(new QRCode { Code = "abc", DataMode = QRCodeDataMode.Kanji }.drawBarcodeAsBytes());
            Assert.Equal("漢字", Decode(new QRCode { Code = "漢字", DataMode = QRCodeDataMode.Kanji }).Text);
            // Forced AlphaNumeric still accepts %, . and the other symbols of its set.
            Assert.Equal("AB%C", Decode(new QRCode { Code = "AB%C", DataMode = QRCodeDataMode.AlphaNumeric }).Text);
            Assert.Equal("3.14", Decode(new QRCode { Code = "3.14", DataMode = QRCodeDataMode.AlphaNumeric }).Text);
        }

        [Fact]
        public void StructuredAppendHeaderCarriesIndexCountAndParity()
        {
            // SymbolIndex counts from 1; the header holds it less one.
            Result result = Decode(new QRCode { Code = "PART 2", StructuredAppend = true, SymbolIndex = 2, SymbolCount = 3, Parity = 0x5A });
            Assert.Equal("PART 2", result.Text);
            // The sequence byte holds the index less one in the high nibble and the count less one
            // in the low nibble: 0x12 for 2 of 3, and 0x22 for 3 of 3.
            Assert.Equal(0x12, result.ResultMetadata[ResultMetadataType.STRUCTURED_APPEND_SEQUENCE]);
            Assert.Equal(0x5A, result.ResultMetadata[ResultMetadataType.STRUCTURED_APPEND_PARITY]);
            Assert.Equal(0x22, Decode(new QRCode { Code = "PART 3", StructuredAppend = true, SymbolIndex = 3, SymbolCount = 3 }).ResultMetadata[ResultMetadataType.STRUCTURED_APPEND_SEQUENCE]);
            // An index of 0 and a count of 17 fall outside the 1 to 16 range.
            Assert.Null(new QRCode { StructuredAppend = true, SymbolIndex = 0, SymbolCount = 3 }.drawBarcodeAsBytes());
            Assert.Null(new QRCode { StructuredAppend = true, SymbolIndex = 1, SymbolCount = 17 }.drawBarcodeAsBytes());
        }

        [Fact]
        public void EciFnc1AndTilde()
        {
            // ECI 26 marks the data as UTF-8, so the reader decodes Ω and é as such.
            Assert.Equal("Ωé", Decode(new QRCode { Code = "Ωé", ECI = 26 }).Text);
            // With ProcessTilde, ~d065 gives the character with decimal code 65.
            Assert.Equal("A", Decode(new QRCode { Code = "~d065", ProcessTilde = true }).Text);
            Result gs1 = Decode(new QRCode { Code = "0104912345123459~110ABC%", ProcessTilde = true, FNC1Mode = FNC1.FNC1_1ST_POS });
            // The ~1 sequence becomes a separator that reads back as GS, and % passes through
            // unchanged.
            Assert.Equal("0104912345123459\u001d10ABC%", gs1.Text);
        }

        [Fact]
        public void VelnomexCardLinesReadBack()
        {
            string lines = "\r\nJohn Smith\r\nSales\r\n10234";
            QRCode code = new QRCode { Code = lines, Resolution = 104, Rotate = Rotate.Rotate270 };
            // The CR LF line breaks, including the leading empty line, read back unchanged at
            // resolution 104 with a 270° rotation.
            Assert.Equal(lines, Decode(code).Text);
        }
    }
}
