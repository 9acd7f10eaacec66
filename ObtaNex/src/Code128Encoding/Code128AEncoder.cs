using BarcodeDefinitions;
namespace Code128Encoding
{
	/// <summary>Code 128 kept in set A: ASCII 0 to 95.</summary>
	internal class Code128AEncoder : Code128Bars
	{
		public Code128AEncoder() { this.barcodeType = BarcodeConstants.CODE128A; }
		protected override bool validate(int aCharVal) { return aCharVal >= 0 && aCharVal < 96; }
		protected override int[] encode(int[] values) { return encodeInSet(103, values); }
	}
}
