// Placeholder until its issue is done: delete this file when the real classes exist.
namespace App.Barcodes.Linear2
{
	internal class CodeSetAEncoder : LinearCodeEncoder { }
	internal class CodeSetBEncoder : LinearCodeEncoder { }
	internal class CodeSetCEncoder : LinearCodeEncoder { }
}
