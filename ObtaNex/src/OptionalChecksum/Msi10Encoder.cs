namespace OptionalChecksum
{
	/// <summary>MSI with one mod 10 check digit.</summary>
	internal class Msi10Encoder : CheckedSymbologyBase
	{
		public Msi10Encoder()
		{
			this.hd = 32;
			this.ht = Encoders.EncodingDefaults.hc;
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return this.jv(codewordSeq);
		}
	}
}
