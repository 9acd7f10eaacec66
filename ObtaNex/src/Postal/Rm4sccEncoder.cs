using System.Collections.Generic;
using Conversion;
using BarcodeDefinitions;
namespace Postal
{
	/// <summary>
	/// RM4SCC: digits and capital letters, each the row (ascenders) and column (descenders) of
	/// its place in 0-9A-Z, six to a row; the check character; an ascender start bar and a full
	/// stop bar.
	/// </summary>
	internal class Rm4sccEncoder : PostalEncoder
	{
		/// <summary>Which two of the four bars carry row or column 1 to 6, the first bar highest.</summary>
		private static int[] halves = { 3, 5, 6, 9, 10, 12 };
		public Rm4sccEncoder()
		{
			this.barcodeType = BarcodeConstants.RM4SCC;
			this.fourState = true;
		}
		protected override bool validate(int aCharVal)
		{
			return aCharVal >= '0' && aCharVal <= '9' || aCharVal >= 'A' && aCharVal <= 'Z';
		}
		public override int[] validate(int[] srcValSeq)
		{
			int[] v = base.validate(srcValSeq);
			return v.Length > 0 ? v : null;
		}
		private static int index(int c)
		{
			return c <= '9' ? c - '0' : c - 'A' + 10;
		}
		/// <summary>Appends the character whose row and column are the sums of the rows and columns (1 to 6) modulo 6, 0 as 6.</summary>
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			int row = 0, col = 0;
			foreach (int c in codewordSeq)
			{
				row += index(c) / 6 + 1;
				col += index(c) % 6 + 1;
			}
			int k = (row + 5) % 6 * 6 + (col + 5) % 6;
			return CodewordConverter.appendChecksum(codewordSeq, k < 10 ? '0' + k : 'A' + k - 10);
		}
		protected override int[] states(int[] codewordSeq)
		{
			List<int> s = new List<int> { 1 };
			foreach (int c in codewordSeq)
			{
				for (int b = 3; b >= 0; b--) s.Add((halves[index(c) / 6] >> b & 1) | (halves[index(c) % 6] >> b & 1) << 1);
			}
			s.Add(3);
			return s.ToArray();
		}
	}
}
