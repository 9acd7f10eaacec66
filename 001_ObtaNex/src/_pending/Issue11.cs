// Placeholder until its issue is done: delete this file when the real classes exist.
namespace BarcodeSymbologies
{
	internal static class A { internal static int[] getSymbolElementWidths(int[] v) { return null; } }
	internal static class a { internal static int[] getSymbolElementWidths(int[] v, bool composite) { return null; } }
	internal static class CodewordEncoder
	{
		internal static int[] encodeMessage(int[] v) { return v; }
		internal static int[] getSymbolElementWidths(int[] v) { return null; }
	}
	internal class Rss14StackedEncoder : aa.EncodingDefaults { }
	internal class Rss14StackedOmniEncoder : aa.EncodingDefaults { }
	internal class RssExpandedStackedEncoder : aa.EncodingDefaults { }
}
