using System.Collections.Generic;
using Elements;
using Filtering;
namespace Symbologies
{
	/// <summary>Interleaved 2 of 5: pairs of digits, the first in the bars and the second in the spaces.</summary>
	internal class Interleaved25Encoder : Code2of5Encoder
	{
		/// <summary>Refuses an odd count of digits, the check digit counted.</summary>
		public override int[] validate(int[] srcValSeq)
		{
			int[] values = CodewordFilter.filterFunctionCharacter(srcValSeq);
			return (values.Length + (this.check ? 1 : 0)) % 2 == 0 ? values : null;
		}
		protected override void addBars(List<BarElement> bars, int[] codewordSeq)
		{
			this.add(bars, 0, 4, false);
			for (int j = 0; j + 1 < codewordSeq.Length; j += 2)
			{
				int a = digits[codewordSeq[j] - '0'], b = digits[codewordSeq[j + 1] - '0'], p = 0;
				for (int k = 4; k >= 0; k--)
				{
					p = p << 2 | (a >> k & 1) << 1 | b >> k & 1;
				}
				this.add(bars, p, 10, false);
			}
			this.add(bars, 4, 3, false);
		}
	}
}
