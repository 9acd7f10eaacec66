using System;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using Elements;
using BarcodeDefinitions;
using Filtering;

namespace Composite
{
	/// <summary>
	/// Base of the composite components CC-A, CC-B (MicroPDF417 rows) and CC-C (PDF417) of ISO/IEC
	/// 24723: the GS1 data after the composite separator becomes the component's bit stream, drawn
	/// above the linear component that its own encoder draws with the linkage flag set.
	/// </summary>
	internal abstract class CompositeEncoder : LinearCodeEncoder
	{
		protected const BindingFlags any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;
		protected static readonly Assembly zxing = typeof(ZXing.PDF417.PDF417Writer).Assembly;
		/// <summary>The 17-module patterns of codewords 0 to 928 in clusters 0, 3 and 6.</summary>
		private static readonly int[][] patterns = (int[][])zxing.GetType("ZXing.PDF417.Internal.PDF417").GetField("CODEWORD_TABLE", any).GetValue(null);
		/// <summary>MicroPDF417 row address patterns 1 to 52: left and right, and centre.</summary>
		private static readonly int[] rapSide = { 0x322, 0x3A2, 0x3B2, 0x332, 0x372, 0x37A, 0x33A, 0x3BA, 0x39A, 0x3DA, 0x3CA, 0x38A, 0x30A, 0x31A, 0x312, 0x392, 0x3D2, 0x3D6, 0x3D4, 0x394, 0x3B4, 0x3A4, 0x3A6, 0x3AE, 0x3AC, 0x3A8, 0x328, 0x32C, 0x32E, 0x326, 0x336, 0x3B6, 0x396, 0x316, 0x314, 0x334, 0x374, 0x364, 0x366, 0x36E, 0x36C, 0x368, 0x348, 0x358, 0x35C, 0x35E, 0x34E, 0x34C, 0x344, 0x346, 0x342, 0x362 };
		private static readonly int[] rapCentre = { 0x2CE, 0x24E, 0x26E, 0x22E, 0x226, 0x236, 0x216, 0x212, 0x21A, 0x23A, 0x232, 0x222, 0x262, 0x272, 0x27A, 0x2FA, 0x2F2, 0x2F6, 0x276, 0x274, 0x264, 0x266, 0x246, 0x242, 0x2C2, 0x2E2, 0x2E6, 0x2E4, 0x2EC, 0x26C, 0x22C, 0x228, 0x268, 0x2E8, 0x2C8, 0x2CC, 0x2C4, 0x2C6, 0x286, 0x28E, 0x28C, 0x29C, 0x298, 0x2B8, 0x2B0, 0x290, 0x2D0, 0x250, 0x258, 0x25C, 0x2DC, 0x2DE };
		/// <summary>Offsets of the 2D and of the linear component in modules, by sub-type.</summary>
		private static readonly int[] topShift = { 0, 0, 0, 0, 0, 0, 1, 1, 1, 2, 2, 0 }, bottomShift = { 0, 3, 3, 3, 4, 4, 0, 0, 0, 0, 0, 0 };
		private const string isoSpecial = "!\"%&'()*+,-./:;<=>?_ ";
		private const char fnc1 = '\x1d';

		protected Encoders.EncodingDefaults linear;
		/// <summary>Width in modules of the first linear row.</summary>
		protected int linearWidth;
		/// <summary>Height of a 2D row in modules.</summary>
		protected int rowModules = 2;
		private int[] hriValues;
		private float module;
		private int bottom, lastCount;

		/// <summary>
		/// The encoder the renderer runs: plain when CompositeSymbol is off or the Code has no 2D part,
		/// else CC-A where the 2D data fits it, CC-B, then CC-C for EAN-128; BarcodeException otherwise.
		/// </summary>
		internal static Encoders.EncodingDefaults select(Rendering.BarcodeRenderer r, Encoders.EncodingDefaults plain)
		{
			if (!r.compositeSymbol || plain == null || (r.data ?? "").IndexOf(CodewordFilter.COMPOSITE_SEPARATOR) < 0) return plain;
			int[] cc = new CodewordFilter(r.data, r.processTilde, null, true).getValidCCMsg();
			foreach (CompositeEncoder e in new CompositeEncoder[] { new CcAEncoder(), new CcBEncoder(), new CcCEncoder() })
			{
				e.LinearType = r.type;
				if (e.LinearType != TYPE_UNDEF && (e is CcCEncoder ? e.LinearType == TYPE_EAN128 : e.finish(cc) != null)) return e;
			}
			throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
		}

