using System;
using System.Reflection;
using ObtaNex.Barcode;

namespace ObtaNex.Example
{
    /// <summary>
    /// Draws one barcode into an image file:
    ///   ObtaNex.Example.exe &lt;kind&gt; &lt;data&gt; &lt;file.png&gt; [Property=Value ...]
    /// where kind is a Symbology name for Linear (CODE128, CODABAR, EAN13 ...) or PDF417,
    /// DataMatrix, QRCode, MicroQRCode, and each Property=Value sets a public property,
    /// e.g. Rotate=Rotate270 BarcodeUnit=CM Resolution=300.
    /// </summary>
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 3)
            {
                Console.Error.WriteLine("usage: ObtaNex.Example.exe <Symbology|PDF417|DataMatrix|QRCode|MicroQRCode> <data> <file.png> [Property=Value ...]");
                return 2;
            }
            object barcode;
            switch (args[0])
            {
                case "PDF417": barcode = new PDF417(); break;
                case "DataMatrix": barcode = new DataMatrix(); break;
                case "QRCode": barcode = new QRCode(); break;
                case "MicroQRCode": barcode = new MicroQRCode(); break;
                default: barcode = new Linear { Symbology = (Symbology)Enum.Parse(typeof(Symbology), args[0], true) }; break;
            }
            Set(barcode, "Code", args[1]);
            for (int i = 3; i < args.Length; i++)
            {
                int eq = args[i].IndexOf('=');
                Set(barcode, args[i].Substring(0, eq), args[i].Substring(eq + 1));
            }
            MethodInfo draw = barcode.GetType().GetMethod("drawBarcodeAsBytes");
            byte[] image = (byte[])draw.Invoke(barcode, null);
            if (image == null)
            {
                Console.Error.WriteLine("The data can't be drawn with these settings.");
                return 1;
            }
            System.IO.File.WriteAllBytes(args[2], image);
            Console.WriteLine(args[2]);
            return 0;
        }

        static void Set(object target, string name, string value)
        {
            PropertyInfo property = target.GetType().GetProperty(name);
            Type type = property.PropertyType;
            object converted = type.IsEnum ? Enum.Parse(type, value, true)
                : type == typeof(string) ? value
                : Convert.ChangeType(value, type, System.Globalization.CultureInfo.InvariantCulture);
            property.SetValue(target, converted, null);
        }
    }
}
