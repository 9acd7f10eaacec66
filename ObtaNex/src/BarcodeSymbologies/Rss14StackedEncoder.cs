using BarcodeDefinitions;

namespace BarcodeSymbologies
{
	/// <summary>
	/// GS1 DataBar Stacked: the DataBar symbol (data and text as Barcode14Encoder) in a row of 5
	/// and a row of 7 modules' height with a one-module separator row between them.
	/// </summary>
	internal class Rss14StackedEncoder : aa.EncodingDefaults
	{
		private readonly Barcode14Encoder single = new Barcode14Encoder();

		public Rss14StackedEncoder()
		{
			hd = BarcodeConstants.RSS14STACKED;
		}

		protected override bool validate(int aCharVal)
		{
			return aCharVal >= 48 && aCharVal <= 57;
		}

		public override int[] validate(int[] srcValSeq)
		{
			return single.validate(srcValSeq);
		}

		public override ag.BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			int[] w = A.getSymbolElementWidths(codewordSeq);
			bool[] top = new bool[50], bottom = new bool[50];
			top[1] = top[48] = bottom[0] = bottom[49] = true;
			A.paint(top, 2, w, 0, 21, false);
			A.paint(bottom, 2, w, 21, 21, true);
			return stack(top, bottom, w);
		}

		/// <summary>The rows, the tallest BarHeight high; w are the 42 widths of the symbol.</summary>
		protected virtual ag.BarElement[][] stack(bool[] top, bool[] bottom, int[] w)
		{
			bool[] s = new bool[50];
			for (int i = 3; i < 46; i++) s[i] = top[i] == bottom[i] ? !top[i] : !s[i - 1];
			s[3] = false;
			return new ag.BarElement[][] {A.toRow(top, 5f / 7), A.toRow(s, 1f / 7), A.toRow(bottom, 1)};
		}

		public override ag.TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			single.hq = hq;
			single.hr = hr;
			return single.convertToHRI(msgSeqVal, hasChecksum);
		}
	}
}
