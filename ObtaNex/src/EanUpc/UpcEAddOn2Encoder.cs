/*
 * Encodes UPC-E with a two-digit add-on. validate accepts only six values, the two-digit separator
 * and two more, and returns null otherwise. translate with an index draws just the add-on from the
 * last two digits, with its parity set by their value mod 4.
 */
using Elements;
using Filtering;
using Conversion;
using BarcodeDefinitions;
namespace EanUpc
{
	internal class UpcEAddOn2Encoder : UpcEBaseEncoder
	{
		private static int dataLength = 6;

		private static int suffixLength = 2;

		public UpcEAddOn2Encoder()
		{
			barcodeType = BarcodeConstants.UPCE_2;
			hasSupplement = true;
		}

		public sealed override int[] validate(int[] srcValSeq)
		{
			srcValSeq = CodewordFilter.filterFunctionCharacter(srcValSeq, CodewordFilter.SUPPLEMENT_2);
			int[] result = null;
			if (srcValSeq.Length == dataLength + 1 + suffixLength && srcValSeq[dataLength] == CodewordFilter.SUPPLEMENT_2)
			{
				result = new int[dataLength + 1 + suffixLength];
				System.Array.Copy(srcValSeq, 0, result, 0, result.Length);
			}
			return result;
		}

		public BarElement[] translate(int[] codewordSeq, int index)
		{
			return addOn2(CodewordConverter.convertToString(codewordSeq));
		}
	}
}
