using BarcodeDefinitions;

namespace ObtaNex.Barcode
{
    internal static class BarcodeUtils
    {
        internal static int toUom(BarcodeUnit unit) => unit switch
        {
            BarcodeUnit.CM => BarcodeConstants.UOM_CM,
            BarcodeUnit.INCH => BarcodeConstants.UOM_INCH,
            _ => BarcodeConstants.UOM_PIXEL,
        };

        internal static int toAngle(Rotate rotate) => rotate switch
        {
            Rotate.Rotate90 => BarcodeConstants.ANGLE_90,
            Rotate.Rotate180 => BarcodeConstants.ANGLE_180,
            Rotate.Rotate270 => BarcodeConstants.ANGLE_270,
            _ => BarcodeConstants.ANGLE_0,
        };

        /// <summary>
        /// Converts a length between units at a resolution in dots per inch. A bar size (exact
        /// false) converted to pixels is rounded to whole pixels, at least one.
        /// </summary>
        internal static float getSize(BarcodeUnit from, BarcodeUnit to, float value, int resolution, bool exact)
        {
            float inches = from == BarcodeUnit.CM ? value / 2.54f : from == BarcodeUnit.INCH ? value : value / resolution;
            float result = to == BarcodeUnit.CM ? inches * 2.54f : to == BarcodeUnit.INCH ? inches : inches * resolution;
            if (to == BarcodeUnit.PIXEL && !exact)
            {
                result = System.Math.Max(1, (float)System.Math.Round(result));
            }
            return result;
        }
    }
}
