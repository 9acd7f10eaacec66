/*
 * Builds a single-row EAN-8 symbol from seven digits. validate keeps exactly seven values,
 * appendCheckSum adds the eighth digit, and translate lays out 67 elements of guards and digit
 * codes. encodeCodewordsToBarMatrix wraps that row with any add-on. convertToHRI splits the eight
 * digits into two groups of four, one under each digit half.
 */
using System;
using Elements;
using Filtering;
using Encoders;
using BarcodeDefinitions;
namespace EanUpc
{
	internal class Ean8Encoder : EanUpcBaseEncoder
	{
		private static int dataLength = 7;
		public Ean8Encoder()
		{
			this.barcodeType = BarcodeConstants.EAN8;
			this.dataBarHeight = 0.932653f;
			this.dataEncoding = EncodingDefaults.hc;
			this.textEncoding = EncodingDefaults.hc;
			this.checkEncoding = EncodingDefaults.hb;
			this.supplementEncoding = EncodingDefaults.hb;
			this.hx = 2;
			this.numberSystem = 0;
		}
		public override int[] validate(int[] srcValSeq)
		{
			// Function values are dropped first; anything other than exactly seven remaining
			// values returns null.
			srcValSeq = CodewordFilter.filterFunctionCharacter(srcValSeq);
			int[] result = null;
			if (srcValSeq.Length == Ean8Encoder.dataLength)
			{
				result = new int[Ean8Encoder.dataLength];
				Array.Copy(srcValSeq, 0, result, 0, Ean8Encoder.dataLength);
			}
			return result;
		}
		public sealed override int[] appendCheckSum(int[] codewordSeq)
		{
			int count = codewordSeq.Length;
			int sum = 0;
			// Weights run from the rightmost value as 3, 1, 3, and so on, and non-digit values are
			// skipped; for 7351353 the sum is 63, so the check is (10 - 3) % 10 = 7, giving
			// 73513537.
			for (int i = 0; i < count; i++)
			{
				int c = codewordSeq[count - 1 - i];
				int weight = (i % 2 == 0) ? 3 : 1;
				if (c >= 48 && c <= 57)
				{
					sum += (c - 48) * weight;
				}
			}
			// The outer % 10 turns a sum already divisible by 10 into check 0 rather than 10.
			int check = (10 - sum % 10) % 10;
			int[] result = new int[codewordSeq.Length + 1];
			result[codewordSeq.Length] = check + 48;
			Array.Copy(codewordSeq, 0, result, 0, codewordSeq.Length);
			return result;
		}
		public sealed override BarElement[] translate(int[] codewordSeq)
		{
			BarElement[] bars = new BarElement[this.getBarCount(codewordSeq)];
			for (int i = 0; i < bars.Length; i++)
			{
				bars[i] = new BarElement();
			}
			int offset = 0;
			int start = 0;
			// Layout is guard, four left digits, centre guard, four right digits, end guard; right
			// digits use the evenCodes table.
			offset = this.putPattern(bars, offset, EanUpcBaseEncoder.sideGuard, false, true);
			start = offset;
			for (int j = 0; j < 4; j++)
			{
				// A value outside '0' to '9' writes nothing, so later digits start earlier and the
				// last elements keep their defaults.
				int digit = codewordSeq[j] - 48;
				if (digit >= 0 && digit <= 9)
				{
					offset = this.putPattern(bars, offset, EanUpcBaseEncoder.oddCodes[digit], false, false);
				}
			}
			// Applies the height value set in the constructor to the four left digits just
			// written, from start to offset.
			this.setHeightOrTop(bars, start, offset, 3, this.dataBarHeight);
			offset = this.putPattern(bars, offset, EanUpcBaseEncoder.centreGuard, false, false);
			start = offset;
			for (int k = 4; k < 8; k++)
			{
				int digit = codewordSeq[k] - 48;
				if (digit >= 0 && digit <= 9)
				{
					// Setting right reads the G code backwards, which gives the R code used on the
					// right half.
					offset = this.putPattern(bars, offset, EanUpcBaseEncoder.evenCodes[digit], false, true);
				}
			}
			this.setHeightOrTop(bars, start, offset, 3, this.dataBarHeight);
			this.putPattern(bars, offset, EanUpcBaseEncoder.sideGuard, true, true);
			return bars;
		}
		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			BarElement[] bars = this.withSupplement(codewordSeq);
			// A null from translate passes through; otherwise the row, with any add-on, becomes
			// the single matrix row.
			if (bars == null)
			{
				return null;
			}
			BarElement[][] matrix = new BarElement[1][];
			matrix[0] = bars;
			return matrix;
		}
		private int getBarCount(int[] codewords)
		{
			int guards = EanUpcBaseEncoder.sideGuard.Length + EanUpcBaseEncoder.centreGuard.Length + EanUpcBaseEncoder.sideGuard.Length;
			// Guards plus eight digits of digitModules elements each, counting the check digit.
			return guards + (Ean8Encoder.dataLength + 1) * EanUpcBaseEncoder.digitModules;
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			// mainPart drops the separator and add-on digits before the check digit is computed,
			// so the check covers the main digits only; withSupplementText adds the add-on text
			// separately.
			int[] digits = this.appendCheckSum(this.mainPart(msgSeqVal));
			string text = Conversion.CodewordConverter.convertToString(digits);
			TextPlacement[] halves = new TextPlacement[2];
			halves[0] = new TextPlacement();
			halves[0].textStr = text.Substring(0, 4);
			halves[0].startBarId = EanUpcBaseEncoder.sideGuard.Length;
			halves[0].stopBarId = halves[0].startBarId + 4 * EanUpcBaseEncoder.digitModules;
			halves[0].distanceX = 0;
			halves[0].distanceY = this.textMargin;
			halves[1] = new TextPlacement();
			halves[1].textStr = text.Substring(4, 4);
			// The second group starts after the side guard, four digits of 7 elements each and the
			// centre guard: 3 + 28 + 5 = 36, and it ends at 64.
			halves[1].startBarId = EanUpcBaseEncoder.sideGuard.Length + 4 * EanUpcBaseEncoder.digitModules + EanUpcBaseEncoder.centreGuard.Length;
			halves[1].stopBarId = halves[1].startBarId + 4 * EanUpcBaseEncoder.digitModules;
			halves[1].distanceX = 0;
			halves[1].distanceY = this.textMargin;
			return this.withSupplementText(halves);
		}
	}
}
