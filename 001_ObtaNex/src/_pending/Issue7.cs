// Placeholder until its issue is done: delete this file when the real classes exist.
namespace Code128Encoding
{
	internal class Code128AutoEncoder : aa.EncodingDefaults { }
	internal class Code128AEncoder : aa.EncodingDefaults { }
	internal class Code128BEncoder : aa.EncodingDefaults { }
	internal class Code128CEncoder : aa.EncodingDefaults { }
	internal class Ean128Encoder : aa.EncodingDefaults { }
}
