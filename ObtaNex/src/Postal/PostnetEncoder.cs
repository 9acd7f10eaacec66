using System.Collections.Generic;
using Conversion;
using BarcodeDefinitions;
namespace Postal
{
	/// <summary>
	/// POSTNET: 5, 9 or 11 digits and the mod 10 check digit, five bars a digit (two tall) between
	/// tall frame bars.
	/// </summary>
	internal class PostnetEncoder : PostalEncoder
	{
		/// <summary>Tall bars of each digit, the first bar highest (weights 7 4 2 1 0).</summary>
		private static int[] digits = { 24, 3, 5, 6, 9, 10, 12, 17, 18, 20 };
		protected int[] lengths = { 5, 9, 11 };
		/// <summary>States of a set and a clear bit of the digit: tall and short.</summary>
		protected int one = 3, zero = 2;
		public PostnetEncoder()
		{
			this.barcodeType = BarcodeConstants.POSTNET;
		}
		public override int[] validate(int[] srcValSeq)
		{
			return ofLength(srcValSeq, this.lengths);
		}
		/// <summary>Appends the digit that makes the digit sum a multiple of 10.</summary>
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			int sum = 0;
			foreach (int c in codewordSeq) sum += c - '0';
			return CodewordConverter.appendChecksum(codewordSeq, '0' + (10 - sum % 10) % 10);
		}
		protected override int[] states(int[] codewordSeq)
		{
			List<int> s = new List<int> { 3 };
			foreach (int c in codewordSeq)
			{
				for (int b = 4; b >= 0; b--) s.Add((digits[c - '0'] >> b & 1) == 1 ? this.one : this.zero);
			}
			s.Add(3);
			return s.ToArray();
		}
	}
}
