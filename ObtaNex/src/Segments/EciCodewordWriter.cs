namespace Segments
{
	/// <summary>The ECI designator of an assignment number: 8, 16 or 24 bits led by 0, 10 or 110.</summary>
	internal static class EciCodewordWriter
	{
		public static void getECICodewordSeq(BitBuffer b, int value)
		{
			if (value < 128) b.assign(value, 8);
			else if (value < 16384) b.assign(0x8000 | value, 16);
			else b.assign(0xC00000 | value, 24);
		}
	}
}
