using BarcodeDefinitions;
namespace Code128Encoding
{
	/// <summary>Code 128 kept in set B: ASCII 32 to 127.</summary>
	internal class Code128BEncoder : Code128Bars
	{
		public Code128BEncoder() { this.barcodeType = BarcodeConstants.CODE128B; }
		protected override bool validate(int aCharVal) { return aCharVal >= 32 && aCharVal < 128; }
		protected override int[] encode(int[] values) { return encodeInSet(104, values); }
	}
}
