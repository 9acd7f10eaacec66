using System.Collections.Generic;

namespace DataBar
{
	/// <summary>
	/// GS1 DataBar (ISO/IEC 24724) element widths of the omnidirectional symbol, and the helpers
	/// the other DataBar types share.
	/// </summary>
	internal static class DataBarWidths
	{
		private static readonly int[] gSum = {0, 161, 961, 2015, 2715, 0, 336, 1036, 1516};
		private static readonly int[] tSub = {1, 10, 34, 70, 126, 4, 20, 48, 81};
		private static readonly int[] oddModules = {12, 10, 8, 6, 4, 5, 7, 9, 11};
		private static readonly int[] oddWidest = {8, 6, 4, 3, 1, 2, 4, 6, 8};
		private static readonly int[] finders = {3, 8, 2, 1, 1, 3, 5, 5, 1, 1, 3, 3, 7, 1, 1, 3, 1, 9, 1, 1, 2, 7, 4, 1, 1, 2, 5, 6, 1, 1, 2, 3, 8, 1, 1, 1, 5, 7, 1, 1, 1, 3, 9, 1, 1};

		/// <summary>
		/// The 42 widths between the guards for the 14 digits (the linkage flag and 13 data
		/// digits): outside left character, left finder, inside left, inside right, right finder,
		/// outside right; inside left, right finder and outside right read right to left.
		/// </summary>
		internal static int[] getSymbolElementWidths(int[] digits)
		{
			long value = number(digits), left = value / 4537077, right = value % 4537077;
			int[][] c = {character((int)(left / 1597), true), character((int)(left % 1597), false), character((int)(right / 1597), true), character((int)(right % 1597), false)};
			int sum = 0;
			for (int k = 0; k < 32; k++) sum += c[k / 8][k % 8] * weight(3, k, 79);
			int check = sum % 79;
			if (check >= 8) check++;
			if (check >= 72) check++;
			int[] w = new int[42];
			for (int i = 0; i < 8; i++)
			{
				w[i] = c[0][i];
				w[13 + i] = c[1][7 - i];
				w[21 + i] = c[3][i];
				w[34 + i] = c[2][7 - i];
			}
			for (int i = 0; i < 5; i++)
			{
				w[8 + i] = finders[check / 9 * 5 + i];
				w[29 + i] = finders[check % 9 * 5 + 4 - i];
			}
			return w;
		}

		private static int[] character(int v, bool outside)
		{
			int g = outside ? 0 : 5;
			while (g < (outside ? 4 : 8) && v >= gSum[g + 1]) g++;
			v -= gSum[g];
			int odd = outside ? v / tSub[g] : v % tSub[g], even = outside ? v % tSub[g] : v / tSub[g];
			return interleave(widths(odd, oddModules[g], 4, oddWidest[g], outside), widths(even, (outside ? 16 : 15) - oddModules[g], 4, 9 - oddWidest[g], !outside));
		}

		internal static long number(int[] digits)
		{
			long v = 0;
			foreach (int d in digits) v = v * 10 + d - '0';
			return v;
		}

		/// <summary>base^exponent mod m: the checksum weights.</summary>
		internal static int weight(int b, int exponent, int m)
		{
			int w = 1;
			for (int i = 0; i < exponent; i++) w = w * b % m;
			return w;
		}

		/// <summary>Odd widths at the even places, even widths at the odd places.</summary>
		internal static int[] interleave(int[] odd, int[] even)
		{
			int[] w = new int[odd.Length * 2];
			for (int i = 0; i < odd.Length; i++)
			{
				w[2 * i] = odd[i];
				w[2 * i + 1] = even[i];
			}
			return w;
		}

		/// <summary>
		/// getRSSwidths of the specification: the widths of the val-th combination of n modules in
		/// the elements, none wider than maxWidth, with at least one narrow element unless noNarrow.
		/// </summary>
		internal static int[] widths(int val, int n, int elements, int maxWidth, bool noNarrow)
		{
			int[] w = new int[elements];
			int narrowMask = 0, bar, subVal = 0;
			for (bar = 0; bar < elements - 1; bar++)
			{
				int elmWidth;
				for (elmWidth = 1, narrowMask |= 1 << bar; ; elmWidth++, narrowMask &= ~(1 << bar))
				{
					subVal = combins(n - elmWidth - 1, elements - bar - 2);
					if (!noNarrow && narrowMask == 0 && n - elmWidth - (elements - bar - 1) >= elements - bar - 1)
					{
						subVal -= combins(n - elmWidth - (elements - bar), elements - bar - 2);
					}
					if (elements - bar - 1 > 1)
					{
						int lessVal = 0;
						for (int mxwElement = n - elmWidth - (elements - bar - 2); mxwElement > maxWidth; mxwElement--)
						{
							lessVal += combins(n - elmWidth - mxwElement - 1, elements - bar - 3);
						}
						subVal -= lessVal * (elements - 1 - bar);
					}
					else if (n - elmWidth > maxWidth)
					{
						subVal--;
					}
					val -= subVal;
					if (val < 0) break;
				}
				val += subVal;
				n -= elmWidth;
				w[bar] = elmWidth;
			}
			w[bar] = n;
			return w;
		}

		private static int combins(int n, int r)
		{
			if (r > n) return 0;
			long c = 1;
			for (int i = 0; i < r; i++) c = c * (n - i) / (i + 1);
			return (int)c;
		}

		/// <summary>The modules of the widths from position p, the first element dark or light.</summary>
		internal static void paint(bool[] modules, int p, int[] widths, int from, int count, bool dark)
		{
			for (int i = from; i < from + count; i++, dark = !dark)
			{
				for (int j = 0; j < widths[i]; j++) modules[p++] = dark;
			}
		}

		/// <summary>One row of bars and spaces of the modules, height in parts of the bar height.</summary>
		internal static Elements.BarElement[] toRow(bool[] modules, float height)
		{
			List<Elements.BarElement> row = new List<Elements.BarElement>();
			for (int i = 0; i < modules.Length; )
			{
				int j = i;
				while (j < modules.Length && modules[j] == modules[i]) j++;
				Elements.BarElement e = new Elements.BarElement();
				e.setType(modules[i] ? 0 : 1);
				e.setModuleWidth(j - i);
				e.setHeight(height);
				row.Add(e);
				i = j;
			}
			return row.ToArray();
		}
	}
}
