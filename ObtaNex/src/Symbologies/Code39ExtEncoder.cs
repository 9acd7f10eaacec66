/*
 * Lets Code 39 carry ASCII 0 to 127 by replacing each value with one or two Code 39 characters.
 * The base class then checks, sums and draws those characters.
 */
using System.Collections.Generic;
namespace Symbologies
{
	/// <summary>Code 39 Extended: ASCII 0 to 127, the characters Code 39 lacks as a shift ($ % / +) and a letter.</summary>
	internal class Code39ExtEncoder : Code39Encoder
	{
		protected override bool validate(int aCharVal)
		{
			return aCharVal >= 0 && aCharVal < 128;
		}
		protected override int[] toCode39(int[] values)
		{
			List<int> result = new List<int>();
			foreach (int c in values)
			{
				foreach (char x in pair(c))
				{
					result.Add(x);
				}
			}
			return result.ToArray();
		}
		private static string pair(int c)
		{
			// The tests rely on their order, because each range assumes the earlier tests took the
			// smaller values: 1 gives "$A", 27 gives "%A" and '!' (33) gives "/A".
			if (c == 0) return "%U";
			if (c < 27) return "$" + (char)('A' + c - 1);
			if (c < 32) return "%" + (char)('A' + c - 27);
			if (c == ' ' || c == '-' || c == '.' || c >= '0' && c <= '9' || c >= 'A' && c <= 'Z') return ((char)c).ToString();
			if (c < '0') return "/" + (char)('A' + c - '!');
			if (c == ':') return "/Z";
			if (c < '@') return "%" + (char)('F' + c - ';');
			if (c == '@') return "%V";
			if (c < '`') return "%" + (char)('K' + c - '[');
			if (c == '`') return "%W";
			if (c < '{') return "+" + (char)('A' + c - 'a');
			return "%" + (char)('P' + c - '{');
		}
	}
}
