using System.Collections.Generic;
using Encoders;
using Elements;
using Conversion;
namespace Symbologies
{
	/// <summary>
	/// Shared part of the Code 11, 2 of 5, Code 39 and Code 93 encoders: the codewords are the
	/// characters themselves and each subclass appends their elements in addBars.
	/// </summary>
	internal abstract class LinearSymbolEncoder : EncodingDefaults
	{
		/// <summary>Width of a wide element in narrow ones (BarRatio).</summary>
		protected float wide = 2;
		/// <summary>AddChecksum is on.</summary>
		protected bool check;
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			this.wide = r.barRatio;
			this.check = r.addCheckSum;
		}
		protected abstract void addBars(List<BarElement> bars, int[] codewordSeq);
		public override BarElement[] translate(int[] codewordSeq)
		{
			List<BarElement> bars = new List<BarElement>();
			this.addBars(bars, codewordSeq);
			return bars.ToArray();
		}
		/// <summary>
		/// Appends count elements alternating from a bar; a set bit of pattern, highest first,
		/// makes its element wide, and gap puts the inter-character gap after the last one.
		/// </summary>
		protected void add(List<BarElement> bars, int pattern, int count, bool gap)
		{
			for (int k = count - 1; k >= 0; k--)
			{
				BarElement e = new BarElement();
				e.setType((count - 1 - k) % 2);
				e.setModuleWidth((pattern >> k & 1) == 1 ? this.wide : 1);
				bars.Add(e);
			}
			bars[bars.Count - 1].setInterval(gap);
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			return this.text(CodewordConverter.convertToString(hasChecksum && this.showCheckSumChar ? this.appendCheckSum(msgSeqVal) : msgSeqVal));
		}
		protected TextPlacement[] text(string s)
		{
			TextPlacement[] array = new TextPlacement[1];
			array[0] = new TextPlacement();
			array[0].textStr = s;
			array[0].distanceY = this.textMargin;
			return array;
		}
		/// <summary>
		/// Appends the character of set at the sum of the indexes weighted 1 to maxWeight from
		/// the right, modulo modulus.
		/// </summary>
		protected static int[] withCheck(int[] codewordSeq, string set, int maxWeight, int modulus)
		{
			int sum = 0;
			for (int k = 0; k < codewordSeq.Length; k++)
			{
				sum += set.IndexOf((char)codewordSeq[codewordSeq.Length - 1 - k]) * (k % maxWeight + 1);
			}
			return CodewordConverter.appendChecksum(codewordSeq, set[sum % modulus]);
		}
	}
}
