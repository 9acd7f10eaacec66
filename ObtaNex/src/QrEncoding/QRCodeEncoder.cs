/*
 * Turns the message into QR codewords and then a module matrix. configure copies the renderer's
 * settings, and validate turns the FNC1 marker into the separator value while dropping other
 * function characters. convertCodeword takes off the application indicator, decides on UTF-8, and
 * for each candidate version builds the header, splits the values into mode segments and writes
 * them; it keeps the first version whose bits fit. encodeCodewordsToBarMatrix reads symbolVersion
 * and ecl, so convertCodeword must run first on the same instance.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Encoders;
using Elements;
using Filtering;
using Segments;
using BarcodeDefinitions;
using ZXing.Common;
using ZXing.Common.ReedSolomon;
using ZXing.QrCode.Internal;
using QrVersion = ZXing.QrCode.Internal.Version;
namespace QrEncoding
{
	/// <summary>
	/// QR Code (type 103): the header (structured append, ECI, FNC1) and the data segments are
	/// written here with Segments' encoders; ZXing.Net adds Reed-Solomon, places the modules and
	/// masks them. Modes are SegmentEncoder's: 1 alphanumeric, 2 byte, 3 numeric, 4 Kanji.
	/// </summary>
	internal class QRCodeEncoder : EncodingDefaults
	{
		/// <summary>
		/// Indexed by the renderer's ecl 0 to 3, which map to L, M, Q and H.
		/// </summary>
		private static ErrorCorrectionLevel[] levels = { ErrorCorrectionLevel.L, ErrorCorrectionLevel.M, ErrorCorrectionLevel.Q, ErrorCorrectionLevel.H };
		private int mode, version, eci, fnc1, symbolIndex, symbolCount, parity;
		private bool structuredAppend, utf8;
		private ErrorCorrectionLevel ecl;
		/// <summary>
		/// Set by convertCodeword to the version that fitted, and read when the matrix is built.
		/// </summary>
		private QrVersion symbolVersion;
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			mode = r.dataMode;
			version = r.version;
			eci = r.eci;
			fnc1 = r.fnc1Mode;
			structuredAppend = r.structuredAppend;
			symbolIndex = r.symbolIndex;
			symbolCount = r.symbolCount;
			parity = r.parity;
			ecl = levels[r.ecl];
		}
		public override int[] validate(int[] srcValSeq)
		{
			// In FNC1 mode ~1 is the field separator: '%' in alphanumeric and GS in byte segments.
			List<int> values = new List<int>();
			foreach (int v in srcValSeq)
			{
				// The marker becomes the separator only when an FNC1 mode is set; otherwise it is
				// dropped with the other function characters.
				if (v == CodewordFilter.FNC1 && fnc1 != 0) values.Add(CodewordFilter.GS1_SEPARATOR);
				else if (!CodewordFilter.isFunctionCharacter(v)) values.Add(v);
			}
			return values.ToArray();
		}
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			int[] v = userInput.getValidMsgValSeq(true);
			int application = 0;
			// Example: "01…" gives indicator 1, and "a…" gives 97 + 100 = 197. A first value that
			// is neither part of two digits nor an ASCII letter gives null.
			if (fnc1 == BarcodeConstants.FNC1_2ND_POS)
			{
				// The application indicator leads the data: two digits, or a letter as its code + 100.
				if (v.Length > 1 && NumericSegmentEncoder.isEncodable(v[0]) && NumericSegmentEncoder.isEncodable(v[1])) application = (v[0] - '0') * 10 + v[1] - '0';
				else if (v.Length > 0 && v[0] < 128 && char.IsLetter((char)v[0])) application = v[0] + 100;
				else return null;
				v = v.Skip(application < 100 ? 2 : 1).ToArray();
			}
			// Any non-function value above 255 below also switches on UTF-8, which changes both
			// the byte costs and the byte writing.
			utf8 = eci == 26;
			foreach (int c in v)
			{
				if (c > 255 && !CodewordFilter.isFunctionCharacter(c)) utf8 = true;
			}
			// Version 0 searches versions 1 to 40 from the smallest; any other value tries only
			// that version.
			for (int n = version == 0 ? 1 : version; n <= (version == 0 ? 40 : version); n++)
			{
				QrVersion ver = QrVersion.getVersionForNumber(n);
				QrVersion.ECBlocks blocks = ver.getECBlocksForLevel(ecl);
				// Data codewords only. For version 1 at L, 26 total minus 7 error correction
				// codewords leaves 19, which is 152 bits.
				int capacity = ver.TotalCodewords - blocks.TotalECCodewords;
				BitBuffer b = header(application);
				// Segmentation runs again for each version because the width of the character
				// count field grows with the version.
				int[] modes = segment(v, ver);
				if (modes == null) return null;
				// Each run of equal modes becomes one segment with its own indicator and count.
				for (int s = 0, e = 1; s < v.Length; s = e++)
				{
					while (e < v.Length && modes[e] == modes[s]) e++;
					write(b, modes[s], v, s, e - s, ver);
				}
				if (b.size() <= capacity * 8)
				{
					symbolVersion = ver;
					return finish(b, blocks, capacity);
				}
			}
			return null;
		}
		private BitBuffer header(int application)
		{
			BitBuffer b = new BitBuffer();
			if (structuredAppend)
			{
				// The header holds the index (from 1) and the count, each less one, in 4 bits: up to 16 symbols.
				if (symbolCount < 1 || symbolCount > 16 || symbolIndex < 1 || symbolIndex > symbolCount) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_PARAMETERS);
				// Mode indicator 3 marks structured append; the 8-bit parity follows the index and
				// the count.
				b.assign(3, 4);
				b.assign(symbolIndex - 1, 4);
				b.assign(symbolCount - 1, 4);
				b.assign(parity, 8);
			}
			// ECI 3 (Latin-1) is what a reader takes without a designator, so it writes none.
			if (eci != BarcodeConstants.ECI_DEFAULT)
			{
				// Mode indicator 7, then the ECI designator.
				b.assign(7, 4);
				EciCodewordWriter.getECICodewordSeq(b, eci);
			}
			// FNC1 takes indicator 5 in first position, and 9 plus the 8-bit application indicator
			// in second position.
			if (fnc1 == BarcodeConstants.FNC1_1ST_POS) b.assign(5, 4);
			if (fnc1 == BarcodeConstants.FNC1_2ND_POS)
			{
				b.assign(9, 4);
				b.assign(application, 8);
			}
			return b;
		}
		private static Mode toMode(int m)
		{
			// Any other value, including 0 and 2, writes bytes.
			return m == 1 ? Mode.ALPHANUMERIC : m == 3 ? Mode.NUMERIC : m == 4 ? Mode.KANJI : Mode.BYTE;
		}
		/// <summary>Bits in sixths for value c in mode m, or -1 when m can't hold it.</summary>
		private int cost(int m, int c)
		{
			switch (m)
			{
				// Costs are in sixths of a bit: 11 bits per two alphanumerics is 33, and an FNC1
				// '%' costs double because it is written twice. Three digits take 10 bits (20
				// each), and a Kanji takes 13 bits (78).
				case 1: return AlphanumericSegmentEncoder.isAlphanumericCodeword(c) ? (fnc1 != 0 && c == '%' ? 66 : 33) : -1;
				case 3: return NumericSegmentEncoder.isEncodable(c) ? 20 : -1;
				case 4: return KanjiSegmentEncoder.isEncodable(c) ? 78 : -1;
			}
			// A byte costs 48, a two-byte UTF-8 character 96 and a three-byte one 144. Each half
			// of a surrogate pair counts 96, so the pair costs four bytes.
			return !utf8 || c < 0x80 || CodewordFilter.isFunctionCharacter(c) ? 48 : c < 0x800 || char.IsSurrogate((char)c) ? 96 : 144;
		}
		/// <summary>
		/// The mode of each value: the forced mode, or in Auto the modes giving the fewest bits
		/// with each segment's mode indicator and count.
		/// </summary>
		private int[] segment(int[] v, QrVersion ver)
		{
			int[] modes = new int[v.Length];
			if (mode != 0)
			{
				for (int i = 0; i < v.Length; i++)
				{
					// In a forced mode, a single value the mode can't hold makes the whole
					// conversion return null.
					if (cost(mode, v[i]) < 0) return null;
					modes[i] = mode;
				}
				return modes;
			}
			// Half of int.MaxValue, so adding costs to an unreachable total can't overflow.
			const int none = int.MaxValue / 2;
			int[] total = { none, 0, 0, 0, 0 };
			int[,] from = new int[v.Length, 5];
			for (int i = 0; i < v.Length; i++)
			{
				int least = 1;
				for (int m = 2; m <= 4; m++)
				{
					if (total[m] < total[least]) least = m;
				}
				int[] next = { none, none, none, none, none };
				for (int m = 1; m <= 4; m++)
				{
					// The cost of opening a new segment after the cheapest previous mode: 4 mode
					// bits plus the count bits, in sixths. For version 1 numeric this is (4 + 10)
					// * 6 = 84.
					int c = cost(m, v[i]), switched = total[least] + (4 + toMode(m).getCharacterCountBits(ver)) * 6;
					if (c < 0) continue;
					// Records the mode of the previous value. The segment stays in m when
					// continuing costs no more than switching; the first value always opens a
					// segment.
					from[i, m] = i > 0 && total[m] <= switched ? m : least;
					next[m] = System.Math.Min(i > 0 ? total[m] : none, switched) + c;
				}
				total = next;
			}
			// The cheapest final mode is chosen, then the choices are followed back to the start.
			int last = 1;
			for (int m = 2; m <= 4; m++)
			{
				if (total[m] < total[last]) last = m;
			}
			for (int i = v.Length - 1; i >= 0; i--)
			{
				modes[i] = last;
				last = from[i, last];
			}
			return modes;
		}
		private void write(BitBuffer b, int m, int[] v, int start, int length, QrVersion ver)
		{
			Mode qrMode = toMode(m);
			int countBits = qrMode.getCharacterCountBits(ver);
			b.assign(qrMode.Bits, 4);
			if (m == 1)
			{
				// Under FNC1 each '%' is counted twice, matching the doubled cost in cost().
				int count = length;
				for (int i = start; i < start + length; i++)
				{
					if (fnc1 != 0 && v[i] == '%') count++;
				}
				b.assign(count, countBits);
				AlphanumericSegmentEncoder.convert(v, start, length, b, fnc1 != 0);
			}
			else if (m == 3)
			{
				b.assign(length, countBits);
				NumericSegmentEncoder.encode(v, start, length, b);
			}
			else if (m == 4)
			{
				b.assign(length, countBits);
				KanjiSegmentEncoder.encode(v, start, length, b);
			}
			else
			{
				// Past Latin-1 (or with ECI 26) the characters are written as UTF-8 bytes.
				List<int> bytes = new List<int>();
				for (int i = start; i < start + length; i++)
				{
					if (!utf8 || v[i] < 0x80 || CodewordFilter.isFunctionCharacter(v[i]))
					{
						bytes.Add(v[i]);
						continue;
					}
					string s = ((char)v[i]).ToString();
					// A high surrogate joins its low half so the pair encodes as one four-byte
					// sequence; at the end of a segment it is encoded alone.
					if (char.IsHighSurrogate((char)v[i]) && i + 1 < start + length) s += (char)v[++i];
					foreach (byte x in Encoding.UTF8.GetBytes(s)) bytes.Add(x);
				}
				// The count is of bytes, so a UTF-8 character can add two to four.
				b.assign(bytes.Count, countBits);
				ByteSegmentEncoder.appendBytes(bytes.ToArray(), 0, bytes.Count, b, new ControlFunctionManager(), fnc1 != 0);
			}
		}
		/// <summary>Terminator, pad codewords, then the blocks' data and error correction codewords interleaved.</summary>
		private static int[] finish(BitBuffer b, QrVersion.ECBlocks blocks, int capacity)
		{
			// The terminator has up to four zero bits, fewer when capacity is already nearly
			// reached.
			b.assign(0, System.Math.Min(4, capacity * 8 - b.size()));
			// Zero bits up to the next byte boundary.
			b.assign(0, (8 - b.size() % 8) % 8);
			// XOR with 0xEC ^ 0x11 swaps the pad between 0xEC and 0x11.
			for (int pad = 0xEC; b.size() < capacity * 8; pad ^= 0xEC ^ 0x11)
			{
				b.assign(pad, 8);
			}
			int[] data = b.buildCodewords();
			// Every block has the same number of error correction codewords; the groups differ
			// only in their data counts.
			int ecCount = blocks.ECCodewordsPerBlock, offset = 0, longest = 0;
			List<int[]> list = new List<int[]>();
			foreach (QrVersion.ECB group in blocks.getECBlocks())
			{
				for (int k = 0; k < group.Count; k++)
				{
					int[] block = new int[group.DataCodewords + ecCount];
					System.Array.Copy(data, offset, block, 0, group.DataCodewords);
					offset += group.DataCodewords;
					longest = System.Math.Max(longest, group.DataCodewords);
					// Fills the last ecCount entries of the block with its Reed-Solomon codewords.
					new ReedSolomonEncoder(GenericGF.QR_CODE_FIELD_256).encode(block, ecCount);
					list.Add(block);
				}
			}
			List<int> result = new List<int>();
			// Data codewords are taken column by column. With blocks of 15, 15, 16 and 16, the
			// sixteenth column takes only the last two blocks.
			for (int i = 0; i < longest; i++)
			{
				foreach (int[] block in list)
				{
					if (i < block.Length - ecCount) result.Add(block[i]);
				}
			}
			// Error correction codewords follow, column by column, after all the data.
			for (int i = 0; i < ecCount; i++)
			{
				foreach (int[] block in list)
				{
					result.Add(block[block.Length - ecCount + i]);
				}
			}
			return result.ToArray();
		}
		/// <summary>ZXing.Net builds the matrix with each of the eight masks; the lowest penalty wins.</summary>
		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			BitArray bits = new BitArray();
			foreach (int c in codewordSeq)
			{
				// Each codeword becomes 8 bits, most significant first.
				bits.appendBits(c, 8);
			}
			int size = symbolVersion.DimensionForVersion, least = int.MaxValue;
			ByteMatrix best = null;
			for (int mask = 0; mask < 8; mask++)
			{
				ByteMatrix matrix = new ByteMatrix(size, size);
				MatrixUtil.buildMatrix(bits, ecl, symbolVersion, mask, matrix);
				int penalty = MaskUtil.applyMaskPenaltyRule1(matrix) + MaskUtil.applyMaskPenaltyRule2(matrix) + MaskUtil.applyMaskPenaltyRule3(matrix) + MaskUtil.applyMaskPenaltyRule4(matrix);
				// A strict comparison keeps the lowest mask number on ties.
				if (penalty < least)
				{
					least = penalty;
					best = matrix;
				}
			}
			bool[,] modules = new bool[size, size];
			for (int y = 0; y < size; y++)
			{
				for (int x = 0; x < size; x++)
				{
					// ByteMatrix is indexed [x, y], so it is swapped into [row, column].
					modules[y, x] = best[x, y] == 1;
				}
			}
			return toBarMatrix(modules);
		}
	}
}
