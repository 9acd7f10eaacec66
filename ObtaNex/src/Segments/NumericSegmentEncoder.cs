using System;
namespace Segments
{
	/// <summary>
	/// The numeric-mode encoder (SegmentEncoder's mode 3): digits in groups of three as 10 bits,
	/// a final two as 7 bits and a final one as 4 bits.
	/// </summary>
	internal static class NumericSegmentEncoder
	{
		public static void encode(int[] v, int start, int length, BitBuffer b)
		{
			for (int i = 0; i < length; i += 3)
			{
				int n = Math.Min(3, length - i), value = 0;
				for (int k = 0; k < n; k++)
				{
					value = value * 10 + v[start + i + k] - '0';
				}
				b.assign(value, n * 3 + 1);
			}
		}
		public static bool isEncodable(int v)
		{
			return v >= '0' && v <= '9';
		}
	}
}
