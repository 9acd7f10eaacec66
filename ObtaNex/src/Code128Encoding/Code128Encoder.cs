/*
 * Turns character values into Code 128 codeword values, starting with a code from getStartCode and
 * then moving between the UPPER, LOWER and DIGIT sets as the data ahead demands. EncodeCodewords
 * is the only entry point, and the private helpers test or map single input values for it. Switch
 * codes are written without advancing i, so the same value is encoded again in the new mode. A
 * switch code left last is then dropped.
 */
using System;

using BarcodeDefinitions;
using Filtering;

namespace Code128Encoding
{
	/// <summary>
	/// This class is used handle Code128 barcode data encoding
	/// </summary>
	sealed class Code128Encoder
	{
		private const int UPPER = 1;
		private const int LOWER = 2;
		private const int DIGIT = 3;

		internal static int[] EncodeCodewords(int[] srcValSeq, bool gs1Enabled)
		{
			int[] dst = new int[2000];
			int dstIdx = 0;

			int curMode = UPPER;
			int i = 0, j;

			// Start code 105 begins in DIGIT, 103 in UPPER and 104 in LOWER, and curMode must
			// match it because each later value is mapped in the current set.
			int startCode = getStartCode(srcValSeq);
			if (startCode == 103)
			{ // ESCLUPPER
				curMode = UPPER;
			}
			else if (startCode == 104)
			{ // ESCLLOWER
				curMode = LOWER;
			}
			else
			{
				curMode = DIGIT;
			}

			dst[dstIdx++] = startCode;

			// With GS1 on, FNC1 follows the start code directly.
			if (gs1Enabled) dst[dstIdx++] = 102; //FNC1

			while (i < srcValSeq.Length)
			{
				if (curMode == DIGIT)
				{
					// Digits are paired one codeword each, so "12345" gives 12 and 34 and leaves
					// the 5 at i.
					int numLen = countDigits(srcValSeq, i);
					for (j = 0; j < numLen/2; j++)
					{
						dst[dstIdx++] = getCodeValue(DIGIT, srcValSeq[i], srcValSeq[i + 1]);
						i += 2;
					}
					// An even run leaves i on a non-digit or the end. An odd run leaves one
					// unpaired digit at i, which is why the odd branch looks one value further
					// ahead.
					if (numLen%2 == 0)
					{
						if (misFNC1(srcValSeq, i))
						{ // FNC1
							dst[dstIdx++] = 102; //FNC1
							i++;
							curMode = DIGIT;
						}
						else if (i + 2 < srcValSeq.Length && misCTRL(srcValSeq[i]) &&
						         misLOWER(srcValSeq[i + 1]))
						{ // UPPER
							dst[dstIdx++] = 101; //ESCUPPER
							curMode = UPPER;
						}
						else
						{
							// This is also reached at the end of input, and the switch is removed
							// after the loop.
							dst[dstIdx++] = 100; // ESCLOWER
							curMode = LOWER;
						}
					}
					else
					{
						if (i + 3 < srcValSeq.Length && misCTRL(srcValSeq[i + 1]) &&
						    misLOWER(srcValSeq[i + 2]))
						{
							dst[dstIdx++] = 101; //ESCUPPER
							curMode = UPPER;
						}
						else
						{
							dst[dstIdx++] = 100; // ESCLOWER
							curMode = LOWER;
						}
					}
				} //eof curMode==DIGIT
				else if (curMode == UPPER)
				{
					if (misDIGIT(srcValSeq[i]))
					{
						// The test needs four digits at i and at least one value after them, so a
						// run of exactly four at the end of input stays in the current set.
						if (i + 4 < srcValSeq.Length && hasDigits(srcValSeq, i, 4))
						{
							int sublen = countDigits(srcValSeq, i);
							// Writing the first digit of an odd run here keeps DIGIT mode starting
							// on a pair.
							if (sublen%2 == 1)
							{
								dst[dstIdx++] = getCodeValue(UPPER, srcValSeq[i++], 0);
							}
							dst[dstIdx++] = 99; // ESCDIGIT
							curMode = DIGIT;
						}
						else
						{
							dst[dstIdx++] = getCodeValue(UPPER, srcValSeq[i++], 0);
						}
					}
					else if (misLOWER(srcValSeq[i]))
					{
						// If a control value comes before any later lowercase, this one lowercase
						// value is shifted with 98 and UPPER is kept.
						if (i + 2 < srcValSeq.Length && misCTRLBeforeLOWER(srcValSeq, i + 1))
						{ // UPPER/PUNCT
							dst[dstIdx++] = 98; //SHIFTPUNCT
							dst[dstIdx++] = getCodeValue(LOWER, srcValSeq[i++], 0);
						}
						else
						{ // ESCLOWER
							dst[dstIdx++] = 100; //ESCLOWER
							curMode = LOWER;
						}
					}
					else
					{
						dst[dstIdx++] = getCodeValue(UPPER, srcValSeq[i++], 0);
					}
				} //eof curMode == UPPER
				else if (curMode == LOWER)
				{
					if (misDIGIT(srcValSeq[i]))
					{
						if (i + 4 < srcValSeq.Length && hasDigits(srcValSeq, i, 4))
						{ // DIGIT
							int sublen = countDigits(srcValSeq, i);
							if (sublen%2 == 1)
							{
								dst[dstIdx++] = getCodeValue(LOWER, srcValSeq[i++], 0);
							}
							dst[dstIdx++] = 99; //ESCDIGIT
							curMode = DIGIT;
						}
						else
						{
							dst[dstIdx++] = getCodeValue(LOWER, srcValSeq[i++], 0);
						}
					}
					else if (misCTRL(srcValSeq[i]))
					{
						// If a lowercase value or the end comes before any later control, this
						// control is shifted and LOWER is kept. Otherwise the mode switches to
						// UPPER.
						if (i + 2 < srcValSeq.Length && !misCTRLBeforeLOWER(srcValSeq, i + 1))
						{ //LOWER/PUNCT
							dst[dstIdx++] = 98;
							dst[dstIdx++] = getCodeValue(UPPER, srcValSeq[i++], 0);
						}
						else
						{ //ESCUPPER
							dst[dstIdx++] = 101; //ESCUPPER
							curMode = UPPER;
						}
					}
					else
					{
						dst[dstIdx++] = getCodeValue(LOWER, srcValSeq[i++], 0);
					}
				} //eof curMode == LOWER
			} // eof srcValSeq
			// dstIdx is at least 1 here because the start code is always written. For "1234" the
			// output is 105, 12, 34 once the trailing 100 is dropped.
			if (dst[dstIdx - 1] == 101 || dst[dstIdx - 1] == 100 || dst[dstIdx - 1] == 99)
			{
				dstIdx--; //remove the unnecessary ESCUPPER, ESCLOWER or ESCDIGIT
			}

			int[] retDst = new int[dstIdx];
			Array.Copy(dst, 0, retDst, 0, dstIdx);
			return retDst;
		} //eof method

