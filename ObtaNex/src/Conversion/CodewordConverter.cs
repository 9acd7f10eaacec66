namespace Conversion
{
	internal static class CodewordConverter
	{
		/// <summary>Characters of the values below 65536; function values are left out.</summary>
		public static string convertToString(int[] values)
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			if (values != null)
			{
				foreach (int v in values)
				{
					if (v >= 0 && v < 65536) sb.Append((char)v);
				}
			}
			return sb.ToString();
		}

		/// <summary>Appends the mod 10 check digit, the digits weighted 3 and 1 from the right.</summary>
		public static int[] appendMod10(int[] digits)
		{
			int sum = 0;
			for (int k = 0; k < digits.Length; k++)
			{
				sum += (digits[digits.Length - 1 - k] - '0') * (k % 2 == 0 ? 3 : 1);
			}
			return appendChecksum(digits, '0' + (10 - sum % 10) % 10);
		}

		public static int[] appendChecksum(int[] codewordSeq, int checkSum)
		{
			int[] result = new int[codewordSeq.Length + 1];
			System.Array.Copy(codewordSeq, result, codewordSeq.Length);
			result[codewordSeq.Length] = checkSum;
			return result;
		}
	}
}
