using Encoders;
using Elements;
using Filtering;
using ZXing.Common.ReedSolomon;
using ZXing.QrCode.Internal;
namespace Segments
{
	/// <summary>
	/// Micro QR Code (type 105), versions 0 to 7 = M1, M2-L, M2-M, M3-L, M3-M, M4-L, M4-M, M4-Q:
	/// SegmentEncoder's bits, padding, Reed-Solomon (ZXing.Net), placement, the best of the four
	/// masks and the format information.
	/// </summary>
	internal class MicroQREncoder : EncodingDefaults
	{
		private static int[] dataBits = { 20, 40, 32, 84, 68, 128, 112, 80 };
		private static int[] ecCodewords = { 2, 5, 6, 6, 8, 8, 10, 14 };
		private static int[] terminatorBits = { 3, 5, 5, 7, 7, 9, 9, 9 };
		/// <summary>The Micro QR masks 00 to 11 are QR masks 1, 4, 6 and 7.</summary>
		private static int[] masks = { 1, 4, 6, 7 };
		private int mode, version;
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			mode = r.dataMode;
			version = r.version;
		}
		/// <summary>Micro QR has no ECI, so data with an ECI designator (~e) is refused.</summary>
		public override int[] validate(int[] srcValSeq)
		{
			return System.Array.IndexOf(srcValSeq, CodewordFilter.ECI_MARK) >= 0 ? null : base.validate(srcValSeq);
		}
		protected override bool validate(int aCharVal)
		{
			return fits(0, aCharVal);
		}
		private static bool fits(int m, int v)
		{
			switch (m)
			{
				case 1: return AlphanumericSegmentEncoder.isAlphanumericCodeword(v);
				case 2: return ByteSegmentEncoder.isByteCodeword(v);
				case 3: return NumericSegmentEncoder.isEncodable(v);
				case 4: return KanjiSegmentEncoder.isEncodable(v);
			}
			return ByteSegmentEncoder.isByteCodeword(v) || KanjiSegmentEncoder.isEncodable(v);
		}
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			int[] v = userInput.getValidMsgValSeq(true);
			int m = mode;
			// Auto takes numeric for digits only (and M1, which has nothing else); M2 holds numeric and alphanumeric only.
			if (m == 0 && (version == 0 || System.Array.TrueForAll(v, NumericSegmentEncoder.isEncodable))) m = 3;
			int need = m == 0 && version <= 2 ? 1 : m;
			if ((version == 0 && need != 3) || (version <= 2 && (need == 2 || need == 4))) return null;
			foreach (int c in v)
			{
				if (!fits(need, c)) return null;
			}
			SegmentEncoder segments = new SegmentEncoder();
			segments.sysMode = m;
			segments.version = version;
			segments.processMessage(userInput);
			int[] bits = segments.getValues();
			int capacity = dataBits[version], used = segments.getBitCount();
			if (used - terminatorBits[version] > capacity) return null;
			// The terminator may be cut short by the end of the data bits; then 0 bits to a codeword
			// boundary and the pad codewords, a 4-bit last codeword of M1 and M3 staying 0.
			BitBuffer data = new BitBuffer();
			for (int i = 0; i < used && i < capacity; i++)
			{
				data.assign(bits[i / 8] >> (7 - i % 8), 1);
			}
			data.assign(0, System.Math.Min(capacity, (data.size() + 7) / 8 * 8) - data.size());
			for (int pad = 0xEC; data.size() + 8 <= capacity; pad ^= 0xEC ^ 0x11)
			{
				data.assign(pad, 8);
			}
			data.assign(0, capacity - data.size());
			int[] dataCodewords = data.buildCodewords();
			int[] codewords = new int[dataCodewords.Length + ecCodewords[version]];
			dataCodewords.CopyTo(codewords, 0);
			new ReedSolomonEncoder(ZXing.Common.ReedSolomon.GenericGF.QR_CODE_FIELD_256).encode(codewords, ecCodewords[version]);
			return codewords;
		}
		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			int size = 11 + 2 * System.Math.Min(3, (version + 1) / 2), dataCount = codewordSeq.Length - ecCodewords[version];
			BitBuffer stream = new BitBuffer();
			for (int i = 0; i < codewordSeq.Length; i++)
			{
				if (i == dataCount - 1 && dataBits[version] % 8 != 0) stream.assign(codewordSeq[i] >> 4, 4);
				else stream.assign(codewordSeq[i], 8);
			}
			int[] packed = stream.buildCodewords();
			bool[,] best = null;
			int bestScore = -1;
			for (int mask = 0; mask < 4; mask++)
			{
				bool[,] modules = new bool[size, size];
				int bit = 0;
				// Two-module columns from the right, up and down in turn; column 0 is the timing pattern.
				for (int right = size - 1; right > 0; right -= 2)
				{
					bool up = (size - 1 - right) / 2 % 2 == 0;
					for (int k = 0; k < size; k++)
					{
						int y = up ? size - 1 - k : k;
						for (int x = right; x > right - 2; x--)
						{
							if (x == 0 || y == 0 || (x < 9 && y < 9)) continue;
							bool dark = bit < stream.size() && ((packed[bit / 8] >> (7 - bit % 8)) & 1) != 0;
							bit++;
							modules[y, x] = dark ^ MaskUtil.getDataMaskBit(masks[mask], x, y);
						}
					}
				}
				for (int i = 0; i < size; i++)
				{
					modules[0, i] = modules[i, 0] = i % 2 == 0;
				}
				for (int y = 0; y < 7; y++)
				{
					for (int x = 0; x < 7; x++)
					{
						modules[y, x] = System.Math.Max(System.Math.Abs(x - 3), System.Math.Abs(y - 3)) != 2;
					}
				}
				int info = version << 2 | mask, format = (info << 10 | MatrixUtil.calculateBCHCode(info, 0x537)) ^ 0x4445;
				for (int i = 0; i < 8; i++)
				{
					modules[8, i + 1] = ((format >> (14 - i)) & 1) != 0;
				}
				for (int i = 0; i < 7; i++)
				{
					modules[7 - i, 8] = ((format >> (6 - i)) & 1) != 0;
				}
				// The standard's evaluation: dark modules on the right and bottom edges, the smaller
				// sum * 16 + the larger, highest wins.
				int rightEdge = 0, bottom = 0;
				for (int i = 1; i < size; i++)
				{
					if (modules[i, size - 1]) rightEdge++;
					if (modules[size - 1, i]) bottom++;
				}
				int score = System.Math.Min(rightEdge, bottom) * 16 + System.Math.Max(rightEdge, bottom);
				if (score > bestScore)
				{
					bestScore = score;
					best = modules;
				}
			}
			return toBarMatrix(best);
		}
	}
}
