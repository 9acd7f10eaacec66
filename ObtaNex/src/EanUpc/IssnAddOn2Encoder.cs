using System;
using BarcodeDefinitions;

namespace EanUpc {
	internal class IssnAddOn2Encoder : Ean13BaseEncoder {
		private static int leadLength = 9;
		private static int tailLength = 2;
		
		public IssnAddOn2Encoder() {
			barcodeType = BarcodeConstants.ISSN_2;
			hasSupplement = true;
		}

		/// <summary>
		/// Accepts a message of leadLength entries, the add-on separator and tailLength entries
		/// and prefixes it with '977'. Returns null for any other message.
		/// </summary>
		/// <param name="srcValSeq"></param>
		/// <returns></returns>
		public sealed override int[] validate(int[] srcValSeq) {
			srcValSeq = global::Filtering.CodewordFilter.filterFunctionCharacter(srcValSeq, global::Filtering.CodewordFilter.SUPPLEMENT_2);
			
			int[] resSeq = null;
			// Only exactly 12 values with the separator at index 9 are accepted, nine before it and two
			// after. Anything else, including a separator elsewhere, yields null. The separator is kept, so
			// the result holds 15 values, for example 57, 55, 55, nine values, separator, two values.
			if (srcValSeq.Length == (leadLength + 1 + tailLength) && srcValSeq[leadLength] == global::Filtering.CodewordFilter.SUPPLEMENT_2) {
				resSeq = new int[leadLength + 1 + tailLength];
				Array.Copy(srcValSeq, 0, resSeq, 0, resSeq.Length);
			}
			
			int[] resMsg = null;
			if (null != resSeq) {
				resMsg = new int[resSeq.Length + 3];
				
				// add application indicator '9 7 7'
				resMsg[0] = 57; // '9'
				resMsg[1] = 55; // '7'
				resMsg[2] = 55; // '7'
				Array.Copy(resSeq, 0, resMsg, 3, resSeq.Length);
			}			
			return resMsg;
		}
		
		/// <summary>
		/// Translate the codeword sequence into bar elements.
		/// </summary>
		/// <param name="codewordSeq"></param>
		/// <param name="index"></param>
		/// <returns></returns>
		public Elements.BarElement[] translate(int[] codewordSeq, int index) {
			return addOn2(Conversion.CodewordConverter.convertToString(codewordSeq));
		}
	}
}
