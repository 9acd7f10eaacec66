/*
 * Appends two Luhn digits, the second computed over the data plus the first, before the digits are
 * drawn as MSI bars.
 */
using BarcodeDefinitions;
namespace OptionalChecksum
{
	/// <summary>MSI with two mod 10 check digits.</summary>
	internal class Msi1010Encoder : CheckedSymbologyBase
	{
		public Msi1010Encoder()
		{
			this.barcodeType = BarcodeConstants.MSI1010;
			this.dataEncoding = Encoders.EncodingDefaults.hc;
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return this.appendLuhn(this.appendLuhn(codewordSeq));
		}
	}
}
