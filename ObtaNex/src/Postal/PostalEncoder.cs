using Encoders;
using Elements;
using Filtering;
namespace Postal
{
	/// <summary>
	/// Base of the postal encoders: one-module bars with a one-module space between them. A bar
	/// state has bit 1 when the bar reaches the top and bit 2 when it reaches the bottom; the rest
	/// of each bar is the short bar, ShortTallRatio of the height, at the bottom for the two-state
	/// codes and in the middle (the tracker) for the four-state ones.
	/// </summary>
	internal abstract class PostalEncoder : EncodingDefaults
	{
		protected float ratio = 0.4f;
		protected bool fourState;
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			this.ratio = r.shortTallRatio;
		}
		protected override bool validate(int aCharVal)
		{
			return aCharVal >= '0' && aCharVal <= '9';
		}
		/// <summary>The bar states, left to right.</summary>
		protected abstract int[] states(int[] codewordSeq);
		public override BarElement[] translate(int[] codewordSeq)
		{
			int[] s = this.states(codewordSeq);
			float mid = this.fourState ? (1 - this.ratio) / 2 : 1 - this.ratio;
			BarElement[] bars = new BarElement[s.Length * 2 - 1];
			for (int i = 0; i < bars.Length; i++)
			{
				bars[i] = new BarElement();
				bars[i].setType(i % 2);
				if (i % 2 == 1) continue;
				float top = (s[i / 2] & 1) != 0 ? 0 : mid;
				bars[i].setTop(top);
				bars[i].setHeight(((s[i / 2] & 2) != 0 ? 1 : mid + this.ratio) - top);
			}
			return bars;
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			return base.convertToHRI(hasChecksum && this.showCheckSumChar ? this.appendCheckSum(msgSeqVal) : msgSeqVal, hasChecksum);
		}
		/// <summary>The data without function characters when its length is one of lengths, else null.</summary>
		protected static int[] ofLength(int[] srcValSeq, params int[] lengths)
		{
			int[] v = CodewordFilter.filterFunctionCharacter(srcValSeq);
			return System.Array.IndexOf(lengths, v.Length) >= 0 ? v : null;
		}
	}
}
