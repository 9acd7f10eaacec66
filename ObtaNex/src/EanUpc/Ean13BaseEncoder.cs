/*
 * Draws the EAN-13 family as 95 one-module elements and places the human-readable text. translate
 * writes a side guard, six left digits in L or G codes chosen by the first digit, the centre
 * guard, six right digits in R codes and the end guard, then shortens the data modules.
 * convertToHRI rebuilds the 13 digits with mainPart and appendCheckSum. mainPart also fills
 * supplement, which withSupplementText then uses for the add-on text. The subclasses change only
 * the type, data length, add-on length and prefix.
 */
using System.Collections.Generic;
using Elements;
using Conversion;
using BarcodeDefinitions;
namespace EanUpc
{
	/// <summary>
	/// EAN-13 and the symbols drawn as EAN-13: UPC-A (prefix 0), ISBN (978) and ISSN (977).
	/// </summary>
	internal class Ean13BaseEncoder : EanUpcBaseEncoder
	{
		/// <summary>Even-parity digits (bit 5 = second digit) by the first digit.</summary>
		private static int[] ean13Parity = {0, 11, 13, 14, 19, 25, 28, 21, 22, 26};
		public Ean13BaseEncoder() : this(BarcodeConstants.EAN13, 12, 0, "") { }
		protected Ean13BaseEncoder(int type, int length, int sup, string prefix) : base(type, length, sup, prefix) { }
		private bool upc { get { return this.barcodeType >= BarcodeConstants.UPCA; } }
		public override BarElement[] translate(int[] codewordSeq)
		{
			BarElement[] bars = elements(95);
			// The first digit gets no bars of its own; it only picks the parity mask. Example: 5
			// gives 25 = 011001, so digits 1 to 6 take L, G, G, L, L, G; the 0 prefix of UPC-A
			// gives all L.
			int mask = ean13Parity[codewordSeq[0] - 48];
			int k = this.putPattern(bars, 0, sideGuard, false, true);
			for (int i = 1; i < 13; i++)
			{
				if (i == 7)
				{
					k = this.putPattern(bars, k, centreGuard, false, false);
				}
				int d = codewordSeq[i] - 48;
				// Right digits read evenCodes backwards, which gives the R codes.
				k = this.putPattern(bars, k, i < 7 && (mask >> (6 - i) & 1) == 0 ? oddCodes[d] : evenCodes[d], false, i > 6);
			}
			this.putPattern(bars, k, sideGuard, true, true);
			// UPC-A keeps its first and last digits as long as the guards.
			int u = this.upc ? digitModules : 0;
			// Only modules 3 to 44 and 50 to 91 get the shorter data height, so the guards keep
			// their own height. For UPC-A, u = 7 also leaves the modules of the first and last
			// digits at that height.
			this.setHeightOrTop(bars, 3 + u, 45, 3, this.dataBarHeight);
			this.setHeightOrTop(bars, 50, 92 - u, 3, this.dataBarHeight);
			return bars;
		}
		/// <summary>
		/// EAN-13: the first digit left of the guards, six under each half; UPC-A: the first and check
		/// digits outside, five under each half; ISBN and ISSN add their number above.
		/// </summary>
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			string s = CodewordConverter.convertToString(this.appendCheckSum(this.mainPart(msgSeqVal)));
			int u = this.upc ? 1 : 0;
			List<TextPlacement> text = new List<TextPlacement>();
			text.Add(this.place(s.Substring(u, 1), 0, 3, -5.5f));
			// For UPC-A, u = 1 shifts the text: s[0] is the added prefix 0, s[1] goes left of the
			// guards, five digits sit under each half, and s[12] goes right of them.
			text.Add(this.place(s.Substring(1 + u, 6 - u), 3 + u * digitModules, 45, 0));
			text.Add(this.place(s.Substring(7, 6 - u), 50, 92 - u * digitModules, 0));
			if (this.upc)
			{
				text.Add(this.place(s.Substring(12), 92, 95, 5.5f));
			}
			string label = null;
			if (this.barcodeType == BarcodeConstants.ISBN || this.barcodeType == BarcodeConstants.ISBN_5 || this.barcodeType == BarcodeConstants.ISBN_2)
			{
				label = "ISBN " + s;
			}
			else if (this.barcodeType == BarcodeConstants.ISSN || this.barcodeType == BarcodeConstants.ISSN_2 || this.barcodeType == BarcodeConstants.ISSN_5)
			{
				// The ISSN's own check character: mod 11 with weights 8 to 2, 10 shown as X.
				int sum = 0;
				for (int i = 0; i < 7; i++)
				{
					// Digits 3 to 9 of s are the seven ISSN digits after the 977 prefix.
					sum += (s[3 + i] - 48) * (8 - i);
				}
				label = "ISSN " + s.Substring(3, 4) + "-" + s.Substring(7, 3) + "0123456789X"[(11 - sum % 11) % 11];
			}
			if (label != null)
			{
				text.Add(this.place(label, 0, 95, 0));
				text[text.Count - 1].above = true;
			}
			return this.withSupplementText(text.ToArray());
		}
	}

	internal class Ean13Encoder : Ean13BaseEncoder { }
	internal class Ean13AddOn2Encoder : Ean13BaseEncoder { public Ean13AddOn2Encoder() : base(BarcodeConstants.EAN13_2, 12, 2, "") { } }
	internal class Ean13AddOn5Encoder : Ean13BaseEncoder { public Ean13AddOn5Encoder() : base(BarcodeConstants.EAN13_5, 12, 5, "") { } }
	/// <summary>
	/// Every variant reaches 12 values before the check digit: 11 plus the prefix 0, or 9 plus 978
	/// or 977.
	/// </summary>
	internal class UpcAEncoder : Ean13BaseEncoder { public UpcAEncoder() : base(BarcodeConstants.UPCA, 11, 0, "0") { } }
	internal class UpcAAddOn2Encoder : Ean13BaseEncoder { public UpcAAddOn2Encoder() : base(BarcodeConstants.UPCA_2, 11, 2, "0") { } }
	internal class UpcAAddOn5Encoder : Ean13BaseEncoder { public UpcAAddOn5Encoder() : base(BarcodeConstants.UPCA_5, 11, 5, "0") { } }
	internal class IsbnEncoder : Ean13BaseEncoder { public IsbnEncoder() : base(BarcodeConstants.ISBN, 9, 0, "978") { } }
	internal class IsbnAddOn2Encoder : Ean13BaseEncoder { public IsbnAddOn2Encoder() : base(BarcodeConstants.ISBN_2, 9, 2, "978") { } }
	internal class IsbnAddOn5Encoder : Ean13BaseEncoder { public IsbnAddOn5Encoder() : base(BarcodeConstants.ISBN_5, 9, 5, "978") { } }
	internal class IssnEncoder : Ean13BaseEncoder { public IssnEncoder() : base(BarcodeConstants.ISSN, 9, 0, "977") { } }
	internal class IssnAddOn5Encoder : Ean13BaseEncoder { public IssnAddOn5Encoder() : base(BarcodeConstants.ISSN_5, 9, 5, "977") { } }
}
