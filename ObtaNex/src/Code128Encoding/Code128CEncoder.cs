using BarcodeDefinitions;
namespace Code128Encoding
{
	/// <summary>Code 128 kept in set C: pairs of digits, FNC1 between pairs.</summary>
	internal class Code128CEncoder : Code128Bars
	{
		public Code128CEncoder() { this.barcodeType = BarcodeConstants.CODE128C; }
		protected override bool validate(int aCharVal) { return aCharVal >= '0' && aCharVal <= '9'; }
		protected override int[] encode(int[] values) { return encodeInSet(105, values); }
	}
}
