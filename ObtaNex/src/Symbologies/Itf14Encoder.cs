/*
 * Accepts exactly 13 digits and appends the mod 10 digit during codeword conversion rather than in
 * appendCheckSum. The interleaved bars therefore always get an even count of 14 digits.
 */
using Elements;
using Filtering;
using Conversion;
namespace Symbologies
{
	/// <summary>ITF-14: 13 digits and their GTIN check digit, which is always there.</summary>
	internal class Itf14Encoder : Interleaved25Encoder
	{
		public override int[] validate(int[] srcValSeq)
		{
			int[] values = CodewordFilter.filterFunctionCharacter(srcValSeq);
			return values.Length == 13 ? values : null;
		}
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			return CodewordConverter.appendMod10(userInput.getValidMsgValSeq(false));
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return codewordSeq;
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			// hasChecksum is ignored here, so only showCheckSumChar decides whether the 14th digit
			// is shown.
			return this.text(CodewordConverter.convertToString(this.showCheckSumChar ? CodewordConverter.appendMod10(msgSeqVal) : msgSeqVal));
		}
	}
}
