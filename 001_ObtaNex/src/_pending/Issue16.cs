// Placeholder until its issue is done: delete this file when the real classes exist.
namespace Segments
{
	internal class MicroQREncoder : aa.EncodingDefaults { }
	internal class BitBuffer
	{
		public void reset() { }
		public void assign(int value, int bits) { }
		public int[] buildCodewords() { return new int[0]; }
	}
	internal static class KanjiEncoder
	{
		public static void encode(int[] v, int start, int length, BitBuffer b) { }
		public static bool isEncodable(int v) { return false; }
	}
	internal static class ByteEncoder
	{
		public static void encode(int[] v, int start, int length, BitBuffer b) { }
		public static bool isEncodable(int v) { return false; }
	}
	internal static class EciCodewordWriter
	{
		public static void getECICodewordSeq(BitBuffer b, int value) { }
	}
}
