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
            reader.Options.TryHarder = true;
            reader.Options.ReturnCodabarStartEnd = true;
            if (formats.Length > 0) reader.Options.PossibleFormats = formats;
            return reader.Decode(bitmap);
        }
    }
}