		private static bool misFNC1(int[] srcVal, int start)
		{
			if (start < srcVal.Length && srcVal[start] == CodewordFilter.FNC1) return true; // FNC1
			return false;
		}

		private static bool misCTRLBeforeLOWER(int[] chars, int start)
		{ // begin with start
			for (int i = start; i < chars.Length; i++)
			{
				if (misLOWER(chars[i])) return false;
				if (misCTRL(chars[i])) return true;
			}
			return false;
		}

		private static int countDigits(int[] chars, int start)
		{ // begin with start
			int count = 0;
			for (int i = start; i < chars.Length; i++)
			{
				if (!misDIGIT(chars[i])) break;
				count++;
			}
			return count;
		}

		private static bool hasDigits(int[] chars, int start, int len)
		{ // start >0, end < chars.length
			int size = chars.Length;
			// The loop stops at the array end and still returns true, so four digits are proven
			// only where the caller has checked the length.
			for (int i = start; i < start + len; i++)
			{
				if (i >= size) break;
				if (!misDIGIT(chars[i])) return false;
			}
			return true;
		}

		private static bool misDIGIT(int chars)
		{
			return chars >= '0' && chars <= '9';
		}

		private static bool misCTRL(int chars)
		{
			return chars <= 0x1F;
		}

		private static bool misLOWER(int chars)
		{
			return chars >= 0x60 && chars <= 0x7F;
		}

		private static int getCodeValue(int type, int c1, int c2)
		{
			int sc;

			if (c1 == CodewordFilter.FNC1) return 102; //FNC1

			switch (type)
			{
				case UPPER:
					// Control values 0 to 31 give -32 to -1 and wrap to 64 to 95, so 13 gives 77.
					// 'A' gives 33.
					sc = c1 - 32;
					if (sc < 0) sc += 96;
					return sc;
				case LOWER:
					return (c1 - 32);
				case DIGIT:
					// '1' and '2' give 12.
					return (c1 - '0')*10 + (c2 - '0');
			}
			return -1;
		}

		private static int getStartCode(int[] srcVal)
		{
			// "123" fails both digit tests and, not starting with a control, gets 104.
			if (srcVal.Length == 2 && misDIGIT(srcVal[0]) && misDIGIT(srcVal[1]) )
			{
				return 105;
			}
			if (srcVal.Length >= 4 && hasDigits(srcVal, 0, 4))
			{
				return 105;
			}
			// A lone control character starts in the control set too.
			if (srcVal.Length > 0 && misCTRL(srcVal[0]) && (srcVal.Length == 1 || misLOWER(srcVal[1])))
			{
				return 103;
			}
			return 104;
		}
	}
	//eof class
} // end of namespace
