// Placeholder until its issue is done: delete this file when the real classes exist.
namespace Symbologies
{
	internal class Code11Encoder : aa.EncodingDefaults { }
	internal class Code2of5Encoder : aa.EncodingDefaults { }
	internal class Interleaved25Encoder : aa.EncodingDefaults { }
	internal class Itf14Encoder : aa.EncodingDefaults { }
	internal class Code39Encoder : aa.EncodingDefaults { }
	internal class Code39ExtEncoder : aa.EncodingDefaults { }
	internal class Code93Encoder : aa.EncodingDefaults { }
}
