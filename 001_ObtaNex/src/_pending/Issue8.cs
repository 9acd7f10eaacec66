// Placeholder until its issue is done: delete this file when the real classes exist.
namespace Codewords
{
	internal class GuardedBase : aa.EncodingDefaults
	{
		internal static int[] ip = new int[0], iq = new int[0];
		internal static int[][] iv = new int[10][], ix = new int[10][];
		internal static int im = 7;
		protected int jb(ag.BarElement[] bars, int offset, int[] pattern, bool last, bool right) { return offset; }
		protected void jb(ag.BarElement[] bars, int from, int to, int what, float value) { }
		protected ag.BarElement[] jb(string s) { return null; }
		protected ag.BarElement[] jc(string s) { return null; }
	}
	internal class SymbolBase : GuardedBase { }
	internal class BaseSymbology : GuardedBase { }
	internal class Ean13Encoder : GuardedBase { }
	internal class UpcAEncoder : GuardedBase { }
	internal class UpcEEncoder : GuardedBase { }
	internal class Ean8AddOn2Encoder : GuardedBase { }
	internal class Ean13AddOn2Encoder : GuardedBase { }
	internal class Ean13AddOn5Encoder : GuardedBase { }
	internal class IsbnEncoder : GuardedBase { }
	internal class IsbnAddOn2Encoder : GuardedBase { }
	internal class IsbnAddOn5Encoder : GuardedBase { }
	internal class IssnEncoder : GuardedBase { }
	internal class IssnAddOn5Encoder : GuardedBase { }
	internal class UpcAAddOn2Encoder : GuardedBase { }
	internal class UpcAAddOn5Encoder : GuardedBase { }
	internal class UpcEAddOn5Encoder : GuardedBase { }
}
