/*
 * Appends one Luhn digit. For 1234, the digits 8, 3, 4 and 1 sum to 16, so 4 is appended.
 */
using BarcodeDefinitions;
namespace OptionalChecksum
{
	/// <summary>MSI with one mod 10 check digit.</summary>
	internal class Msi10Encoder : CheckedSymbologyBase
	{
		public Msi10Encoder()
		{
			this.barcodeType = BarcodeConstants.MSI10;
			this.dataEncoding = Encoders.EncodingDefaults.hc;
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return this.appendLuhn(codewordSeq);
		}
	}
}
