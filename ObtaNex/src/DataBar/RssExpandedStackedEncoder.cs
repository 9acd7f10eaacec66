/*
 * Draws GS1 DataBar Expanded as rows of segment pairs. configure sets the pairs per row from the
 * renderer, and convertCodeword passes twice that as the segment count to RssExpandedEncodation.
 * encodeCodewordsToBarMatrix cuts the widths into rows of 21 per pair, paints each row with guards
 * and adds separator rows between them. Validation and readable text go to a plain
 * RssExpandedEncoder.
 */
using System;
using System.Collections.Generic;
using BarcodeDefinitions;
using Filtering;

namespace DataBar
{
	/// <summary>
	/// GS1 DataBar Expanded Stacked: the Expanded segments (data as RssExpandedEncoder)
	/// SegmentWidth to a row, with three separator rows between the rows; even rows run right to
	/// left when the rows hold an even number of segment pairs.
	/// </summary>
	internal class RssExpandedStackedEncoder : Encoders.EncodingDefaults
	{
		private readonly RssExpandedEncoder single = new RssExpandedEncoder();
		/// <summary>
		/// Pairs per row; configure sets it, and both convertCodeword and drawing read it.
		/// </summary>
		private int pairs = 1;

		public RssExpandedStackedEncoder()
		{
			barcodeType = BarcodeConstants.RSSEXPANDEDSTACKED;
		}

		internal override void configure(global::Rendering.BarcodeRenderer r)
		{
			// segmentWidth 4 gives 2 pairs; anything below 2 still gives 1.
			pairs = Math.Max(1, r.segmentWidth / 2);
		}

		protected override bool validate(int aCharVal)
		{
			return aCharVal >= 0 && aCharVal <= 127;
		}

		public override int[] validate(int[] srcValSeq)
		{
			return single.validate(srcValSeq);
		}

		public override int[] convertCodeword(CodewordFilter userInput)
		{
			// The segment count lets the encodation add a character rather than leave one segment
			// alone on the last row.
			return RssExpandedEncodation.encodeMessage(userInput.getValidMsgValSeq(true), 2 * pairs);
		}

		public override Elements.BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			int[] w = RssExpandedEncodation.getSymbolElementWidths(codewordSeq);
			// Each pair is 21 widths, with a shorter last pair, so 4 pairs (84 widths) at 2 per
			// row give 2 rows.
			int rows = ((w.Length + 20) / 21 + pairs - 1) / pairs, width = 0;
			List<Elements.BarElement[]> result = new List<Elements.BarElement[]>();
			bool[] last = null;
			for (int r = 0; r < rows; r++)
			{
				int first = r * pairs * 21, count = Math.Min(w.Length - first, pairs * 21);
				// odd marks the first, third and later alternate rows; other rows read right to
				// left unless the pairs per row are odd or the last row is short by an odd number
				// of pairs.
				bool odd = r % 2 == 0, ltr = odd || pairs % 2 == 1 || r == rows - 1 && (pairs - (count + 20) / 21) % 2 == 1;
				// A left-to-right even row with an even pair count gets a 2-module leading guard,
				// and its separator starts one module later.
				bool shifted = ltr && !odd && pairs % 2 == 0;
				int[] e = new int[count + 4];
				bool[] inFinder = new bool[count + 4];
				e[0] = shifted ? 2 : 1;
				e[1] = e[count + 2] = e[count + 3] = 1;
				for (int j = 0; j < count; j++)
				{
					int k = first + (ltr ? j : count - 1 - j);
					e[j + 2] = w[k];
					// Widths 8 to 12 of each 21 are the finder.
					inFinder[j + 2] = k % 21 >= 8 && k % 21 < 13;
				}
				List<int> finders = new List<int>();
				int size = 0;
				for (int j = 0; j < e.Length; j++)
				{
					// finders records each finder's first module; inFinder[0] is never set, so j -
					// 1 is not read at 0.
					if (inFinder[j] && !inFinder[j - 1]) finders.Add(size);
					size += e[j];
				}
				bool[] m = new bool[size];
				DataBarWidths.paint(m, 0, e, 0, e.Length, !odd && !shifted);
				// The first row's module count fixes the width of every separator row.
				if (r == 0) width = size;
				else
				{
					bool[] middle = new bool[width];
					// Alternating dark modules between two rows.
					for (int j = 5; j < 49 * pairs; j += 2) middle[j] = true;
					result.Add(DataBarWidths.toRow(middle, 1f / 34));
					result.Add(DataBarWidths.toRow(separator(m, finders, ltr, shifted ? 5 : 4, width), 1f / 34));
				}
				result.Add(DataBarWidths.toRow(m, 1));
				if (r < rows - 1) result.Add(DataBarWidths.toRow(separator(m, finders, ltr, 4, width), 1f / 34));
			}
			return result.ToArray();
		}

		/// <summary>The complement of the row, light where a finder's light modules would make
		/// two dark modules meet.</summary>
		private static bool[] separator(bool[] row, List<int> finders, bool ltr, int start, int width)
		{
			bool[] s = new bool[width];
			// Complement of the row, leaving the first start modules and the last four light.
			for (int j = start; j < row.Length - 4; j++) s[j] = !row[j];
			foreach (int k in finders)
			{
				for (int i = 0; i < 15; i++)
				{
					int j = ltr ? k + i : k + 14 - i, n = ltr ? j - 1 : j + 1;
					// Walking each finder's 15 modules in reading direction, a light module after
					// a light row module whose separator module is dark stays light, so dark
					// separator modules alternate there.
					if (!row[n] && !row[j] && s[n]) s[j] = false;
				}
			}
			return s;
		}

		public override Elements.TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			// The settings go to the shared single encoder before it builds the text.
			single.showCheckSumChar = showCheckSumChar;
			single.textMargin = textMargin;
			return single.convertToHRI(msgSeqVal, hasChecksum);
		}
	}
}
