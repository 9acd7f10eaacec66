using System.Collections.Generic;
using Elements;
namespace Symbologies
{
	/// <summary>Code 2 of 5 (Industrial 2 of 5): digits only, their five elements are all bars.</summary>
	internal class Code2of5Encoder : LinearSymbolEncoder
	{
		/// <summary>Wide elements of the digits 0 to 9, highest bit first.</summary>
		protected static int[] digits = { 6, 17, 9, 24, 5, 20, 12, 3, 18, 10 };
		protected override bool validate(int aCharVal)
		{
			return aCharVal >= '0' && aCharVal <= '9';
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return Conversion.CodewordConverter.appendMod10(codewordSeq);
		}
		/// <summary>Start is wide, wide, narrow bar and stop wide, narrow, wide bar, narrow spaces between.</summary>
		protected override void addBars(List<BarElement> bars, int[] codewordSeq)
		{
			this.add(bars, 20, 5, true);
			foreach (int c in codewordSeq)
			{
				int p = 0;
				for (int k = 4; k >= 0; k--)
				{
					p = p << 2 | digits[c - '0'] >> k & 1;
				}
				this.add(bars, p, 9, true);
			}
			this.add(bars, 17, 5, false);
		}
	}
}
