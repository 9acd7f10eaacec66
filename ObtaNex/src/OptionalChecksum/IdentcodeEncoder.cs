/*
 * Draws 11-digit codes as Interleaved 2 of 5 bars with a mod 10 check digit; the Leitcode subclass
 * changes only the length (13) and the grouping. convertCodeword appends the check digit, so
 * appendCheckSum leaves the values alone, and convertToHRI computes the digit again to fill the
 * grouping pattern.
 */
using System.Text;
using Elements;
using Filtering;
using BarcodeDefinitions;
namespace OptionalChecksum
{
	/// <summary>
	/// Deutsche Post Identcode: 11 digits and a check digit (weights 4 and 9 from the left),
	/// always added, drawn as Interleaved 2 of 5; '#' in the grouping takes the next digit.
	/// </summary>
	internal class IdentcodeEncoder : CheckedSymbologyBase
	{
		/// <summary>Draws the digits.</summary>
		private Symbologies.Interleaved25Encoder itf = new Symbologies.Interleaved25Encoder();
		protected int length = 11;
		protected string grouping = "##.### ###.### #";
		public IdentcodeEncoder()
		{
			this.barcodeType = BarcodeConstants.IDENTCODE;
			this.dataEncoding = Encoders.EncodingDefaults.hc;
		}
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			base.configure(r);
			this.itf.configure(r);
		}
		public override int[] validate(int[] srcValSeq)
		{
			int[] v = CodewordFilter.filterFunctionCharacter(srcValSeq);
			// The input must hold exactly `length` digits once function characters are dropped;
			// any other count gives null.
			return v.Length == this.length ? v : null;
		}
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			return withCheckDigit(userInput.getValidMsgValSeq(true));
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			// Returned unchanged because convertCodeword has already appended the check digit.
			return codewordSeq;
		}
		private static int[] withCheckDigit(int[] v)
		{
			int sum = 0;
			// Weights 4 and 9 alternate from the left. For 56310243031 that gives 52 + 135 = 187,
			// so the check digit is (10 - 7) % 10 = 3.
			for (int i = 0; i < v.Length; i++) sum += (v[i] - '0') * (i % 2 == 0 ? 4 : 9);
			return Conversion.CodewordConverter.appendChecksum(v, '0' + (10 - sum % 10) % 10);
		}
		public override BarElement[] translate(int[] codewordSeq)
		{
			return this.itf.translate(codewordSeq);
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			int[] digits = withCheckDigit(msgSeqVal);
			StringBuilder sb = new StringBuilder();
			int n = 0;
			// Each '#' takes the next digit. The pattern holds one '#' for each digit, including
			// the check digit.
			foreach (char g in this.grouping) sb.Append(g == '#' ? (char)digits[n++] : g);
			TextPlacement[] text = base.convertToHRI(msgSeqVal, hasChecksum);
			// Without showCheckSumChar, the last two characters (the space and the check digit)
			// are cut off.
			text[0].textStr = this.showCheckSumChar ? sb.ToString() : sb.ToString(0, sb.Length - 2);
			return text;
		}
	}
}
