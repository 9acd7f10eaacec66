using System.Collections.Generic;
using Elements;
using Conversion;
namespace EanUpc
{
	/// <summary>
	/// EAN-13 and the symbols drawn as EAN-13: UPC-A (prefix 0), ISBN (978) and ISSN (977).
	/// </summary>
	internal class Ean13BaseEncoder : EanUpcBaseEncoder
	{
		/// <summary>Even-parity digits (bit 5 = second digit) by the first digit.</summary>
		private static int[] ean13Parity = {0, 11, 13, 14, 19, 25, 28, 21, 22, 26};
		public Ean13BaseEncoder() : this(10, 12, 0, "") { }
		protected Ean13BaseEncoder(int type, int length, int sup, string prefix) : base(type, length, sup, prefix) { }
		private bool upc { get { return this.hd >= 40; } }
		public override BarElement[] translate(int[] codewordSeq)
		{
			BarElement[] bars = elements(95);
			int mask = ean13Parity[codewordSeq[0] - 48];
			int k = this.jb(bars, 0, ip, false, true);
			for (int i = 1; i < 13; i++)
			{
				if (i == 7)
				{
					k = this.jb(bars, k, iq, false, false);
				}
				int d = codewordSeq[i] - 48;
				k = this.jb(bars, k, i < 7 && (mask >> (6 - i) & 1) == 0 ? iv[d] : ix[d], false, i > 6);
			}
			this.jb(bars, k, ip, true, true);
			// UPC-A keeps its first and last digits as long as the guards.
			int u = this.upc ? im : 0;
			this.jb(bars, 3 + u, 45, 3, this.hh);
			this.jb(bars, 50, 92 - u, 3, this.hh);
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
			text.Add(this.place(s.Substring(1 + u, 6 - u), 3 + u * im, 45, 0));
			text.Add(this.place(s.Substring(7, 6 - u), 50, 92 - u * im, 0));
			if (this.upc)
			{
				text.Add(this.place(s.Substring(12), 92, 95, 5.5f));
			}
			string label = null;
			if (this.hd == 13 || this.hd == 14 || this.hd == 46)
			{
				label = "ISBN " + s;
			}
			else if (this.hd == 15 || this.hd == 16 || this.hd == 47)
			{
				// The ISSN's own check character: mod 11 with weights 8 to 2, 10 shown as X.
				int sum = 0;
				for (int i = 0; i < 7; i++)
				{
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
	internal class Ean13AddOn2Encoder : Ean13BaseEncoder { public Ean13AddOn2Encoder() : base(11, 12, 2, "") { } }
	internal class Ean13AddOn5Encoder : Ean13BaseEncoder { public Ean13AddOn5Encoder() : base(12, 12, 5, "") { } }
	internal class UpcAEncoder : Ean13BaseEncoder { public UpcAEncoder() : base(40, 11, 0, "0") { } }
	internal class UpcAAddOn2Encoder : Ean13BaseEncoder { public UpcAAddOn2Encoder() : base(41, 11, 2, "0") { } }
	internal class UpcAAddOn5Encoder : Ean13BaseEncoder { public UpcAAddOn5Encoder() : base(42, 11, 5, "0") { } }
	internal class IsbnEncoder : Ean13BaseEncoder { public IsbnEncoder() : base(13, 9, 0, "978") { } }
	internal class IsbnAddOn2Encoder : Ean13BaseEncoder { public IsbnAddOn2Encoder() : base(46, 9, 2, "978") { } }
	internal class IsbnAddOn5Encoder : Ean13BaseEncoder { public IsbnAddOn5Encoder() : base(14, 9, 5, "978") { } }
	internal class IssnEncoder : Ean13BaseEncoder { public IssnEncoder() : base(15, 9, 0, "977") { } }
	internal class IssnAddOn5Encoder : Ean13BaseEncoder { public IssnAddOn5Encoder() : base(47, 9, 5, "977") { } }
}
