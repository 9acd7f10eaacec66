/*
 * Checks MSI with its check-digit variants, Identcode and Leitcode. The tests cover module rows
 * against expected hex, read-back with ZXing, the human-readable text with and without check
 * digits, and refusals. Modules draws one-pixel bars without text and returns row 0 through the
 * Read helper. Text calls an encoder's convertToHRI directly, with no drawing.
 */
using System;
using System.Drawing;
using System.Linq;
using Filtering;
using ObtaNex.Barcode;
using OptionalChecksum;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class MsiTests
    {
        static string Modules(Symbology s, string code)
        {
            using (Bitmap b = new Linear { Symbology = s, Code = code, BarWidth = 1, BarHeight = 5, DisplayText = false }.drawBarcodeOnBitmap())
                return Read.Row(b, 0);
        }

        static string Text(Encoders.EncodingDefaults e, string code, bool showCheck)
        {
            // This flag decides whether the check digits appear in the returned text.
            e.showCheckSumChar = showCheck;
            return e.convertToHRI(new CodewordFilter(code, false, null, false).getMsgValSeq(), true)[0].textStr;
        }

        // Expected rows: zint -b 47 --vers=0..4 -d 1234560 --dump (hex, the last digit padded).
        [Theory]
        [InlineData(Symbology.MSI, "D24D26926D34934D3692492")]
        [InlineData(Symbology.MSI10, "D24D26926D34934D369249A4D2")]
        [InlineData(Symbology.MSI1010, "D24D26926D34934D369249A4D36D2")]
        [InlineData(Symbology.MSI11, "D24D26926D34934D36924936D2")]
        [InlineData(Symbology.MSI1110, "D24D26926D34934D36924936D24D2")]
        public void MsiMatchesZint(Symbology s, string zintHex)
        {
            // Each hex digit becomes four bits, so D becomes 1101; the last hex digit is
            // zero-padded, which the length check below allows for.
            string bits = string.Concat(zintHex.Select(h => Convert.ToString(Convert.ToInt32(h.ToString(), 16), 2).PadLeft(4, '0')));
            string modules = Modules(s, "1234560");
            Assert.Equal(bits.Substring(0, modules.Length), modules);
            // At most three padding bits may remain past the drawn modules.
            Assert.True(bits.Length - modules.Length < 4);
        }

        [Fact]
        public void Msi10ReadsBackWithItsCheckDigit()
        {
            BarcodeReader reader = new BarcodeReader();
            reader.Options.PossibleFormats = new[] { BarcodeFormat.MSI };
            // The reader checks the last digit as an MSI check digit and keeps it, so 1234560
            // reads back as 12345609.
            reader.Options.AssumeMSICheckDigit = true;
            using (Bitmap b = new Linear { Symbology = Symbology.MSI10, Code = "1234560" }.drawBarcodeOnBitmap())
                Assert.Equal("12345609", reader.Decode(b).Text);
        }

        [Theory]
        [InlineData(Symbology.IDENTCODE, "56310243031", "563102430313")]
        [InlineData(Symbology.LEITCODE, "2134807501640", "21348075016401")]
        public void IdentAndLeitcodeReadAsInterleaved25(Symbology s, string code, string read)
        {
            // Identcode and Leitcode decode as Interleaved 2 of 5 with one check digit added: 11
            // digits read back as 12, and 13 as 14.
            using (Bitmap b = new Linear { Symbology = s, Code = code }.drawBarcodeOnBitmap())
                Assert.Equal(read, Read.Decode(b, BarcodeFormat.ITF).Text);
        }

        [Fact]
        public void CheckDigitRulesAndText()
        {
            // Mod 11 on "6": 6 × weight 2 = 12, remainder 1, and 11 − 1 = 10, written as two
            // digits. Msi1110 then adds a mod 10 digit, 6.
            Assert.Equal("610", Text(new Msi11Encoder(), "6", true));
            Assert.Equal("6106", Text(new Msi1110Encoder(), "6", true));
            Assert.Equal("1234560", Text(new Msi1010Encoder(), "1234560", false));
            Assert.Equal("123456097", Text(new Msi1010Encoder(), "1234560", true));
            // Identcode groups its digits with dots and puts a space before the check digit;
            // Leitcode groups with dots, and the false flag leaves its check digit out.
            Assert.Equal("12.345 678.901 6", Text(new IdentcodeEncoder(), "12345678901", true));
            Assert.Equal("12345.678.901.23", Text(new LeitcodeEncoder(), "1234567890123", false));
        }

        [Fact]
        public void NonDigitsOrWrongLengthAreRefused()
        {
            // A letter in MSI, 10 digits for Identcode and a letter in Leitcode are all refused.
            Assert.Null(new Linear { Symbology = Symbology.MSI, Code = "12A" }.drawBarcodeAsBytes());
            Assert.Null(new Linear { Symbology = Symbology.IDENTCODE, Code = "1234567890" }.drawBarcodeAsBytes());
            Assert.Null(new Linear { Symbology = Symbology.LEITCODE, Code = "123456789012A" }.drawBarcodeAsBytes());
        }
    }
}
