namespace BarcodeDefinitions
{
	/// <summary>
	/// This abstract class contains all top barcode types and common constants
	/// </summary>
	abstract class BarcodeConstants
	{
		#region Supported Barcode Symbology and encoding
		/// <summary>
		/// Codabar barcode type
		/// </summary>
		public const int CODABAR = 0;

		/// <summary>
		/// Code11 barcode type
		/// </summary>
		public const int CODE11 = 1;

		/// <summary>
		/// Code25 barcode type
		/// </summary>
		public const int CODE2OF5 = 2;

		/// <summary>
		/// Code39 barcode type
		/// </summary>
		public const int CODE39 = 3;

		/// <summary>
		/// Code39 extended barcode type
		/// </summary>
		public const int CODE39EX = 4;

		/// <summary>
		/// Code93 barcode type
		/// </summary>
		public const int CODE93 = 5;

		/// <summary>
		/// EAN8 barcode type
		/// </summary>
		public const int EAN8 = 7;

		/// <summary>
		/// EAN8 +2 barcode type
		/// </summary>
		public const int EAN8_2 = 8;

		/// <summary>
		/// EAN8 +5 barcode type
		/// </summary>
		public const int EAN8_5 = 9;

		/// <summary>
		/// EAN13 barcode type
		/// </summary>
		public const int EAN13 = 10;

		/// <summary>
		/// EAN13 +2 barcode type
		/// </summary>
		public const int EAN13_2 = 11;

		/// <summary>
		/// EAN13 +5 barcode type
		/// </summary>
		public const int EAN13_5 = 12;

		/// <summary>
		/// ISBN barcode type
		/// </summary>
		public const int ISBN = 13;

		/// <summary>
		/// ISBN +5 barcode type
		/// </summary>
		public const int ISBN_5 = 14;

		/// <summary>
		/// ISSN barcode type
		/// </summary>
		public const int ISSN = 15;

		/// <summary>
		/// ISSN +2 barcode type
		/// </summary>
		public const int ISSN_2 = 16;

		/// <summary>
		/// ITF14 barcode type
		/// </summary>
		public const int ITF14 = 18;

		/// <summary>
		/// Interleaved25 barcode type
		/// </summary>
		public const int INTERLEAVED25 = 19;

		/// <summary>
		/// IDENTCODE barcode type
		/// </summary>
		public const int IDENTCODE = 20;

		/// <summary>
		/// LEITCODE barcode type
		/// </summary>
		public const int LEITCODE = 21;

		/// <summary>
		/// Code128 barcode type
		/// </summary>
		public const int CODE128 = 22;

		/// <summary>
		/// Code128A barcode type
		/// </summary>
		public const int CODE128A = 23;

		/// <summary>
		/// Code128B barcode type
		/// </summary>
		public const int CODE128B = 24;

		/// <summary>
		/// Code128C barcode type
		/// </summary>
		public const int CODE128C = 25;

		/// <summary>
		/// EAN128 barcode type
		/// </summary>
		public const int EAN128 = 26;

		/// <summary>
		/// SSCC18 barcode type
		/// </summary>
		public const int SSCC18 = 30;

		/// <summary>
		/// MSI barcode type
		/// </summary>
		public const int MSI = 31;

		/// <summary>
		/// MSI 10check
		/// </summary>
		public const int MSI10 = 32;

		/// <summary>
		/// MSI 1check
		/// </summary>
		public const int MSI11 = 33;

		/// <summary>
		/// MSI code with 2 10 checks
		/// </summary>
		public const int MSI1010 = 34;

		/// <summary>
		/// MSI code with 11, 10 check
		/// </summary>
		public const int MSI1110 = 35;

		/// <summary>
		/// One code
		/// </summary>
		public const int ONECODE = 36;

		/// <summary>
		/// Planet code
		/// </summary>
		public const int PLANET = 37;

		/// <summary>
		/// Postnet code
		/// </summary>
		public const int POSTNET = 38;

