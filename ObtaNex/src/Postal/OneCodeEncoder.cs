using System.Text.RegularExpressions;
using BarcodeDefinitions;
namespace Postal
{
	/// <summary>
	/// USPS Intelligent Mail (USPS-B-3200): the 20-digit tracking code (second digit 0 to 4) and a
	/// routing code of 0, 5, 9 or 11 digits, made one 102-bit number, its CRC-11, ten codewords,
	/// ten 13-bit characters and 65 four-state bars.
	/// </summary>
	internal class OneCodeEncoder : PostalEncoder
	{
		/// <summary>Table IV: for each bar the character and bit of its descender, then of its ascender.</summary>
		private static MatchCollection barMap = Regex.Matches("H2E3 B10A0 J12C8 F5G11 I9D1 A1F12 C5B8 E4J11 G3I10 D9H6 F11B4 I5C12 J10A2 H1G7 D6E9 A3I6 G4C7 B1J9 H10F2 E0D8 G2A4 I11B0 J8D12 C6H7 F1E10 B12G9 H3I0 F8J7 E6C10 D4A5 I4F7 H11B9 G0J6 A6E8 C1D2 F9I12 E11G1 J5H4 D3B2 A7C0 B3E1 G10D5 I7J4 C11F6 A8H12 E2I1 F10D0 J3A9 G5C4 H8B7 F0E5 C3A10 G12J2 D11B6 I8H9 F4A11 B5C2 J1E12 I3G6 H0D7 E7H5 A12B11 C9J0 G8F3 D10I2", "([A-J])(\\d+)");
		private static int[] table5 = nOf13(5, 1287), table2 = nOf13(2, 78);
		public OneCodeEncoder()
		{
			this.barcodeType = BarcodeConstants.ONECODE;
			this.fourState = true;
		}
		public override int[] validate(int[] srcValSeq)
		{
			int[] v = ofLength(srcValSeq, 20, 25, 29, 31);
			return v != null && v[1] <= '4' ? v : null;
		}
		/// <summary>The 13-bit values with n bits set: each with its bit reverse from the start, those equal to their reverse from the end.</summary>
		private static int[] nOf13(int n, int length)
		{
			int[] t = new int[length];
			int lo = 0, hi = length - 1;
			for (int c = 0; c < 8192; c++)
			{
				int bits = 0, rev = 0;
				for (int b = 0; b < 13; b++)
				{
					bits += c >> b & 1;
					rev |= (c >> b & 1) << (12 - b);
				}
				if (bits != n || rev < c) continue;
				if (rev == c) t[hi--] = c;
				else
				{
					t[lo++] = c;
					t[lo++] = rev;
				}
			}
			return t;
		}
		/// <summary>num = num * m + a on 13 big-endian bytes.</summary>
		private static void mulAdd(int[] num, int m, int a)
		{
			for (int i = 12; i >= 0; i--)
			{
				long t = (long)num[i] * m + a;
				num[i] = (int)(t & 255);
				a = (int)(t >> 8);
			}
		}
		/// <summary>num = num / d, returns the remainder.</summary>
		private static int divMod(int[] num, int d)
		{
			int r = 0;
			for (int i = 0; i < 13; i++)
			{
				int t = r * 256 + num[i];
				num[i] = t / d;
				r = t % d;
			}
			return r;
		}
		protected override int[] states(int[] d)
		{
			int[] num = new int[13];
			for (int i = 20; i < d.Length; i++) mulAdd(num, 10, d[i] - '0');
			mulAdd(num, 1, d.Length == 25 ? 1 : d.Length == 29 ? 100001 : d.Length == 31 ? 1000100001 : 0);
			mulAdd(num, 10, d[0] - '0');
			mulAdd(num, 5, d[1] - '0');
			for (int i = 2; i < 20; i++) mulAdd(num, 10, d[i] - '0');
			int fcs = 0x7FF;
			for (int i = 0; i < 13; i++)
			{
				int data = num[i] << (i == 0 ? 5 : 3);
				for (int b = i == 0 ? 2 : 0; b < 8; b++, data <<= 1)
				{
					fcs = (((fcs ^ data) & 0x400) != 0 ? fcs << 1 ^ 0xF35 : fcs << 1) & 0x7FF;
				}
			}
			int[] chars = new int[10];
			chars[9] = divMod(num, 636) * 2;
			for (int i = 8; i >= 0; i--) chars[i] = divMod(num, 1365);
			if ((fcs & 0x400) != 0) chars[0] += 659;
			for (int i = 0; i < 10; i++)
			{
				chars[i] = chars[i] < 1287 ? table5[chars[i]] : table2[chars[i] - 1287];
				if ((fcs >> i & 1) != 0) chars[i] ^= 0x1FFF;
			}
			int[] s = new int[65];
			for (int k = 0; k < 65; k++)
			{
				s[k] = bit(chars, barMap[2 * k + 1]) | bit(chars, barMap[2 * k]) << 1;
			}
			return s;
		}
		private static int bit(int[] chars, Match m)
		{
			return chars[m.Groups[1].Value[0] - 'A'] >> int.Parse(m.Groups[2].Value) & 1;
		}
	}
}
