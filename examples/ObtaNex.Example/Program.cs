/*
 * Command-line example. "form" runs a window holding four controls and can capture it to a file.
 * Otherwise it builds a barcode object from the first argument, sets Code and each Property=Value
 * pair by reflection, and writes the drawn bytes to the file. It returns 0 on success, 2 for too
 * few arguments and 1 when drawing yields null.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using ObtaNex.Barcode;
using ObtaNex.Barcode.Win;

namespace ObtaNex.Example
{
    /// <summary>
    /// Draws one barcode into an image file:
    ///   ObtaNex.Example.exe &lt;kind&gt; &lt;data&gt; &lt;file.png&gt; [Property=Value ...]
    /// where kind is a Symbology name for Linear (CODE128, CODABAR, EAN13 ...) or PDF417,
    /// DataMatrix, QRCode, MicroQRCode, and each Property=Value sets a public property,
    /// e.g. Rotate=Rotate270 BarcodeUnit=CM Resolution=300.
    ///   ObtaNex.Example.exe form [screenshot.png]
    /// shows the four WinForms controls on one form (and saves a picture of it and closes).
    /// </summary>
    static class Program
    {
        /// <summary>
        /// WinForms controls and Application.Run need a single-threaded apartment.
        /// </summary>
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length > 0 && args[0] == "form")
            {
                Application.Run(ControlsForm(args.Length > 1 ? args[1] : null));
                return 0;
            }
            if (args.Length < 3)
            {
                Console.Error.WriteLine("usage: ObtaNex.Example.exe <Symbology|PDF417|DataMatrix|QRCode|MicroQRCode> <data> <file.png> [Property=Value ...]");
                return 2;
            }
            object barcode;
            // Any kind other than the four 2D names is parsed case-insensitively as a Symbology
            // member, so "code39" selects CODE39.
            switch (args[0])
            {
                case "PDF417": barcode = new PDF417(); break;
                case "DataMatrix": barcode = new DataMatrix(); break;
                case "QRCode": barcode = new QRCode(); break;
                case "MicroQRCode": barcode = new MicroQRCode(); break;
                default: barcode = new Linear { Symbology = (Symbology)Enum.Parse(typeof(Symbology), args[0], true) }; break;
            }
            Set(barcode, "Code", args[1]);
            // Options start at index 3 because 0 to 2 are kind, data and file. Each option splits
            // at its first '=', so a value may itself contain '='.
            for (int i = 3; i < args.Length; i++)
            {
                int eq = args[i].IndexOf('=');
                Set(barcode, args[i].Substring(0, eq), args[i].Substring(eq + 1));
            }
            // The drawing method is looked up by name, trying drawBarcodeAsBytes first and then
            // drawBarcode2Bytes, so one code path serves every barcode class.
            MethodInfo draw = barcode.GetType().GetMethod("drawBarcodeAsBytes") ?? barcode.GetType().GetMethod("drawBarcode2Bytes");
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

        /// <summary>The four controls with a few properties set, as a program using them would.</summary>
        static Form ControlsForm(string screenshot)
        {
            Form form = new Form { Text = "ObtaNex controls", ClientSize = new Size(760, 330), BackColor = Color.White };
            form.Controls.Add(new WinLinearBarcode { Symbology = Symbology.CODE39, Code = "OBTANEX-39", Location = new Point(10, 10), Size = new Size(740, 100) });
            form.Controls.Add(new WinQRCode { Code = "https://example.com/qr", ECL = QRCodeECL.H, Location = new Point(10, 120), Size = new Size(200, 200) });
            form.Controls.Add(new WinDataMatrix { Code = "Data Matrix 16x16", FormatMode = DataMatrixFormatMode.Format_16X16, Location = new Point(260, 120), Size = new Size(200, 200) });
            form.Controls.Add(new WinMicroQRCode { Code = "12345", Version = MicroQRCodeVersion.M2_L, Location = new Point(510, 120), Size = new Size(200, 200) });
            if (screenshot != null)
            {
                // The timer starts only once the form is shown, which lets the controls paint
                // before the capture. It is stopped first so the tick runs once.
                Timer timer = new Timer { Interval = 1500 };
                timer.Tick += (sender, e) =>
                {
                    timer.Stop();
                    // CopyFromScreen reads screen pixels, so the client area is converted to
                    // screen coordinates; anything covering the form at that moment ends up in the
                    // picture.
                    Rectangle area = form.RectangleToScreen(form.ClientRectangle);
                    using (Bitmap bitmap = new Bitmap(area.Width, area.Height))
                    {
                        using (Graphics g = Graphics.FromImage(bitmap))
                        {
                            g.CopyFromScreen(area.Location, Point.Empty, area.Size);
                        }
                        bitmap.Save(screenshot);
                    }
                    // Closing the form ends Application.Run, after which Main returns 0.
                    form.Close();
                };
                form.Shown += (sender, e) => timer.Start();
            }
            return form;
        }

        static void Set(object target, string name, string value)
        {
            PropertyInfo property = target.GetType().GetProperty(name);
            Type type = property.PropertyType;
            // The conversion depends on the property type. Enums parse ignoring case and strings
            // pass through. ImageFormat resolves a static property by name ignoring case, so "png"
            // gives ImageFormat.Png. Everything else uses Convert.ChangeType with the invariant
            // culture, so "2.5" always reads with a dot.
            object converted = type.IsEnum ? Enum.Parse(type, value, true)
                : type == typeof(string) ? value
                : type == typeof(System.Drawing.Imaging.ImageFormat) ? typeof(System.Drawing.Imaging.ImageFormat).GetProperty(value, BindingFlags.Public | BindingFlags.Static | BindingFlags.IgnoreCase).GetValue(null, null)
                : Convert.ChangeType(value, type, System.Globalization.CultureInfo.InvariantCulture);
            property.SetValue(target, converted, null);
        }
    }
}
