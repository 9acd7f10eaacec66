using System.Collections.Generic;
using Encoders;
using Elements;
using Conversion;
namespace OptionalChecksum
{
	/// <summary>
	/// Base of the MSI, Identcode and Leitcode encoders: digits only, the MSI check digits, and
	/// the MSI bars (start, four bits per digit, stop; a 1 is a wide bar and a narrow space, a 0
	/// the reverse; wide = BarRatio modules). The text gets the check digits when showCheckSumChar is set.
	/// </summary>
	internal class CheckedSymbologyBase : EncodingDefaults
	{
		protected float wide = 2;
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			this.wide = r.barRatio;
		}
		protected override bool validate(int aCharVal)
		{
			return aCharVal >= '0' && aCharVal <= '9';
		}
		/// <summary>Appends the mod 11 check digit (weights 2 to 7 from the right); 10 is written "10".</summary>
		protected int[] appendMod11(int[] v)
		{
			int sum = 0;
			for (int i = 0; i < v.Length; i++) sum += (v[v.Length - 1 - i] - '0') * (i % 6 + 2);
			int c = (11 - sum % 11) % 11;
			return c == 10 ? CodewordConverter.appendChecksum(CodewordConverter.appendChecksum(v, '1'), '0') : CodewordConverter.appendChecksum(v, '0' + c);
		}
		/// <summary>Appends the mod 10 (Luhn) check digit: every other digit doubled from the right.</summary>
		protected int[] appendLuhn(int[] v)
		{
			int sum = 0;
			for (int i = 0; i < v.Length; i++)
			{
				int d = (v[v.Length - 1 - i] - '0') * (2 - i % 2);
				sum += d / 10 + d % 10;
			}
			return CodewordConverter.appendChecksum(v, '0' + (10 - sum % 10) % 10);
		}
		public override BarElement[] translate(int[] codewordSeq)
		{
			List<BarElement> bars = new List<BarElement>();
			add(bars, this.wide, 1);
			foreach (int c in codewordSeq)
			{
				for (int b = 3; b >= 0; b--) add(bars, ((c - '0') >> b & 1) == 1 ? this.wide : 1, ((c - '0') >> b & 1) == 1 ? 1 : this.wide);
			}
			add(bars, 1, this.wide);
			add(bars, 1);
			return bars.ToArray();
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			return base.convertToHRI(this.showCheckSumChar ? this.appendCheckSum(msgSeqVal) : msgSeqVal, hasChecksum);
		}
		/// <summary>Adds elements of these widths, alternating bar and space.</summary>
		protected static void add(List<BarElement> bars, params float[] widths)
		{
			foreach (float w in widths)
			{
				BarElement e = new BarElement();
				e.setType(bars.Count % 2);
				e.setModuleWidth(w);
				bars.Add(e);
			}
		}
	}
}
