using System.Collections.Generic;
using Elements;
namespace Symbologies
{
	/// <summary>Code 93: nine modules per character, with the check characters C and K.</summary>
	internal class Code93Encoder : LinearSymbolEncoder
	{
		/// <summary>The 43 data characters, then the four shifts shown as a to d.</summary>
		private const string characters = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%abcd";
		/// <summary>Modules of each character, dark ones set, highest bit first; the last is start/stop.</summary>
		private static int[] patterns =
		{
			0x114, 0x148, 0x144, 0x142, 0x128, 0x124, 0x122, 0x150, 0x112, 0x10A,
			0x1A8, 0x1A4, 0x1A2, 0x194, 0x192, 0x18A, 0x168, 0x164, 0x162, 0x134,
			0x11A, 0x158, 0x14C, 0x146, 0x12C, 0x116, 0x1B4, 0x1B2, 0x1AC, 0x1A6,
			0x196, 0x19A, 0x16C, 0x166, 0x136, 0x13A, 0x12E, 0x1D4, 0x1D2, 0x1CA,
			0x16E, 0x176, 0x1AE, 0x126, 0x1DA, 0x1D6, 0x132, 0x15E
		};
		protected override bool validate(int aCharVal)
		{
			int k = characters.IndexOf((char)aCharVal);
			return k >= 0 && k < 43;
		}
		/// <summary>C weighted 1 to 20, then K over the data and C weighted 1 to 15, both mod 47.</summary>
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return withCheck(withCheck(codewordSeq, characters, 20, 47), characters, 15, 47);
		}
		protected override void addBars(List<BarElement> bars, int[] codewordSeq)
		{
			modules(bars, patterns[47], 9);
			foreach (int c in codewordSeq)
			{
				modules(bars, patterns[characters.IndexOf((char)c)], 9);
			}
			modules(bars, patterns[47] << 1 | 1, 10);
		}
		private static void modules(List<BarElement> bars, int pattern, int count)
		{
			for (int k = count - 1; k >= 0; k--)
			{
				BarElement e = new BarElement();
				e.setType(1 - (pattern >> k & 1));
				bars.Add(e);
			}
		}
	}
}
