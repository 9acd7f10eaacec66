/*
 * Helpers for tests that read drawn barcodes back: Decode runs ZXing.Net on a bitmap, limited to
 * the given formats, and Row turns one pixel row into dark/light characters.
 */
using System.Drawing;
using ZXing;

namespace ObtaNex.Tests
{
    /// <summary>Reads a drawn barcode back with ZXing.Net.</summary>
    static class Read
    {
        public static Result Decode(Bitmap bitmap, params BarcodeFormat[] formats)
        {
            BarcodeReader reader = new BarcodeReader();
            // ReturnCodabarStartEnd keeps the Codabar start and stop characters in the decoded
            // text, so tests compare against strings such as "A12345-$A".
            reader.Options.TryHarder = true;
            reader.Options.ReturnCodabarStartEnd = true;
            // An empty format list leaves the reader's default set of formats in place.
            if (formats.Length > 0) reader.Options.PossibleFormats = formats;
            return reader.Decode(bitmap);
        }

        /// <summary>Pixel row y as 0/1 characters, 1 for dark.</summary>
        public static string Row(Bitmap bitmap, int y)
        {
            char[] row = new char[bitmap.Width];
            // Only the red channel is tested, with dark meaning below 128.
            for (int x = 0; x < row.Length; x++) row[x] = bitmap.GetPixel(x, y).R < 128 ? '1' : '0';
            return new string(row);
        }
    }
}
