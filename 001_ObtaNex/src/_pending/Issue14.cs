// Placeholder until its issue is done: delete this file when the real classes exist.
namespace DataMatrixEncoding
{
	internal class DataMatrixEncoder : aa.EncodingDefaults { }
}
