// Placeholder until its issue is done: delete this file when the real classes exist.
namespace OptionalChecksum
{
	internal class CheckedSymbologyBase : aa.EncodingDefaults
	{
		protected int[] jw(int[] v) { return v; }
		protected int[] jv(int[] v) { return v; }
	}
	internal class IdentcodeEncoder : CheckedSymbologyBase { }
	internal class LeitcodeEncoder : CheckedSymbologyBase { }
	internal class MsiEncoder : CheckedSymbologyBase { }
	internal class Msi10Encoder : CheckedSymbologyBase { }
	internal class Msi1010Encoder : CheckedSymbologyBase { }
}
