namespace OptionalChecksum
{
	/// <summary>MSI without check digit.</summary>
	internal class MsiEncoder : CheckedSymbologyBase
	{
		public MsiEncoder()
		{
			this.hd = 31;
			this.ht = Encoders.EncodingDefaults.hc;
		}
	}
}
