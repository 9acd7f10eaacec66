// Placeholder until its issue is done: delete this file when the real classes exist.
namespace QrEncoding
{
	internal class QRCodeEncoder : aa.EncodingDefaults { }
}
