using Filtering;
using BarcodeDefinitions;
namespace Code128Encoding
{
	/// <summary>
	/// EAN-128 (GS1-128): "(AI)content..." checked by GS1MessageParser, FNC1 after the start and
	/// after each variable-length element but the last; the text keeps the parentheses.
	/// </summary>
	internal class Ean128Encoder : Code128Bars
	{
		public Ean128Encoder() { this.barcodeType = BarcodeConstants.EAN128; }
		public override int[] validate(int[] srcValSeq)
		{
			return CodewordFilter.toGS1ValSeq(srcValSeq, CodewordFilter.FNC1) == null ? null : srcValSeq;
		}
		protected override int[] encode(int[] values)
		{
			return Code128Encoder.EncodeCodewords(CodewordFilter.toGS1ValSeq(values, CodewordFilter.FNC1), true);
		}
	}
}
