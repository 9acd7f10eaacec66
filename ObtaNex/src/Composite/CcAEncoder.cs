using System;
using System.Collections.Generic;

namespace Composite
{
	/// <summary>
	/// CC-A: the bit stream in base 928 (69 bits to 7 codewords, 10k - 1 bits to k) in the smallest
	/// of the 2, 3 or 4 column sizes of ISO/IEC 24723 that holds it.
	/// </summary>
	internal class CcAEncoder : CompositeEncoder
	{
		/// <summary>Per size: rows, error correction codewords, left, centre and right row address
		/// patterns (0: none); the sizes with 2, 3 and 4 columns.</summary>
		private static readonly int[][] sizes = {
			new int[] { 5, 4, 39, 0, 19, 6, 4, 1, 0, 33, 7, 5, 32, 0, 12, 8, 5, 8, 0, 40, 9, 6, 14, 0, 46, 10, 6, 43, 0, 23, 12, 7, 20, 0, 52 },
			new int[] { 4, 4, 0, 43, 23, 5, 5, 0, 33, 13, 6, 6, 0, 37, 17, 7, 7, 0, 47, 27, 8, 7, 0, 1, 33 },
			new int[] { 3, 4, 40, 20, 52, 4, 5, 43, 23, 3, 5, 6, 46, 26, 6, 6, 7, 34, 14, 46, 7, 8, 29, 9, 41 } };
		private int size;

		protected override int target(int length)
		{
			int cols = MapCodeSubset(LinearType);
			int[] t = sizes[cols - 2];
			for (int i = 0; i < t.Length; i += 5)
			{
				int d = t[i] * cols - t[i + 1], bits = d / 7 * 69 + (d % 7 == 0 ? 0 : d % 7 * 10 - 1);
				if (bits >= length)
				{
					size = i;
					return bits;
				}
			}
			return -1;
		}

		protected override bool[,] build(string bits)
		{
			List<int> cw = new List<int>();
			for (int p = 0; p < bits.Length; p += 69)
			{
				string g = bits.Substring(p, Math.Min(69, bits.Length - p));
				decimal v = 0;
				foreach (char c in g) v = v * 2 + (c - '0');
				int[] part = new int[(g.Length + 1) / 10];
				for (int j = part.Length - 1; j >= 0; j--, v = decimal.Truncate(v / 928)) part[j] = (int)(v % 928);
				cw.AddRange(part);
			}
			int cols = MapCodeSubset(LinearType);
			int[] t = sizes[cols - 2];
			// The first row's cluster follows the left row address pattern (the right one with 3 columns).
			return rows(withErrorCorrection(cw, t[size + 1]), cols, t[size + 2], t[size + 3], t[size + 4], ((cols == 3 ? t[size + 4] : t[size + 2]) - 1) % 3);
		}
	}
}
