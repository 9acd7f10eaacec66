/*
 * Plain MSI: the inherited MSI bars, with no appendCheckSum override of its own.
 */
using BarcodeDefinitions;
namespace OptionalChecksum
{
	/// <summary>MSI without check digit.</summary>
	internal class MsiEncoder : CheckedSymbologyBase
	{
		public MsiEncoder()
		{
			this.barcodeType = BarcodeConstants.MSI;
			this.dataEncoding = Encoders.EncodingDefaults.hc;
		}
	}
}
