using System.Collections.Generic;
using Encoders;
using Elements;
using Filtering;
namespace Code128Encoding
{
	/// <summary>
	/// Base of the Code 128 encoders: codewords 0 to 105 (FNC1 = 102) with the mod 103 check
	/// always added, drawn from the width table; FNC1 (~1) is kept through validate.
	/// </summary>
	internal abstract class Code128Bars : EncodingDefaults
	{
		/// <summary>Bar and space widths of codewords 0 to 106 (106 = stop).</summary>
		private const string patterns = "212222222122222221121223121322131222122213122312132212221213221312231212112232122132122231113222123122123221223211221132221231213212223112312131311222321122321221312212322112322211212123212321232121111323131123131321112313132113132311211313231113231311112133112331132131113123113321133121313121211331231131213113213311213131311123311321331121312113312311332111314111221411431111111224111422121124121421141122141221112214112412122114122411142112142211241211221114413111241112134111111242121142121241114212124112124211411212421112421211212141214121412121111143111341131141114113114311411113411311113141114131311141411131211412211214211232";

		protected override bool validate(int aCharVal)
		{
			return aCharVal >= 0 && aCharVal < 128;
		}
		public override int[] validate(int[] srcValSeq)
		{
			return CodewordFilter.filterFunctionCharacter(srcValSeq, CodewordFilter.FNC1);
		}
		/// <summary>The codewords from the start code on, or null when the data doesn't fit.</summary>
		protected abstract int[] encode(int[] values);
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			int[] cw = this.encode(userInput.getValidMsgValSeq(true));
			if (cw == null) return null;
			int sum = cw[0];
			for (int i = 1; i < cw.Length; i++) sum += i * cw[i];
			return Conversion.CodewordConverter.appendChecksum(cw, sum % 103);
		}
		/// <summary>Codewords of one fixed set: start 103 (A), 104 (B) or 105 (C, digit pairs).</summary>
		protected static int[] encodeInSet(int start, int[] values)
		{
			List<int> cw = new List<int> { start };
			for (int i = 0; i < values.Length; i++)
			{
				int c = values[i];
				if (c == CodewordFilter.FNC1) cw.Add(102);
				else if (start != 105) cw.Add(c >= 32 ? c - 32 : c + 64);
				else if (i + 1 < values.Length && values[i + 1] >= '0' && values[i + 1] <= '9') cw.Add((c - '0') * 10 + values[++i] - '0');
				else return null;
			}
			return cw.ToArray();
		}
		public override BarElement[] translate(int[] codewordSeq)
		{
			List<BarElement> bars = new List<BarElement>();
			foreach (int c in codewordSeq) addWidths(bars, patterns.Substring(c * 6, 6));
			addWidths(bars, "2331112");
			return bars.ToArray();
		}
		private static void addWidths(List<BarElement> bars, string widths)
		{
			foreach (char w in widths)
			{
				BarElement e = new BarElement();
				e.setType(bars.Count % 2);
				e.setModuleWidth(w - '0');
				bars.Add(e);
			}
		}
	}
}
