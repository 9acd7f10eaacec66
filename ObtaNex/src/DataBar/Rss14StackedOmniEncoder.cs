using BarcodeDefinitions;

namespace DataBar
{
	/// <summary>
	/// GS1 DataBar Stacked Omnidirectional: two full-height rows with three separator rows, the
	/// outer two the complement of their row with alternating modules over the finder patterns.
	/// </summary>
	internal class Rss14StackedOmniEncoder : Rss14StackedEncoder
	{
		public Rss14StackedOmniEncoder()
		{
			barcodeType = BarcodeConstants.RSS14STACKEDOMNI;
		}

		protected override Elements.BarElement[][] stack(bool[] top, bool[] bottom, int[] w)
		{
			bool[] middle = new bool[50], under = separator(bottom, 17);
			for (int i = 5; i < 46; i += 2) middle[i] = true;
			if (w[31] == 9 && w[33] == 3)
			{
				// Over finder value 3 the single dark module moves onto the start of its 3-module bar.
				under[28] = false;
				under[29] = true;
			}
			float h = 1f / 33;
			return new Elements.BarElement[][] {DataBarWidths.toRow(top, 1), DataBarWidths.toRow(separator(top, 18), h), DataBarWidths.toRow(middle, h), DataBarWidths.toRow(under, h), DataBarWidths.toRow(bottom, 1)};
		}

		private static bool[] separator(bool[] row, int finder)
		{
			bool[] s = new bool[50];
			for (int i = 4; i < 46; i++) s[i] = !row[i];
			bool dark = true;
			for (int i = finder; i < finder + 15; i++)
			{
				s[i] = !row[i] && dark;
				dark = row[i] || !dark;
			}
			return s;
		}
	}
}