		/// <summary>The bit count the component holds for a stream of length bits, -1 when none does.</summary>
		protected abstract int target(int length);

		/// <summary>The modules of the 2D component for its padded bit stream.</summary>
		protected abstract bool[,] build(string bits);

		internal override void configure(Rendering.BarcodeRenderer r)
		{
			linear = CreateLinearEncoder(LinearType);
			linear.showCheckSumChar = showCheckSumChar;
			linear.textMargin = textMargin;
			// A stacked DataBar Expanded carries a 2D component over at least four segments a row.
			if (LinearType == TYPE_RSSEXPANDEDSTACKED) r.segmentWidth = Math.Max(4, r.segmentWidth);
			linear.configure(r);
			linear.linkage = true;
			if (linear is DataBar.RssLimitedEncoder) ((DataBar.RssLimitedEncoder)linear).setCompositeSymbol(true);
			if (LinearType == TYPE_EAN128) r.addCheckSum = true;
			module = r.toPixel(r.barWidth) / r.toPixel(r.barHeight);
		}

		public override int[] validate(int[] srcValSeq)
		{
			int[] v = linear.validate(srcValSeq);
			if (v == null || !linear.validateCharacters(v)) return null;
			hriValues = v;
			return LinearType == TYPE_EAN128 ? CodewordFilter.toGS1ValSeq(v, CodewordFilter.FNC1) : v;
		}

		public override int[] convertCodeword(CodewordFilter userInput)
		{
			int[] codewords = base.convertCodeword(userInput);
			if (LinearType == TYPE_EAN128) return codewords;
			codewords = linear.convertCodeword(userInput);
			if (codewords == null || codewords.Length == 0 || LinearType < TYPE_RSS14 || LinearType == TYPE_RSSLIMITED) return codewords;
			// The linkage flag: DataBar's first digit, the first bit of DataBar Expanded's data.
			codewords = (int[])codewords.Clone();
			codewords[0] = LinearType >= TYPE_RSSEXPANDED ? codewords[0] | 2048 : '1';
			return codewords;
		}

		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return LinearType == TYPE_EAN128 ? base.appendCheckSum(codewordSeq) : linear.appendCheckSum(codewordSeq);
		}

