/*
 * Packs a GS1 element string into 12-bit symbol characters, then turns those characters into
 * element widths for the DataBar Expanded encoders. encodeMessage first tries compressed layouts
 * for a (01) GTIN starting with 9, followed by a 310x or 320x weight and an optional date.
 * Otherwise general writes a bit string through three character-set modes and pads it to whole
 * characters. getSymbolElementWidths then adds a check character from weighted widths and lays the
 * characters and finder patterns out in pairs, using character to split each value into odd and
 * even widths.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Filtering;
using Gs1Parsing;

namespace DataBar
{
	/// <summary>
	/// GS1 DataBar Expanded (ISO/IEC 24724): the encodation of GS1 data into 12-bit symbol
	/// characters and their element widths.
	/// </summary>
	internal static class RssExpandedEncodation
	{
		private const int FNC1 = CodewordFilter.GS1_SEPARATOR;
		private const string alphaSigns = "*,-./", isoSigns = "!\"%&'()*+,-./:;<=>?_ ";
		/// <summary>
		/// character reduces each value by the largest entry not above it; tEven, oddModules and
		/// oddWidest are read at the same index.
		/// </summary>
		private static readonly int[] gSum = {0, 348, 1388, 2948, 3988};
		private static readonly int[] tEven = {4, 20, 52, 104, 204};
		private static readonly int[] oddModules = {12, 10, 8, 6, 4};
		private static readonly int[] oddWidest = {7, 5, 4, 3, 1};
		/// <summary>
		/// Five widths for each finder letter A to F, read from (letter - 'A') * 5.
		/// </summary>
		private static readonly int[] finders = {1, 8, 4, 1, 1, 3, 6, 4, 1, 1, 3, 4, 6, 1, 1, 3, 2, 8, 1, 1, 2, 6, 5, 1, 1, 2, 2, 9, 1, 1};
		/// <summary>
		/// Indexed by pair count minus 2, so it covers 2 to 11 pairs; each letter picks the finder
		/// for one pair.
		/// </summary>
		private static readonly string[] finderSequences = {"AA", "ABB", "ACBD", "AEBDC", "AEBDDF", "AEBDEFF", "AABBCCDD", "AABBCCDEE", "AABBCCDEFF", "AABBCDDEEFF"};
		/// <summary>
		/// The index of the third element's AI in this array is the 2-bit date code written in the
		/// 0111 layout.
		/// </summary>
		private static readonly string[] dateIds = {"11", "13", "15", "17"};

		internal static int[] encodeMessage(int[] values)
		{
			return encodeMessage(values, 0);
		}

		/// <summary>
		/// The data characters (without the check character) for "(AI)data..." values, or null when
		/// the data is no GS1 message or does not fit. With segments per row (stacked), a last row
		/// of one segment gets a padding character.
		/// </summary>
		internal static int[] encodeMessage(int[] values, int segments)
		{
			GS1Message message = GS1MessageParser.parseStringToGS1Message(values);
			if (message == null || message.getElements().Length == 0) return null;
			GS1Element[] e = message.getElements();
			// gtin is set only when the first AI is 01 and its content is all digits; ai is empty
			// for a one-element message.
			string ai = e.Length > 1 ? e[1].getDataId() : "", gtin = e[0].getDataId() == "01" && numeric(e[0].getContent()) ? e[0].getContent() : null;
			// Without a third element the lookup uses "11", giving 0; an unlisted third AI gives
			// -1, which rules out the compressed layouts.
			int date = Array.IndexOf(dateIds, e.Length > 2 ? e[2].getDataId() : "11");
			// The string starts with one bit, and every layout below keeps its length a multiple
			// of 12.
			StringBuilder b = new StringBuilder("0");
			if (gtin != null && gtin[0] == '9' && e.Length <= 3 && date >= 0 && (ai.StartsWith("310") || ai.StartsWith("320")) && numeric(e[1].getContent()) && (e.Length < 3 || numeric(e[2].getContent())))
			{
				int weight = int.Parse(e[1].getContent());
				if (e.Length == 2 && ai == "3103" && weight <= 32767)
				{
					// 1 + 4 + 40 + 15 = 60 bits, five characters.
					append(b.Append("0100"), gtin);
					put(b, weight, 15);
				}
				else if (e.Length == 2 && (ai == "3202" && weight <= 9999 || ai == "3203" && weight <= 22767))
				{
					append(b.Append("0101"), gtin);
					// 3203 weights are offset by 10000 so both AIs share the 15 bits: 3203 with
					// 500 is written as 10500.
					put(b, weight + (ai == "3203" ? 10000 : 0), 15);
				}
				else if (weight <= 99999)
				{
					// 2 date bits, one bit for 320x against 310x, 40 GTIN bits, 20 weight bits and
					// 16 date bits make 84 bits, seven characters.
					put(b.Append("0111"), date, 2);
					append(b.Append(ai[1] == '2' ? '1' : '0'), gtin);
					// The AI's last digit leads the weight, so 3102 with 1234 gives 201234.
					put(b, (ai[3] - '0') * 100000 + weight, 20);
					string d = e.Length > 2 ? e[2].getContent() : null;
					// Date YYMMDD is written as YY*384 + (MM-1)*32 + DD, so 240315 gives 9216 + 64
					// + 15 = 9295; no date gives 38400.
					put(b, d == null ? 38400 : int.Parse(d.Substring(0, 2)) * 384 + (int.Parse(d.Substring(2, 2)) - 1) * 32 + int.Parse(d.Substring(4)), 16);
				}
			}
			// general runs only when no compressed layout matched; if it fails, the result is
			// null.
			if (b.Length == 1 && !general(b, gtin, CodewordFilter.toGS1ValSeq(values, FNC1), segments)) return null;
			// 252 bits is 21 characters, the most accepted.
			if (b.Length > 252) return null;
			int[] chars = new int[b.Length / 12];
			for (int i = 0; i < chars.Length; i++) chars[i] = Convert.ToInt32(b.ToString(i * 12, 12), 2);
			return chars;
		}

		/// <summary>Method "1" ((01) first) or "00", then the general-purpose data, the padding and
		/// the variable length field.</summary>
		private static bool general(StringBuilder b, string gtin, int[] s, int segments)
		{
			// The two x characters reserve the variable-length field, which is filled in at the
			// end.
			b.Append(gtin != null ? "1xx" : "00xx");
			// mode 0 packs digits, 1 the alphanumeric set, 2 the wider set with lowercase and
			// isoSigns; last holds a trailing lone digit.
			int field = b.Length - 2, i = 0, mode = 0, last = -1;
			if (gtin != null)
			{
				// The first GTIN digit takes 4 bits and append writes the next twelve; i = 16
				// skips "01" and the 14 GTIN values in s.
				put(b, gtin[0] - '0', 4);
				append(b, gtin);
				i = 16;
			}
			while (i < s.Length)
			{
				int c = s[i];
				if (mode == 0)
				{
					if (i + 1 < s.Length && numeric(c) && numeric(s[i + 1]))
					{
						// Digits and FNC1 go in pairs as 11*first + second + 8, with FNC1 counting
						// 10, so "99" gives 116.
						put(b, 11 * digit(c) + digit(s[i + 1]) + 8, 7);
						i += 2;
					}
					else if (i + 1 == s.Length && c >= '0' && c <= '9')
					{
						// A lone last digit waits until the final character count decides its
						// size.
						last = c - '0';
						i++;
					}
					else
					{
						// The latch consumes nothing, so the same value is taken again in mode 1.
						b.Append("0000");
						mode = 1;
					}
				}
				else if (c == FNC1)
				{
					// FNC1 in the other modes returns to numeric.
					b.Append("01111");
					mode = 0;
					i++;
				}
				else if (mode == 1)
				{
					int n = run(s, i, false);
					// Switches back to numeric for six or more numeric values, or for four that
					// reach the end.
					if (n >= 6 || n >= 4 && i + n == s.Length)
					{
						b.Append("000");
						mode = 0;
					}
					else if (!alphanumeric(c))
					{
						b.Append("00100");
						mode = 2;
					}
					else
					{
						// Digits take 5 bits from 5, letters 6 bits from 32 and alphaSigns 6 bits
						// from 58, so '*' gives 58.
						if (c >= '0' && c <= '9') put(b, c - '0' + 5, 5);
						else put(b, c >= 'A' && c <= 'Z' ? c - 'A' + 32 : 58 + alphaSigns.IndexOf((char)c), 6);
						i++;
					}
				}
				else
				{
					bool noIso = true;
					// Scans up to ten values ahead for anything outside the alphanumeric set.
					for (int k = i; k < i + 10 && k < s.Length; k++) noIso &= alphanumeric(s[k]);
					if (noIso && run(s, i, false) >= 4)
					{
						b.Append("000");
						mode = 0;
					}
					else if (noIso && run(s, i, true) >= 5)
					{
						b.Append("00100");
						mode = 1;
					}
					else
					{
						// Uppercase starts at 64 and lowercase at 90 in 7 bits, isoSigns start at
						// 232 in 8 bits; any other value fails the encoding.
						if (c >= '0' && c <= '9') put(b, c - '0' + 5, 5);
						else if (c >= 'A' && c <= 'Z') put(b, c - 'A' + 64, 7);
						else if (c >= 'a' && c <= 'z') put(b, c - 'a' + 90, 7);
						else if (isoSigns.IndexOf((char)c) >= 0) put(b, 232 + isoSigns.IndexOf((char)c), 8);
						else return false;
						i++;
					}
				}
			}
			int size = characters(b.Length, segments);
			if (last >= 0)
			{
				int left = size * 12 - b.Length;
				// With 4 to 6 bits left in the last character the digit goes as digit+1 in 4 bits;
				// otherwise it goes as the pair of the digit and FNC1, so 7 gives 95.
				if (left >= 4 && left <= 6) put(b, last + 1, 4);
				else put(b, 11 * last + 18, 7);
				// The 7-bit form can spill into a further character.
				size = characters(b.Length, segments);
			}
			// After numeric mode the padding begins with 0000; the rest repeats 00100 and is cut
			// to fill size characters.
			string pad = (mode == 0 ? "0000" : "") + "001000010000100001000010000100001000010000100";
			b.Append(pad, 0, size * 12 - b.Length);
			// The first field bit is 1 for an even character count, the second for more than 13.
			b[field] = size % 2 == 0 ? '1' : '0';
			b[field + 1] = size > 13 ? '1' : '0';
			return true;
		}

		/// <summary>Data characters for the bits: at least 3, and no single segment in a last row.</summary>
		private static int characters(int bits, int segments)
		{
			// Rounds up to whole 12-bit characters, never fewer than three.
			int n = Math.Max((bits + 11) / 12, 3);
			// The check character adds one; if that would leave one segment on the last row, one
			// more is added, so 4 characters with 4 segments give 5.
			return segments > 0 && (n + 1) % segments == 1 ? n + 1 : n;
		}

		private static bool numeric(int c)
		{
			// FNC1 counts as numeric so it can pair with a digit.
			return c >= '0' && c <= '9' || c == FNC1;
		}

		private static bool numeric(string s)
		{
			foreach (char c in s) if (c < '0' || c > '9') return false;
			return true;
		}

		private static bool alphanumeric(int c)
		{
			return numeric(c) || c >= 'A' && c <= 'Z' || alphaSigns.IndexOf((char)c) >= 0;
		}

		private static int digit(int c)
		{
			return c == FNC1 ? 10 : c - '0';
		}

		private static int run(int[] s, int i, bool alpha)
		{
			int n = 0;
			while (i + n < s.Length && (alpha ? alphanumeric(s[i + n]) : numeric(s[i + n]))) n++;
			return n;
		}

		private static void put(StringBuilder b, int v, int bits)
		{
			b.Append(Convert.ToString(v, 2).PadLeft(bits, '0'));
		}

		/// <summary>GTIN digits 2 to 13 in four groups of three.</summary>
		private static void append(StringBuilder b, string gtin)
		{
			// GTIN digits at index 1 to 12, each group of three in 10 bits.
			for (int i = 1; i < 13; i += 3) put(b, int.Parse(gtin.Substring(i, 3)), 10);
		}

		/// <summary>
		/// The widths between the guards: the check character and the data characters in pairs
		/// around their finder patterns; right characters and every second finder reversed.
		/// </summary>
		internal static int[] getSymbolElementWidths(int[] codewords)
		{
			// The check character joins the data, so n counts all characters, and pairs rounds up.
			int n = codewords.Length + 1, pairs = (n + 1) / 2, sum = 0;
			string sequence = finderSequences[pairs - 2];
			int[][] c = new int[n][];
			for (int k = 1; k < n; k++)
			{
				c[k] = character(codewords[k - 1]);
				// The weight row comes from the pair's finder letter, whether the pair index is
				// odd, and whether the character is the right one in its pair: k = 2 with finder A
				// gives row 1.
				int row = 4 * (sequence[k / 2] - 'A') + 2 * (k / 2 % 2) + k % 2 - 1;
				for (int j = 0; j < 8; j++) sum += c[k][j] * DataBarWidths.weight(3, 8 * row + j, 211);
			}
			// The check value is 211 * (n - 4) plus the weighted sum modulo 211, so four
			// characters use the sum alone.
			c[0] = character(211 * (n - 4) + sum % 211);
			List<int> w = new List<int>();
			for (int k = 0; k < n; k++)
			{
				// Right characters are reversed, and a finder follows each left character,
				// reversed in odd-numbered pairs; a pair is 21 widths and a last lone character
				// 13.
				if (k % 2 == 1) Array.Reverse(c[k]);
				w.AddRange(c[k]);
				if (k % 2 == 1) continue;
				for (int j = 0; j < 5; j++) w.Add(finders[(sequence[k / 2] - 'A') * 5 + (k / 2 % 2 == 0 ? j : 4 - j)]);
			}
			return w.ToArray();
		}

		private static int[] character(int v)
		{
			int g = 0;
			while (g < 4 && v >= gSum[g + 1]) g++;
			v -= gSum[g];
			// The odd part v / tEven[g] spreads over oddModules[g] modules and the even part v %
			// tEven[g] over the rest of 17, four widths each, interleaved into eight.
			return DataBarWidths.interleave(DataBarWidths.widths(v / tEven[g], oddModules[g], 4, oddWidest[g], false), DataBarWidths.widths(v % tEven[g], 17 - oddModules[g], 4, 9 - oddWidest[g], true));
		}
	}
}
