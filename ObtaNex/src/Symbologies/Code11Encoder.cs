using System.Collections.Generic;
using Elements;
namespace Symbologies
{
	/// <summary>Code 11: digits and '-', five elements per character.</summary>
	internal class Code11Encoder : LinearSymbolEncoder
	{
		private const string characters = "0123456789-";
		/// <summary>Wide elements of each character, highest bit first; the last is start/stop.</summary>
		private static int[] patterns = { 1, 17, 9, 24, 5, 20, 12, 3, 18, 16, 4, 6 };
		protected override bool validate(int aCharVal)
		{
			return characters.IndexOf((char)aCharVal) >= 0;
		}
		/// <summary>C weighted 1 to 10, then K weighted 1 to 9 when the data has more than ten characters.</summary>
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			int[] c = withCheck(codewordSeq, characters, 10, 11);
			return codewordSeq.Length > 10 ? withCheck(c, characters, 9, 11) : c;
		}
		protected override void addBars(List<BarElement> bars, int[] codewordSeq)
		{
			this.add(bars, patterns[11], 5, true);
			foreach (int c in codewordSeq)
			{
				this.add(bars, patterns[characters.IndexOf((char)c)], 5, true);
			}
			this.add(bars, patterns[11], 5, false);
		}
	}
}