		/// <summary>
		/// RM4SCC code
		/// </summary>
		public const int RM4SCC = 39;

		/// <summary>
		/// UPCA barcode type
		/// </summary>
		public const int UPCA = 40;

		/// <summary>
		/// UPCA +2 barcode type
		/// </summary>
		public const int UPCA_2 = 41;

		/// <summary>
		/// UPCA +5 barcode type
		/// </summary>
		public const int UPCA_5 = 42;

		/// <summary>
		/// UPCE barcode type
		/// </summary>
		public const int UPCE = 43;

		/// <summary>
		/// UPCE +2 barcode type
		/// </summary>
		public const int UPCE_2 = 44;

		/// <summary>
		/// UPCE +5 barcode type
		/// </summary>
		public const int UPCE_5 = 45;

		/// <summary>
		/// ISBN +2 barcode type
		/// </summary>
		public const int ISBN_2 = 46;

		/// <summary>
		/// ISSN +5 barcode type
		/// </summary>
		public const int ISSN_5 = 47;

		/// <summary>
		/// RSS14 barcode type
		/// </summary>
		public const int RSS14 = 48;

		/// <summary>
		/// RSS14 stacked barcode type
		/// </summary>
		public const int RSS14STACKED = 49;

		/// <summary>
		/// RSS14 stacked omini barcode type
		/// </summary>
		public const int RSS14STACKEDOMNI = 50;

		/// <summary>
		/// RSS14 limited barcode type
		/// </summary>
		public const int RSSLIMITED = 51;

		/// <summary>
		/// RSS14 expanded barcode type
		/// </summary>
		public const int RSSEXPANDED = 52;

		/// <summary>
		/// RSS14 expanded stacked barcode type
		/// </summary>
		public const int RSSEXPANDEDSTACKED = 53;

		/// <summary>
		/// PDF417 2D barcode type
		/// </summary>
		public const int PDF417 = 101;

		/// <summary>
		/// DataMatrix matrix barcode type
		/// </summary>
		public const int DATAMATRIX = 102;

		/// <summary>
		/// QRCode matrix barcode type
		/// </summary>
		public const int QRCODE = 103;

		/// <summary>
		/// MicroPDF417 barcode type
		/// </summary>
		public const int MICROPDF417 = 104;

		/// <summary>
		/// MicroQRCode barcode type
		/// </summary>
		public const int MICROQRCODE = 105;

		//Composite symbol type
		/// <summary>
		/// 	// composte symbol cc-a type, 2D portion includes MicroPDF417, 1D portion can include
		/// EAN128, EAN13, EAN8, RSS Expanded, RSS Expanded Stacked, RSS Limited, RSS 14, RSS 14
		/// Stacked,
		/// RSS 14 Omni Stacked,  UPC-A, UPC-E
		/// </summary>
		public const int COMPOSITE_CCA = 201;

		/// <summary>
		/// 	// composte symbol cc-b type, 2D portion includes Maxi Code, QRCode,
		/// Data Matrix ECC 200, Micro PDF 417, 1D portion can include included
		/// EAN128, EAN13, EAN8, RSS Expanded, RSS Expanded Stacked, RSS Limited, RSS 14, RSS 14
		/// Stacked,
		/// RSS 14 Omni Stacked,  UPC-A, UPC-E
		/// </summary>
		public const int COMPOSITE_CCB = 202;

		/// <summary>
		/// 	// composte symbol cc-c type, 2D portion includes PDF 417, 1D portion can include
		/// EAN128, RSS Expanded
		/// </summary>
		public const int COMPOSITE_CCC = 203;
		#endregion

		#region Global common constants
		//unit values
		/// <summary>
		/// Image unit is pixel
		/// </summary>
		public const int UOM_PIXEL = 0;

		/// <summary>
		/// Image unit is centimeter
		/// </summary>
		public const int UOM_CM = 1;

		/// <summary>
		/// Image unit is inch
		/// </summary>
		public const int UOM_INCH = 2;

