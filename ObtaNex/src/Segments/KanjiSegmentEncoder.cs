using System.Text;
namespace Segments
{
	/// <summary>
	/// The Kanji-mode encoder (SegmentEncoder's mode 4): each character's Shift JIS code, less
	/// 0x8140 (or 0xC140 from 0xE040 up), as high byte * 0xC0 + low byte in 13 bits.
	/// </summary>
	internal static class KanjiSegmentEncoder
	{
		private static Encoding shiftJis = Encoding.GetEncoding("shift_jis");
		private static int toShiftJis(int v)
		{
			if (v < 0x100 || v > 0xFFFF) return -1;
			byte[] b = shiftJis.GetBytes(new char[] { (char)v });
			return b.Length == 2 ? (b[0] << 8) | b[1] : -1;
		}
		public static void encode(int[] v, int start, int length, BitBuffer b)
		{
			for (int i = start; i < start + length; i++)
			{
				int c = toShiftJis(v[i]);
				c -= c <= 0x9FFC ? 0x8140 : 0xC140;
				b.assign((c >> 8) * 0xC0 + (c & 0xFF), 13);
			}
		}
		public static bool isEncodable(int v)
		{
			int c = toShiftJis(v);
			return (c >= 0x8140 && c <= 0x9FFC) || (c >= 0xE040 && c <= 0xEBBF);
		}
	}
}
