/*
 * Checks whether codewords fit a 45-character alphanumeric set and packs them into a BitBuffer.
 * Each character becomes its index in alphanumericTable, two characters share 11 bits, and a
 * leftover character takes 6. Codewords in the first special range become the index of '%'.
 * allAlphanumeric and isAlphanumericCodeword let a caller screen input before calling convert.
 */
namespace Segments
{
	internal class AlphanumericSegmentEncoder
	{
		private static char[] alphanumericTable = new char[] {'0', '1', '2', '3', '4', '5', '6', '7', '8', '9', 'A', 'B', 'C', 'D', 'E', 'F', 'G', 'H', 'I', 'J', 'K', 'L', 'M', 'N', 'O', 'P', 'Q', 'R', 'S', 'T', 'U', 'V', 'W', 'X', 'Y', 'Z', ' ', '$', '%', '*', '+', '-', '.', '/', ':'};
		internal static bool allAlphanumeric(int[] codewords)
		{
			for (int i = 0; i < codewords.Length; i++)
			{
				if (!AlphanumericSegmentEncoder.isAlphanumericCodeword(codewords[i]))
				{
					return false;
				}
			}
			return true;
		}
		internal static bool isAlphanumericCodeword(int codeword)
		{
			// Accepts the two special ranges, digits, uppercase letters and space $ % * + - . / :
			// only.
			return (codeword >= 1704194 && codeword <= 1704199) || (codeword >= 1704210 && codeword <= 1704215) || (codeword >= 48 && codeword <= 57) || (codeword >= 65 && codeword <= 90) || codeword == 32 || codeword == 36 || codeword == 37 || codeword == 42 || codeword == 43 || codeword == 45 || codeword == 46 || codeword == 47 || codeword == 58;
		}
		/// <summary>
		/// The first two loops size indices generously. Only the first count entries are used,
		/// because second-range codewords and any value of 255 or more add no index. In the packing
		/// step, "AC" gives 10 * 45 + 12 = 462 in 11 bits. With GS1 on, "5%" gives indices 5, 38,
		/// 38, packed as 263 in 11 bits and then 38 in 6 bits.
		/// </summary>
		public static void convert(int[] srcStream, int offset, int dataLen, BitBuffer bufStream, bool gs1Enable)
		{
			int extra = 0;
			if (gs1Enable)
			{
				for (int i = 0; i < dataLen; i++)
				{
					if (srcStream[offset + i] >= 1704194 && srcStream[offset + i] <= 1704199)
					{
						extra++;
					}
				}
			}
			for (int n = 0; n < dataLen; n++)
			{
				if (srcStream[offset + n] == '%')
				{
					extra++;
				}
			}
			int[] indices = new int[dataLen + extra];
			int count = 0;
			for (int j = 0; j < dataLen; j++)
			{
				if (srcStream[offset + j] >= 1704194 && srcStream[offset + j] <= 1704199)
				{
					indices[count++] = AlphanumericSegmentEncoder.indexOfCharacter('%');
				}
				else
				{
					if (srcStream[offset + j] < 255)
					{
						char c = (char)srcStream[offset + j];
						indices[count++] = AlphanumericSegmentEncoder.indexOfCharacter(c);
						// With GS1 on a literal '%' is written twice, which keeps it distinct from
						// the single '%' used for the special codewords.
						if (gs1Enable && c == '%')
						{
							indices[count++] = AlphanumericSegmentEncoder.indexOfCharacter('%');
						}
					}
				}
			}
			// The largest pair value is 44 * 45 + 44 = 2024, which fits in 11 bits, and a single
			// index of at most 44 fits in 6.
			for (int k = 0; k < count / 2; k++)
			{
				bufStream.assign(indices[k * 2] * 45 + indices[k * 2 + 1], 11);
			}
			if (count % 2 == 1)
			{
				bufStream.assign(indices[count - 1], 6);
			}
		}
		/// <summary>
		/// Returns -1 for a character not in the table, so convert relies on input already screened
		/// by isAlphanumericCodeword.
		/// </summary>
		private static int indexOfCharacter(char character)
		{
			for (int i = 0; i < AlphanumericSegmentEncoder.alphanumericTable.Length; i++)
			{
				if (character == AlphanumericSegmentEncoder.alphanumericTable[i])
				{
					return i;
				}
			}
			return -1;
		}
	}
}
