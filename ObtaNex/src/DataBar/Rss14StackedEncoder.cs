using BarcodeDefinitions;

namespace DataBar
{
	/// <summary>
	/// GS1 DataBar Stacked: the DataBar symbol (data and text as Rss14Encoder) in a row of 5
	/// and a row of 7 modules' height with a one-module separator row between them.
	/// </summary>
	internal class Rss14StackedEncoder : Encoders.EncodingDefaults
	{
		private readonly Rss14Encoder single = new Rss14Encoder();

		public Rss14StackedEncoder()
		{
			barcodeType = BarcodeConstants.RSS14STACKED;
		}

		protected override bool validate(int aCharVal)
		{
			return aCharVal >= 48 && aCharVal <= 57;
		}

		public override int[] validate(int[] srcValSeq)
		{
			return single.validate(srcValSeq);
		}

		public override Elements.BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			int[] w = DataBarWidths.getSymbolElementWidths(codewordSeq);
			bool[] top = new bool[50], bottom = new bool[50];
			top[1] = top[48] = bottom[0] = bottom[49] = true;
			DataBarWidths.paint(top, 2, w, 0, 21, false);
			DataBarWidths.paint(bottom, 2, w, 21, 21, true);
			return stack(top, bottom, w);
		}

		/// <summary>The rows, the tallest BarHeight high; w are the 42 widths of the symbol.</summary>
		protected virtual Elements.BarElement[][] stack(bool[] top, bool[] bottom, int[] w)
		{
			bool[] s = new bool[50];
			for (int i = 3; i < 46; i++) s[i] = top[i] == bottom[i] ? !top[i] : !s[i - 1];
			s[3] = false;
			return new Elements.BarElement[][] {DataBarWidths.toRow(top, 5f / 7), DataBarWidths.toRow(s, 1f / 7), DataBarWidths.toRow(bottom, 1)};
		}

		public override Elements.TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			single.showCheckSumChar = showCheckSumChar;
			single.textMargin = textMargin;
			return single.convertToHRI(msgSeqVal, hasChecksum);
		}
	}
}
