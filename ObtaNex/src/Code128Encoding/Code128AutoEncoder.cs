using BarcodeDefinitions;
namespace Code128Encoding
{
	/// <summary>Code 128 choosing its sets as Code128Encoder does.</summary>
	internal class Code128AutoEncoder : Code128Bars
	{
		public Code128AutoEncoder() { this.barcodeType = BarcodeConstants.CODE128; }
		protected override int[] encode(int[] values)
		{
			return Code128Encoder.EncodeCodewords(values, false);
		}
	}
}