		//image orientation values
		/// <summary>
		/// Rotate angle 0
		/// </summary>
		public const int ANGLE_0 = 0;

		/// <summary>
		/// Rotate angle 90
		/// </summary>
		public const int ANGLE_90 = 1;

		/// <summary>
		/// Rotate angle 180
		/// </summary>
		public const int ANGLE_180 = 2;

		/// <summary>
		/// Rotate angle 270
		/// </summary>
		public const int ANGLE_270 = 3;

		//border values
		/// <summary>
		/// undefined border
		/// </summary>
		public const int BEARERBAR_UNSPECIFIED = -1;

		/// <summary>
		/// No frame
		/// </summary>
		public const int BEARERBAR_NONE = 0;

		/// <summary>
		/// A frame
		/// </summary>
		public const int BEARERBAR_FRAME = 1;

		/// <summary>
		/// Top and bottom bars
		/// </summary>
		public const int BEARERBAR_TOPBOTTOM = 2;

		//QUIETZONE
		/// <summary>
		/// Quiet zone unspecified
		/// </summary>
		public const int QUIETZONE_UNSPECIFIED = -1;

		/// <summary>
		/// No quiet zone
		/// </summary>
		public const int QUIETZONE_NONE = 0;

		/// <summary>
		/// Round quiet zone
		/// </summary>
		public const int QUIETZONE_ROUND = 1;

		/// <summary>
		/// Left/Right quiet zone
		/// </summary>
		public const int QUIETZONE_LEFTRIGHT = 2;

		//ERROR CODE
		/// <summary>
		/// No error
		/// </summary>
		public const int ERR_NONE = 0;

		/// <summary>
		/// Error unacceptable character in barcode data
		/// </summary>
		public const int ERR_UNACCEPTABLE_CHARACTER = 1;

		/// <summary>
		/// Error invalid data length in barcode data
		/// </summary>
		public const int ERR_INVALID_DATA_LENGTH = 2;

		/// <summary>
		/// Error invalid barcode data input
		/// </summary>
		public const int ERR_INVALID_DATA_INPUT = 3;

		/// <summary>
		/// Error invalid dimension configuration
		/// </summary>
		public const int ERR_INVALID_DIMENSION_CFG = 16;

		/// <summary>
		/// Error invalid dimension input
		/// </summary>
		public const int ERR_INVALID_BARCODE_DIMENSION_INPUT = 32;

		/// <summary>
		/// Error data encode failed
		/// </summary>
		public const int ERR_DATA_ENCODE_FAILED = 256;

		/// <summary>
		/// Error no valid barcode spec defined
		/// </summary>
		public const int ERR_NO_VALID_SPEC = 4096;

		/// <summary>
		/// Error unsupported image file format
		/// </summary>
		public const int ERR_UNSUPPORT_IMAGE_FORMAT = 65536;

		/// <summary>
		/// Error printing image failed
		/// </summary>
		public const int ERR_PRINT_IMAGE_FAILED = 65537;

		/// <summary>
		/// Undefined error
		/// </summary>
		public const int ERR_UNDEFINED = 1073741823;

		//ECI constants
		/// <summary>
		/// ECI unspecified
		/// </summary>
		public const int ECI_UNSPECIFIED = -1;

		/// <summary>
		/// ECI max value
		/// </summary>
		public const int ECI_MAX_VALUE = 999999;

		/// <summary>
		/// Default ECI value, starndard value 3
		/// </summary>
		public const int ECI_DEFAULT = 3;

		//FNC1 constants
		/// <summary>
		/// FNC1Mode none
		/// </summary>
		public const int FNC1_NONE = 0;

		/// <summary>
		/// FNC1Mode 1st position
		/// </summary>
		public const int FNC1_1ST_POS = 1;

		/// <summary>
		/// FNC1Mode 2nd position
		/// </summary>
		public const int FNC1_2ND_POS = 2;
		#endregion
	} //eof class
} // end of namespace
