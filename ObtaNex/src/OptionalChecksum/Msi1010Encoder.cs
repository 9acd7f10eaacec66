namespace OptionalChecksum
{
	/// <summary>MSI with two mod 10 check digits.</summary>
	internal class Msi1010Encoder : CheckedSymbologyBase
	{
		public Msi1010Encoder()
		{
			this.hd = 34;
			this.ht = Encoders.EncodingDefaults.hc;
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return this.jv(this.jv(codewordSeq));
		}
	}
}
