using System;

using BarcodeDefinitions;
using Filtering;

namespace DataBar
{
	/// <summary>
	/// This class is used handle RSS-14 barcode encoding
	/// </summary>
	sealed class Rss14Encoder : Encoders.EncodingDefaults
	{
		/// <summary>
		/// Input must hold exactly 14 digits after function characters are removed.
		/// </summary>
		private static int dataLength = 14;
		private static int secondGuardWidth = 1;
		private static int firstGuardWidth = 1;

		private static int[] startGuard = new int[] {firstGuardWidth, secondGuardWidth};
		private static int[] endGuard = new int[] {firstGuardWidth, secondGuardWidth};

	    /// <summary>
	    /// Class constructor
	    /// </summary>
		public Rss14Encoder()
		{
			// Sets the type code to RSS-14 from the shared constants.
			barcodeType = BarcodeConstants.RSS14; //RSS-14 type
			linkage = false;
			dataEncoding = Encoders.EncodingDefaults.ha;
			textEncoding = Encoders.EncodingDefaults.hb;
			checkEncoding = Encoders.EncodingDefaults.ha;
			supplementEncoding = Encoders.EncodingDefaults.hb;
			hx = 0;
			numberSystem = 0;
		}
	
		//RSS-14 character set
		/// <summary>
		/// Check if data is using correct character set including digits
		/// </summary>
		/// <param name="aCharVal">data checked</param>
		/// <returns>true if data is using correct character set</returns>
		protected override bool validate(int aCharVal)
		{
			return aCharVal >= 48 && aCharVal <=57;
		}

	    /// <summary>
	    /// Check if the data is in correct character set
	    /// </summary>
	    /// <param name="srcValSeq">data to be examined</param>
	    /// <returns>true if data is appropriate</returns>
		public override int[] validate(int[] srcValSeq)
		{
			srcValSeq = CodewordFilter.filterFunctionCharacter(srcValSeq);
			int[] validVal = null;
			if (srcValSeq.Length == dataLength)
			{
				// The first digit must be '0' or '1'; anything else returns null.
				if (srcValSeq[0] == 48 || srcValSeq[0] == 49)
				{
					validVal = new int[dataLength];
					Array.Copy(srcValSeq, 0, validVal, 0, dataLength);
				}
			}
			return validVal;
		}

	    /// <summary>
	    /// Convert user input data character value to codeword values
	    /// </summary>
	    /// <param name="userInput">user input messages</param>
	    /// <returns>codeword value sequence</returns>
		public override int[] convertCodeword(CodewordFilter userInput)
		{
            // The digits pass through unchanged as codewords.
            return userInput.getValidMsgValSeq(true);
		}

	    /// <summary>
	    /// For this type of barcode, no check sum is appended
	    /// </summary>
	    /// <param name="codewordSeq">codeword value sequence</param>
	    /// <returns>check sum appended codeword value sequence</returns>
		public override int[] appendCheckSum(int[] codewordSeq)
		{
            // No check character is added for this type.
            return codewordSeq;
		}

	    /// <summary>
	    /// Encode codeword value sequence into barcode bar element representation
	    /// </summary>
	    /// <param name="codewordSeq">codeword value sequence </param>
	    /// <returns>barcode bar element representation</returns>
		public override Elements.BarElement[] translate(int[] codewordSeq)
		{
            // 46 elements in all; the widths from getSymbolElementWidths must fill what the two
            // guards leave.
            Elements.BarElement[] iBarSeq=new Elements.BarElement[getBarCount()];
            int i;
            for (i = 0; i < iBarSeq.Length; i++)
            {
                iBarSeq[i] = new Elements.BarElement();
            }
            int iPos = 0;
            iPos = fillBars(iBarSeq, iPos, startGuard, false);
            int[] iEncoded = DataBarWidths.getSymbolElementWidths(codewordSeq);
            iPos = fillBars(iBarSeq, iPos, iEncoded, false);
            fillBars(iBarSeq, iPos, endGuard, true);
            return iBarSeq;
		}

	    /// <summary>
	    /// This method is for 2-D barcode type
	    /// </summary>
	    /// <param name="codewordSeq">codeword value sequence</param>
	    /// <returns>2-D barcode bar element representation</returns>
        public override Elements.BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
        {
            Elements.BarElement[] retVal = translate(codewordSeq);
            if (retVal == null)
                return null;
            // Wraps the single bar row so this type can go through the 2D path.
            Elements.BarElement[][] bar2DSeq = new Elements.BarElement[1][];
            bar2DSeq[0] = retVal;
            return bar2DSeq;
        }

	    private int getBarCount()
	    {
	        // Fixed size; it does not depend on the codewords.
	        return 46;
	    }

	    private int fillBars(Elements.BarElement[] bs, int p, int[] codes, bool end)
	    {
	        int np = p;
	        for (int i = 0; i < codes.Length; i++)
	        {
	            // Even positions are bars and odd positions spaces; the position carries on
	            // between calls to keep them alternating.
	            if (np%2 == 1)
	            {
	                bs[np].setType(0);
	            }
	            else
	            {
	                bs[np].setType(1);
	            }
	            bs[np].setModuleWidth(codes[i]);
	            bs[np].setInterval(false);
	            np++;
	        }
	        return np;
	    }

	    /// <summary>
		/// This method generate barcode HRI representation
		/// </summary>
		/// <param name="msgSeqVal">codeword sequence</param>
		/// <param name="hasChecksum">whether check sum should be calculated</param>
		/// <returns>HRI structure array</returns>
		public override Elements.TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			Elements.TextPlacement[] hriDesc = new Elements.TextPlacement[1];
			hriDesc[0] = new Elements.TextPlacement();

			if (hasChecksum && showCheckSumChar)
			{
				msgSeqVal = appendCheckSum(msgSeqVal);
			}
			// The readable text is built from the 14 input values.
			hriDesc[0].textStr = Conversion.CodewordConverter.convertToString(msgSeqVal);
			hriDesc[0].distanceY = textMargin;

			return hriDesc;
		} //eof method
	} //eof class
} //eof namespace
