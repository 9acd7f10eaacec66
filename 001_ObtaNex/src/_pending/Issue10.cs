// Placeholder until its issue is done: delete this file when the real classes exist.
namespace Postal
{
	internal class OneCodeEncoder : aa.EncodingDefaults { }
	internal class PlanetEncoder : aa.EncodingDefaults { }
	internal class PostnetEncoder : aa.EncodingDefaults { }
	internal class Rm4sccEncoder : aa.EncodingDefaults { }
}
