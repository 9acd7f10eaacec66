using Elements;
using Filtering;
using Conversion;
using BarcodeDefinitions;
namespace EanUpc
{
	/// <summary>
	/// UPC-E: six digits after the number system (UpceNumber, 0 or 1, kept in numberSystem); the check digit
	/// is that of the UPC-A number they stand for and sets the parity of the six digits.
	/// </summary>
	internal class UpcEBaseEncoder : EanUpcBaseEncoder
	{
		private static int[] endGuard = {0, 1, 0, 1, 0, 1};
		public UpcEBaseEncoder() : this(BarcodeConstants.UPCE, 0) { }
		protected UpcEBaseEncoder(int type, int sup) : base(type, 6, sup, "") { }
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			base.configure(r);
			this.numberSystem = r.upceNumberSystem;
		}
		/// <summary>The number system, then the six digits; null for a number system other than 0 or 1.</summary>
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			return this.numberSystem == 0 || this.numberSystem == 1 ? this.withNumberSystem(base.convertCodeword(userInput)) : null;
		}
		private int[] withNumberSystem(int[] digits)
		{
			int[] result = new int[digits.Length + 1];
			result[0] = 48 + this.numberSystem;
			digits.CopyTo(result, 1);
			return result;
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			string s = CodewordConverter.convertToString(codewordSeq);
			char d = s[6];
			string upca = d < '3' ? s.Substring(0, 3) + d + "0000" + s.Substring(3, 3) : d == '3' ? s.Substring(0, 4) + "00000" + s.Substring(4, 2) : d == '4' ? s.Substring(0, 5) + "00000" + s[5] : s.Substring(0, 6) + "0000" + d;
			int[] check = base.appendCheckSum(System.Array.ConvertAll(upca.ToCharArray(), c => (int)c));
			return CodewordConverter.appendChecksum(codewordSeq, check[11]);
		}
		public override BarElement[] translate(int[] codewordSeq)
		{
			BarElement[] bars = elements(51);
			int mask = upceParity[codewordSeq[7] - 48] ^ (codewordSeq[0] == 49 ? 63 : 0);
			int k = this.putPattern(bars, 0, sideGuard, false, true);
			for (int i = 1; i < 7; i++)
			{
				int d = codewordSeq[i] - 48;
				k = this.putPattern(bars, k, (mask >> (6 - i) & 1) == 1 ? evenCodes[d] : oddCodes[d], false, false);
			}
			this.putPattern(bars, k, endGuard, true, false);
			this.setHeightOrTop(bars, 3, 45, 3, this.dataBarHeight);
			return bars;
		}
		/// <summary>The number system left of the guards, the six digits under them, the check digit at the right.</summary>
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			string s = CodewordConverter.convertToString(this.appendCheckSum(this.withNumberSystem(this.mainPart(msgSeqVal))));
			return this.withSupplementText(new TextPlacement[] { this.place(s.Substring(0, 1), 0, 3, -5.5f), this.place(s.Substring(1, 6), 3, 45, 0), this.place(s.Substring(7), 48, 51, 5.5f) });
		}
	}

	internal class UpcEEncoder : UpcEBaseEncoder { }
	internal class UpcEAddOn5Encoder : UpcEBaseEncoder { public UpcEAddOn5Encoder() : base(BarcodeConstants.UPCE_5, 5) { } }
}
