/*
 * Draws EAN-8, EAN-13, UPC-A, UPC-E, ISBN and ISSN symbols, with and without add-ons, and decodes
 * them with ZXing. The tests check the format, the text with the check digit each family appends,
 * and the add-on. Refused input shows as a null from drawBarcodeAsBytes.
 */
using System.Drawing;
using ObtaNex.Barcode;
using Xunit;
using ZXing;

namespace ObtaNex.Tests
{
    public class EanUpcTests
    {
        static Result Draw(Symbology symbology, string code, string supplement = "", int upceNumber = 0)
        {
            // The 30-pixel margins and supplement space give the reader quiet zones around the
            // main symbol and the add-on.
            Linear linear = new Linear { Symbology = symbology, Code = code, SupplementCode = supplement, UpceNumber = upceNumber, LeftMargin = 30, RightMargin = 30, SupplementSpace = 30 };
            using (Bitmap bitmap = linear.drawBarcodeOnBitmap()) return Read.Decode(bitmap);
        }

        [Theory]
        [InlineData(Symbology.EAN8, "9638507", BarcodeFormat.EAN_8, "96385074")]
        [InlineData(Symbology.EAN13, "590123412345", BarcodeFormat.EAN_13, "5901234123457")]
        [InlineData(Symbology.UPCA, "03600029145", BarcodeFormat.UPC_A, "036000291452")]
        [InlineData(Symbology.UPCE, "123456", BarcodeFormat.UPC_E, "01234565")]
        [InlineData(Symbology.ISBN, "030640615", BarcodeFormat.EAN_13, "9780306406157")]
        [InlineData(Symbology.ISSN, "031784710", BarcodeFormat.EAN_13, "9770317847100")]
        public void EachFamilyReadsBackWithItsCheckDigit(Symbology symbology, string code, BarcodeFormat format, string expected)
        {
            Result result = Draw(symbology, code);
            Assert.Equal(format, result.BarcodeFormat);
            // The given digits lack the check digit. For example, ISBN 030640615 reads back as
            // 978, then those nine digits, then the EAN-13 check 7.
            Assert.Equal(expected, result.Text);
        }

        [Theory]
        [InlineData("123450", "01234505")]
        [InlineData("123453", "01234531")]
        [InlineData("123454", "01234543")]
        [InlineData("425261", "04252614")]
        public void UpcECheckDigitIsThatOfTheExpandedUpcA(string code, string expected)
        {
            // For 123450, the last digit 0 expands it to UPC-A 01200000345. The odd positions sum
            // to 0+2+0+0+3+5 = 10, times 3 is 30; the even positions sum to 1+0+0+0+4 = 5; the
            // total is 35, so the check digit is 5.
            Assert.Equal(expected, Draw(Symbology.UPCE, code).Text);
        }

        [Fact]
        public void UpceNumberIsTheNumberSystem()
        {
            // Number system 1 replaces the leading 0; UPC-E has only systems 0 and 1, so 2 is
            // refused.
            Assert.Equal("11234562", Draw(Symbology.UPCE, "123456", "", 1).Text);
            Assert.Null(new Linear { Symbology = Symbology.UPCE, Code = "123456", UpceNumber = 2 }.drawBarcodeAsBytes());
        }

        [Theory]
        [InlineData(Symbology.EAN8_2, "1234567", "12")]
        [InlineData(Symbology.EAN13_5, "590123412345", "52495")]
        [InlineData(Symbology.UPCE_2, "123456", "07")]
        [InlineData(Symbology.ISSN_2, "031784710", "07")]
        public void AddOnReadsBackAsTheExtension(Symbology symbology, string code, string supplement)
        {
            // The reader decodes the add-on on its own and reports it in the UPC_EAN_EXTENSION
            // metadata, not in the text.
            Assert.Equal(supplement, Draw(symbology, code, supplement).ResultMetadata[ResultMetadataType.UPC_EAN_EXTENSION]);
        }

        [Theory]
        [InlineData(Symbology.EAN13, "59012341234", "")]
        [InlineData(Symbology.UPCA, "0360002914A", "")]
        [InlineData(Symbology.EAN13_5, "590123412345", "")]
        [InlineData(Symbology.EAN8_5, "1234567", "12")]
        public void WrongLengthLettersOrAMissingAddOnAreRefused(Symbology symbology, string code, string supplement)
        {
            // The refused cases are 11 digits for EAN-13, a letter in UPC-A, a 5-digit add-on
            // symbology given no add-on, and a 2-digit add-on where 5 digits are needed.
            Assert.Null(new Linear { Symbology = symbology, Code = code, SupplementCode = supplement }.drawBarcodeAsBytes());
        }

        [Theory]
        [InlineData("12X45670")]
        [InlineData("12345X70")]
        public void Ean8TranslateSkipsANonDigit(string values)
        {
            // 67 equals the EAN-8 module count, 3 + 4×7 + 5 + 4×7 + 3, and the length holds with a
            // letter in either half.
            Assert.Equal(67, new EanUpc.Ean8Encoder().translate(System.Array.ConvertAll(values.ToCharArray(), c => (int)c)).Length);
        }
    }
}
