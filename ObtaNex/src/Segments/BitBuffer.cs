using System.Collections.Generic;
namespace Segments
{
	/// <summary>
	/// Bits in the order written; buildCodewords packs them into 8-bit codewords, the last one
	/// filled up with 0 bits.
	/// </summary>
	internal class BitBuffer
	{
		private List<bool> bits = new List<bool>();
		public void reset()
		{
			bits.Clear();
		}
		/// <summary>Appends the low count bits of value, most significant first.</summary>
		public void assign(int value, int count)
		{
			for (int i = count - 1; i >= 0; i--)
			{
				bits.Add(((value >> i) & 1) != 0);
			}
		}
		public int size()
		{
			return bits.Count;
		}
		public int[] buildCodewords()
		{
			int[] codewords = new int[(bits.Count + 7) / 8];
			for (int i = 0; i < bits.Count; i++)
			{
				if (bits[i]) codewords[i / 8] |= 0x80 >> (i % 8);
			}
			return codewords;
		}
	}
}
