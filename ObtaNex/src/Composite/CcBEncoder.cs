using System.Collections.Generic;

namespace Composite
{
	/// <summary>
	/// CC-B: 920, then byte compaction of the bit stream, padded to fill the smallest MicroPDF417 size
	/// of 2, 3 or 4 columns that holds it.
	/// </summary>
	internal class CcBEncoder : CompositeEncoder
	{
		/// <summary>Per size: rows, error correction codewords, left, centre and right row address
		/// patterns; the sizes with 2 columns, then those with 4 (3 columns: all but the first).</summary>
		private static readonly int[] two = { 8, 8, 1, 0, 1, 11, 9, 1, 0, 9, 14, 9, 8, 0, 8, 17, 10, 36, 0, 36, 20, 11, 19, 0, 19, 23, 13, 9, 0, 17, 26, 15, 27, 0, 35 },
			four = { 4, 8, 47, 19, 43, 6, 12, 1, 1, 1, 8, 14, 7, 7, 7, 10, 16, 15, 15, 15, 12, 18, 25, 25, 25, 15, 21, 37, 37, 37, 20, 26, 1, 17, 33, 26, 32, 1, 9, 17, 32, 38, 21, 29, 37, 38, 44, 15, 31, 47, 44, 50, 1, 25, 49 };
		private int size;

		protected override int target(int length)
		{
			int cols = MapCodeSubset(LinearType);
			int[] t = cols == 2 ? two : four;
			for (int i = cols == 3 ? 5 : 0; i < t.Length; i += 5)
			{
				// 920 and the byte compaction latch, then five codewords per six bytes.
				int d = t[i] * cols - t[i + 1] - 2, bits = 8 * (d / 5 * 6 + d % 5);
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
			int cols = MapCodeSubset(LinearType);
			int[] t = cols == 2 ? two : four;
			List<int> cw = byteCompaction(bytes(bits));
			cw.Insert(0, 920);
			return rows(withErrorCorrection(cw, t[size + 1]), cols, t[size + 2], t[size + 3], t[size + 4], (t[size + 2] - 1) % 3);
		}
	}
}
