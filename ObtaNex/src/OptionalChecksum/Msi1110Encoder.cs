using Elements;
using Conversion;
using Encoders;
namespace OptionalChecksum
{
	/// <summary>
	/// Encoder whose check character is added only when the checksum flag is set.
	/// </summary>
	internal class Msi1110Encoder : CheckedSymbologyBase
	{
		public Msi1110Encoder()
		{
			this.hd = 35;
			this.ht = EncodingDefaults.hc;
		}
		public sealed override int[] appendCheckSum(int[] codewordSeq)
		{
			int[] numVal = this.jw(codewordSeq);
			return this.jv(numVal);
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			// The human-readable text gets the check character only when that flag is on; the
			// hasChecksum argument is ignored.
			if (this.hq)
			{
				msgSeqVal = this.appendCheckSum(msgSeqVal);
			}
			TextPlacement[] array = new TextPlacement[1];
			array[0] = new TextPlacement();
			array[0].textStr = CodewordConverter.convertToString(msgSeqVal);
			array[0].distanceY = this.hr;
			return array;
		}
	}
}
