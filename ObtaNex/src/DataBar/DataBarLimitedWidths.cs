namespace DataBar
{
	/// <summary>GS1 DataBar Limited (ISO/IEC 24724) element widths.</summary>
	internal static class DataBarLimitedWidths
	{
		private static readonly int[] gSum = {0, 183064, 820064, 1000776, 1491021, 1979845, 1996939};
		private static readonly int[] tEven = {28, 728, 6454, 203, 2408, 1, 16632};
		private static readonly int[] oddModules = {17, 13, 9, 15, 11, 19, 7};
		private static readonly int[] oddWidest = {6, 5, 3, 5, 4, 8, 1};
		/// <summary>
		/// The 89 check characters: an odd and an even set of seven widths, each one of the 21
		/// sets of 9 modules ending in a narrow element (in ascending order); bit y of entry x
		/// pairs odd set x with even set y, the check values counting the pairs in that order.
		/// </summary>
		private static readonly int[] checkPairs = {0x1FFFFF, 0x1FFFFF, 0x840B, 0x9FC0F, 0, 0, 0x1F805F, 0, 0, 0, 0x4FF, 0, 0, 0, 0, 0x9BE, 0x2};

		/// <summary>
		/// The 42 widths between the guards for the 13 digits: left character, check character,
		/// right character; the linkage flag of a composite symbol adds 2015133531096 to the value.
		/// </summary>
		internal static int[] getSymbolElementWidths(int[] digits, bool composite)
		{
			long value = DataBarWidths.number(digits) + (composite ? 2015133531096L : 0);
			int[] left = character((int)(value / 2013571)), right = character((int)(value % 2013571));
			int sum = 0;
			for (int i = 0; i < 14; i++) sum += DataBarWidths.weight(3, i, 89) * left[i] + DataBarWidths.weight(3, i + 14, 89) * right[i];
			int[] w = new int[42];
			left.CopyTo(w, 0);
			checkCharacter(sum % 89).CopyTo(w, 14);
			right.CopyTo(w, 28);
			return w;
		}

		private static int[] character(int v)
		{
			int g = 0;
			while (g < 6 && v >= gSum[g + 1]) g++;
			v -= gSum[g];
			return DataBarWidths.interleave(DataBarWidths.widths(v / tEven[g], oddModules[g], 7, oddWidest[g], true), DataBarWidths.widths(v % tEven[g], 26 - oddModules[g], 7, 9 - oddWidest[g], false));
		}

		private static int[] checkCharacter(int check)
		{
			int[][] sets = new int[21][];
			for (int k = 0, n = 0; n < 21; k++)
			{
				int[] s = {1 + k / 243, 1 + k / 81 % 3, 1 + k / 27 % 3, 1 + k / 9 % 3, 1 + k / 3 % 3, 1 + k % 3, 1};
				if (s[0] + s[1] + s[2] + s[3] + s[4] + s[5] == 8) sets[n++] = s;
			}
			for (int x = 0; ; x++)
			{
				for (int y = 0; y < 21; y++)
				{
					if ((checkPairs[x] >> y & 1) != 0 && check-- == 0) return DataBarWidths.interleave(sets[x], sets[y]);
				}
			}
		}
	}
}
