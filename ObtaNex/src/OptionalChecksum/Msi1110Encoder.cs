/*
 * Encodes MSI with two check digits: a mod 11 digit, written "10" when it is 10, then a Luhn digit
 * computed over the data and that digit. The readable text is a single line.
 */
using Elements;
using Conversion;
using Encoders;
using BarcodeDefinitions;
namespace OptionalChecksum
{
	internal class Msi1110Encoder : CheckedSymbologyBase
	{
		public Msi1110Encoder()
		{
			this.barcodeType = BarcodeConstants.MSI1110;
			this.dataEncoding = EncodingDefaults.hc;
		}
		public sealed override int[] appendCheckSum(int[] codewordSeq)
		{
			return this.appendLuhn(this.appendMod11(codewordSeq));
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			// hasChecksum is not consulted here; showCheckSumChar alone decides whether both check
			// digits appear in the text.
			if (this.showCheckSumChar)
			{
				msgSeqVal = this.appendCheckSum(msgSeqVal);
			}
			TextPlacement[] text = new TextPlacement[1];
			text[0] = new TextPlacement();
			text[0].textStr = CodewordConverter.convertToString(msgSeqVal);
			text[0].distanceY = this.textMargin;
			return text;
		}
	}
}