		/// <summary>The 2D rows, the separator rows, then the linear rows, shifted as ISO/IEC 24723 aligns them.</summary>
		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			BarElement[][] lin = linear.encodeCodewordsToBarMatrix(codewordSeq);
			if (lin == null)
			{
				BarElement[] row = linear.translate(codewordSeq);
				if (row == null) return null;
				lin = new BarElement[][] { row };
			}
			string first = modules(lin[0]);
			linearWidth = first.Length;
			string bits = finish(ccMessageCodewords);
			if (bits == null) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
			bool[,] cc = build(bits);
			// The linear component's offset from the 2D one; a 3-column CC-B has 10 more modules at its left.
			int offset = this is CcCEncoder ? 7 : bottomShift[LinearType] - topShift[LinearType] + (this is CcBEncoder && cc.GetLength(1) == 82 ? 10 : 0);
			if (LinearType == TYPE_EAN128 && !(this is CcCEncoder))
			{
				// ISO/IEC 24723 12.3: above the last space of the (n - 9) / 2-th character from the right.
				int position = ((linearWidth - 2) / 11 - 9) / 2;
				offset = cc.GetLength(1) + 1 + position * 11 + (position > 0 ? 2 : 0) - linearWidth;
			}
			int top = Math.Max(0, -offset);
			bottom = Math.Max(0, offset);
			List<BarElement[]> rows = new List<BarElement[]>();
			foreach (BarElement[] row in toBarMatrix(cc)) rows.Add(shift(row, top, rowModules));
			string pad = new string('0', bottom), line = pad + first;
			if (LinearType <= TYPE_EAN8)
			{
				// The guard-bar shapes of the EAN/UPC composites.
				string outer = new string('0', bottom - 1) + "1" + new string('0', linearWidth) + "1", inner = pad + "1" + new string('0', linearWidth - 2) + "1";
				foreach (string s in new string[] { inner, outer, inner }) rows.Add(shift(toBarMatrix(matrix(s))[0], 0, 1));
			}
			else
			{
				char[] sep = line.ToCharArray();
				for (int i = 0; i < sep.Length; i++) sep[i] = i >= bottom && line[i] == '0' ? '1' : '0';
				if (LinearType != TYPE_EAN128) finders(sep, line);
				rows.Add(shift(toBarMatrix(matrix(new string(sep)))[0], 0, 1));
			}
			foreach (BarElement[] row in lin) rows.Add(shift(row, bottom, 0));
			lastCount = rows[rows.Count - 1].Length;
			return rows.ToArray();
		}

		/// <summary>
		/// The DataBar separator above the linear row: light over its first and last four modules, and
		/// over the finder patterns light and dark in turn where the finder is light.
		/// </summary>
		private void finders(char[] sep, string line)
		{
			for (int i = 0; i < 4; i++) sep[bottom + i] = sep[line.Length - 1 - i] = '0';
			List<int> starts = new List<int>();
			if (LinearType == TYPE_RSS14) starts.AddRange(new int[] { 18, 63 });
			else if (LinearType <= TYPE_RSS14STACKEDOMNI) starts.Add(18);
			else if (LinearType != TYPE_RSSLIMITED) for (int k = 19; k + 15 <= linearWidth - 2; k += 49) starts.Add(k);
			for (int f = 0; f < starts.Count; f++)
			{
				// Finders of DataBar Expanded at odd positions are reversed: their last 13 modules.
				bool light = false;
				for (int i = starts[f] + bottom + (LinearType >= TYPE_RSSEXPANDED ? f % 2 * 2 : 0), end = i + 13; i < end; i++)
				{
					light = line[i] == '0' && !light;
					sep[i] = light ? '1' : '0';
				}
			}
		}

		private static string modules(BarElement[] row)
		{
			StringBuilder s = new StringBuilder();
			foreach (BarElement e in row) s.Append(e.getType() == 0 ? '1' : '0', (int)e.getModuleWidth());
			return s.ToString();
		}

		private static bool[,] matrix(params string[] rows)
		{
			bool[,] m = new bool[rows.Length, rows[0].Length];
			for (int y = 0; y < rows.Length; y++) for (int x = 0; x < rows[y].Length; x++) m[y, x] = rows[y][x] == '1';
			return m;
		}

		/// <summary>The row after a light gap of width modules; height gives 2D and separator rows their height in modules.</summary>
		private BarElement[] shift(BarElement[] row, int width, int height)
		{
			if (height > 0) foreach (BarElement e in row) e.setHeight(height * module);
			if (width == 0) return row;
			BarElement gap = new BarElement();
			gap.setType(1);
			gap.setModuleWidth(width);
			gap.setHeight(0);
			BarElement[] shifted = new BarElement[row.Length + 1];
			shifted[0] = gap;
			row.CopyTo(shifted, 1);
			return shifted;
		}

		/// <summary>The linear component's text, moved past the gap before it.</summary>
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			TextPlacement[] text = linear.convertToHRI(hriValues, hasChecksum);
			int k = bottom > 0 ? 1 : 0;
			foreach (TextPlacement t in text ?? new TextPlacement[0])
			{
				if (t.startBarId == 0 && t.stopBarId == 0) t.stopBarId = lastCount - k;
				t.startBarId += k;
				t.stopBarId += k;
			}
			return text;
		}

		/// <summary>The bit stream of ISO/IEC 24723 for the GS1 2D data, padded to what target gives; null when it doesn't fit.</summary>
		private string finish(int[] data)
		{
			int last;
			bool numeric;
			string bits = compact(data, out last, out numeric);
			if (bits == null) return null;
			if (last >= 0)
			{
				// A last digit alone takes 4 bits where 4 to 6 are left, else it goes with FNC1.
				int room = target(bits.Length) - bits.Length;
				bits += room >= 4 && room <= 6 ? bin(last + 1, 4) : bin(11 * last + 18, 7);
			}
			int size = target(bits.Length);
			if (size < 0) return null;
			StringBuilder s = new StringBuilder(bits).Append(numeric ? "0000" : "");
			while (s.Length < size) s.Append("00100");
			return s.ToString(0, size);
		}

		/// <summary>
		/// The encodation method (10: the data starts with the date of AI 11 or 17 and/or the lot of
		/// AI 10; 0: general) and the general-purpose field in numeric, alphanumeric and ISO/IEC 646
		/// modes; a last digit left in numeric mode comes back in last. Method 11 (AI 90) is not used.
		/// </summary>
		private static string compact(int[] data, out int last, out bool numeric)
		{
			last = -1;
			numeric = true;
			int[] gs1 = data == null ? null : CodewordFilter.toGS1ValSeq(data, CodewordFilter.FNC1);
			if (gs1 == null) return null;
			string d = new string(Array.ConvertAll(gs1, v => v == CodewordFilter.FNC1 ? fnc1 : (char)v));
			StringBuilder b = new StringBuilder();
			int month = d.Length >= 8 ? digits(d, 4, 2) : -1, day = d.Length >= 8 ? digits(d, 6, 2) : -1, year = d.Length >= 8 ? digits(d, 2, 2) : -1;
			if ((d.StartsWith("11") || d.StartsWith("17")) && year >= 0 && month >= 1 && month <= 12 && day >= 0 && day <= 31)
			{
				b.Append("10").Append(bin(year * 384 + (month - 1) * 32 + day, 16)).Append(d[1] == '7' ? '1' : '0');
				d = d.Length >= 10 && d.Substring(8, 2) == "10" ? d.Substring(10) : fnc1 + d.Substring(8);
			}
			else if (d.StartsWith("10"))
			{
				b.Append("1011");
				d = d.Substring(2);
			}
			else
			{
				b.Append('0');
			}
			int mode = 0, n = d.Length;
			for (int i = 0; i < n;)
			{
				char c = d[i];
				int run = 0, alnumRun = 0;
				while (i + run < n && isNumeric(d[i + run])) run++;
				while (i + alnumRun < n && (isNumeric(d[i + alnumRun]) || alpha(d[i + alnumRun]) != null)) alnumRun++;
				// ISO/IEC 646 mode leaves only when no character needing it comes within the next 10.
				bool noIso = alnumRun >= Math.Min(10, n - i);
				if (mode == 0)
				{
					if (i + 1 < n && isNumeric(c) && isNumeric(d[i + 1]))
					{
						b.Append(bin(11 * value(c) + value(d[i + 1]) + 8, 7));
						i += 2;
						continue;
					}
					if (i + 1 == n && c >= '0' && c <= '9')
					{
						last = c - '0';
						break;
					}
					b.Append("0000");
					mode = 1;
				}
				else if (c == fnc1)
				{
					b.Append("01111");
					mode = 0;
					i++;
				}
				else if (mode == 1 ? run >= 6 || run >= 4 && i + run == n : noIso && run >= 4)
				{
					b.Append("000");
					mode = 0;
				}
				else if (mode == 1)
				{
					string a = alpha(c);
					b.Append(a ?? "00100");
					if (a == null) mode = 2;
					else i++;
				}
				else if (noIso && alnumRun >= 5)
				{
					b.Append("00100");
					mode = 1;
				}
				else
				{
					int k = isoSpecial.IndexOf(c);
					if (c >= '0' && c <= '9') b.Append(bin(c - '0' + 5, 5));
					else if (c >= 'A' && c <= 'Z') b.Append(bin(c - 'A' + 64, 7));
					else if (c >= 'a' && c <= 'z') b.Append(bin(c - 'a' + 90, 7));
					else if (k >= 0) b.Append(bin(232 + k, 8));
					else return null;
					i++;
				}
			}
			numeric = mode == 0;
			return b.ToString();
		}

		private static bool isNumeric(char c)
		{
			return c == fnc1 || c >= '0' && c <= '9';
		}

		private static int value(char c)
		{
			return c == fnc1 ? 10 : c - '0';
		}

		private static int digits(string s, int start, int length)
		{
			int v;
			return int.TryParse(s.Substring(start, length), out v) && v >= 0 ? v : -1;
		}

		/// <summary>The alphanumeric-mode bits of c, null when c needs ISO/IEC 646 mode.</summary>
		private static string alpha(char c)
		{
			int k = "*,-./".IndexOf(c);
			return c >= '0' && c <= '9' ? bin(c - '0' + 5, 5) : c >= 'A' && c <= 'Z' ? bin(c - 'A' + 32, 6) : k >= 0 ? bin(58 + k, 6) : null;
		}

		private static string bin(long v, int length)
		{
			return Convert.ToString(v, 2).PadLeft(length, '0');
		}

		/// <summary>The bytes of a bit stream of whole bytes.</summary>
		protected static List<int> bytes(string bits)
		{
			List<int> b = new List<int>();
			for (int i = 0; i + 8 <= bits.Length; i += 8) b.Add(Convert.ToInt32(bits.Substring(i, 8), 2));
			return b;
		}

		/// <summary>Byte compaction (924 for whole groups of six, else 901): six bytes as five base-900 codewords, the rest one each.</summary>
		protected static List<int> byteCompaction(List<int> b)
		{
			List<int> cw = new List<int> { b.Count % 6 == 0 ? 924 : 901 };
			int i = 0;
			for (; i + 6 <= b.Count; i += 6)
			{
				long v = 0;
				for (int j = 0; j < 6; j++) v = v * 256 + b[i + j];
				int[] five = new int[5];
				for (int j = 4; j >= 0; j--, v /= 900) five[j] = (int)(v % 900);
				cw.AddRange(five);
			}
			for (; i < b.Count; i++) cw.Add(b[i]);
			return cw;
		}

		/// <summary>The data codewords followed by ecc Reed-Solomon codewords over GF(929) as in PDF417.</summary>
		protected static int[] withErrorCorrection(List<int> data, int ecc)
		{
			int[] g = new int[ecc + 1], e = new int[ecc];
			g[0] = 1;
			for (int i = 1, a = 3; i <= ecc; i++, a = a * 3 % 929)
			{
				for (int j = i; j > 0; j--) g[j] = (g[j - 1] + 929 - a * g[j] % 929) % 929;
				g[0] = (929 - a * g[0] % 929) % 929;
			}
			foreach (int d in data)
			{
				int t = (d + e[ecc - 1]) % 929;
				for (int j = ecc - 1; j > 0; j--) e[j] = (e[j - 1] + 929 - t * g[j] % 929) % 929;
				e[0] = (929 - t * g[0] % 929) % 929;
			}
			List<int> all = new List<int>(data);
			for (int j = ecc - 1; j >= 0; j--) all.Add((929 - e[j]) % 929);
			return all.ToArray();
		}

		/// <summary>
		/// MicroPDF417-style rows of cols codewords each: the left row address pattern (left 0: none),
		/// the centre one (centre 0: none) after the first column of three or the second of four, the
		/// right one and the stop bar; the addresses and the clusters 0, 3, 6 go on row by row.
		/// </summary>
		protected static bool[,] rows(int[] cw, int cols, int left, int centre, int right, int cluster)
		{
			string[] lines = new string[cw.Length / cols];
			for (int r = 0; r < lines.Length; r++)
			{
				StringBuilder s = new StringBuilder();
				if (left > 0) s.Append(bin(rapSide[(left + r - 1) % 52], 10));
				for (int c = 0; c < cols; c++)
				{
					if (centre > 0 && c == (cols == 3 ? 1 : 2)) s.Append(bin(rapCentre[(centre + r - 1) % 52], 10));
					s.Append(bin(patterns[(cluster + r) % 3][cw[r * cols + c]], 17));
				}
				lines[r] = s.Append(bin(rapSide[(right + r - 1) % 52], 10)).Append('1').ToString();
			}
			return matrix(lines);
		}
	}
}
