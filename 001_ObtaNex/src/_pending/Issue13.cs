// Placeholder until its issue is done: delete this file when the real classes exist.
namespace Pdf417Encoding
{
	internal class Pdf417Encoder : aa.EncodingDefaults { }
}
