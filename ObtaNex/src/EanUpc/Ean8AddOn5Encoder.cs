/*
 * Encodes EAN-8 with a five-digit add-on. validate accepts only seven data values, then the
 * five-digit separator, then five more values. translate with an index draws just the add-on bars,
 * built from the last five digits of the codewords.
 */
using System;
using Elements;
using Filtering;
using BarcodeDefinitions;
namespace EanUpc
{
	internal class Ean8AddOn5Encoder : Ean8Encoder
	{
		private static int mainLength = 7;
		private static int addOnLength = 5;
		public Ean8AddOn5Encoder()
		{
			this.barcodeType = BarcodeConstants.EAN8_5;
			this.hasSupplement = true;
		}
		public sealed override int[] validate(int[] srcValSeq)
		{
			srcValSeq = CodewordFilter.filterFunctionCharacter(srcValSeq, CodewordFilter.SUPPLEMENT_5);
			int[] result = null;
			// For example, 1234567, then the separator, then 12345 passes as 13 values; any other
			// length or separator position gives null.
			if (srcValSeq.Length == Ean8AddOn5Encoder.mainLength + 1 + Ean8AddOn5Encoder.addOnLength && srcValSeq[Ean8AddOn5Encoder.mainLength] == CodewordFilter.SUPPLEMENT_5)
			{
				result = new int[Ean8AddOn5Encoder.mainLength + 1 + Ean8AddOn5Encoder.addOnLength];
				Array.Copy(srcValSeq, 0, result, 0, result.Length);
			}
			return result;
		}
		public BarElement[] translate(int[] codewordSeq, int index)
		{
			return this.addOn5(Conversion.CodewordConverter.convertToString(codewordSeq));
		}
	}
}
