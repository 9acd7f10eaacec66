using System;

using BarcodeDefinitions;
using Filtering;

namespace DataBar
{
	/// <summary>
	/// This class is used handle RSS Expanded barcode encoding
	/// </summary>
	sealed class RssExpandedEncoder : Encoders.EncodingDefaults
	{
		private static int secondGuardWidth = 1;
		private static int firstGuardWidth = 1;

		private static int[] startGuard = new int[] {firstGuardWidth, secondGuardWidth};
		private static int[] endGuard = new int[] {firstGuardWidth, secondGuardWidth};

		/// <summary>
		/// Class constructor
		/// </summary>
		public RssExpandedEncoder()
		{
			// Sets the type code to RSS Expanded from the shared constants.
			barcodeType = BarcodeConstants.RSSEXPANDED; //RSS Expanded type

			linkage = false;
			dataEncoding = Encoders.EncodingDefaults.ha;
			textEncoding = Encoders.EncodingDefaults.hb;
			checkEncoding = Encoders.EncodingDefaults.ha;
			supplementEncoding = Encoders.EncodingDefaults.hb;
			hx = 0;
			numberSystem = 0;
		}

		//ASCII character set
		/// <summary>
		/// Check if data is using correct characters set
		/// </summary>
		/// <param name="aCharVal">data checked</param>
		/// <returns>true if data is using correct character set</returns>
		protected override bool validate(int aCharVal)
		{
			// Accepts 7-bit ASCII, 0 to 127.
			return aCharVal >= 0 && aCharVal <= 127;
		}

		/// <summary>
		/// Check if the data is in correct character set
		/// </summary>
		/// <param name="srcValSeq">data to be examined</param>
		/// <returns>true if data is appropriate</returns>
		public override int[] validate(int[] srcValSeq)
		{
			srcValSeq = CodewordFilter.filterFunctionCharacter(srcValSeq);
			// Length is not limited here; all filtered input goes on to encoding.
			return srcValSeq;
		}

		/// <summary>
		/// Convert user input data character value to codeword values
		/// </summary>
		/// <param name="userInput">user input messages</param>
		/// <returns>codeword value sequence</returns>
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			// Unlike the fixed-length types, the input is packed by RssExpandedEncodation before it is
			// drawn.
			return RssExpandedEncodation.encodeMessage(userInput.getValidMsgValSeq(true));
		}

		/// <summary>
		/// For this type of barcode, there is no check sum
		/// </summary>
		/// <param name="codewordSeq">codeword value sequence</param>
		/// <returns>check sum appended codeword value sequence</returns>
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return codewordSeq;
		}

		/// <summary>
		/// Encode codeword value sequence into barcode bar element representation
		/// </summary>
		/// <param name="codewordSeq">codeword value sequence </param>
		/// <returns>barcode bar element representation</returns>
		public override Elements.BarElement[] translate(int[] codewordSeq)
		{
			Elements.BarElement[] barSeq = new Elements.BarElement[getBarCount(codewordSeq)];
			int i;
			for (i = 0; i < barSeq.Length; i++)
			{
				barSeq[i] = new Elements.BarElement();
			}
			int pos = 0;
			pos = fillBars(barSeq, pos, startGuard, false);
			int[] encoded = RssExpandedEncodation.getSymbolElementWidths(codewordSeq);
			pos = fillBars(barSeq, pos, encoded, false);
			fillBars(barSeq, pos, endGuard, true);
			return barSeq;
		}

		/// <summary>
		/// This method is for 2-D barcode type
		/// </summary>
		/// <param name="codewordSeq">codeword value sequence</param>
		/// <returns>2-D barcode bar element representation</returns>
		public override Elements.BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			// This type has no matrix form and always returns null.
			return null;
		}

		private int getBarCount(int[] codewordSeq)
		{
			// One element group per codeword plus one: 3 codewords give 4 groups, 2 extra groups,
			// 4*8+2*5+2+2 = 46 elements.
			int barSum = codewordSeq.Length + 1;
			int spcSum = (barSum + 1)/2;
			return barSum*8 + spcSum*5 + 2 + 2;
		}

		private int fillBars(Elements.BarElement[] bs, int p, int[] codes, bool end)
		{
			int np = p;
			for (int i = 0; i < codes.Length; i++)
			{
				// Bars at even positions and spaces at odd ones; the count runs on across start
				// guard, data and end guard.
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
			// The readable text uses the message values, not the packed codewords.
			hriDesc[0].textStr = Conversion.CodewordConverter.convertToString(msgSeqVal);
			hriDesc[0].distanceY = textMargin;

			return hriDesc;
		} //eof method
	} //eof class
} //eof namespace
