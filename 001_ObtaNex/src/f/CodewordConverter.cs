namespace f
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

		public static int[] appendChecksum(int[] codewordSeq, int checkSum)
		{
			int[] result = new int[codewordSeq.Length + 1];
			System.Array.Copy(codewordSeq, result, codewordSeq.Length);
			result[codewordSeq.Length] = checkSum;
			return result;
		}
	}
}
