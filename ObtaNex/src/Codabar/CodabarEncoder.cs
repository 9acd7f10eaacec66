/*
 * Converts a sequence of character codes into Codabar bar elements and a caption. translate places
 * the data between a start character and a stop character, both 'A' unless changed with
 * setStartChar or setStopChar. For each character it finds the character's position in
 * characterSet and uses that position to pick a seven-element width pattern from patterns.
 * appendPattern writes those widths into a BarElement array that translate allocates beforehand.
 * No check character is added, and convertToHRI builds its text from only the values that validate
 * accepts.
 */
using Encoders;
using Elements;
using Filtering;
using BarcodeDefinitions;
namespace Codabar
{
	internal class CodabarEncoder : EncodingDefaults
	{
		/// <summary>
		/// Widths are in modules: narrow elements span one and wide elements two. The first twelve
		/// rows of patterns have two wide elements (9 modules), and the last eight have three (10
		/// modules).
		/// </summary>
		private static int narrowBar = 1;
		private static int narrowSpace = 1;
		private static int wideBar = 2;
		private static int wideSpace = 2;
		private static int elementsPerCharacter = 7;
		/// <summary>
		/// A character's position here is its row in patterns, so the two 20-entry arrays must stay
		/// aligned entry for entry.
		/// </summary>
		private static char[] characterSet = new char[] {'0', '1', '2', '3', '4', '5', '6', '7', '8', '9', '-', '$', ':', '/', '.', '+', 'A', 'B', 'C', 'D'};
		private static int[][] patterns = new int[][]
		{
			new int[] {narrowBar, narrowSpace, narrowBar, narrowSpace, narrowBar, wideSpace, wideBar},
			new int[] {narrowBar, narrowSpace, narrowBar, narrowSpace, wideBar, wideSpace, narrowBar},
			new int[] {narrowBar, narrowSpace, narrowBar, wideSpace, narrowBar, narrowSpace, wideBar},
			new int[] {wideBar, wideSpace, narrowBar, narrowSpace, narrowBar, narrowSpace, narrowBar},
			new int[] {narrowBar, narrowSpace, wideBar, narrowSpace, narrowBar, wideSpace, narrowBar},
			new int[] {wideBar, narrowSpace, narrowBar, narrowSpace, narrowBar, wideSpace, narrowBar},
			new int[] {narrowBar, wideSpace, narrowBar, narrowSpace, narrowBar, narrowSpace, wideBar},
			new int[] {narrowBar, wideSpace, narrowBar, narrowSpace, wideBar, narrowSpace, narrowBar},
			new int[] {narrowBar, wideSpace, wideBar, narrowSpace, narrowBar, narrowSpace, narrowBar},
			new int[] {wideBar, narrowSpace, narrowBar, wideSpace, narrowBar, narrowSpace, narrowBar},
			new int[] {narrowBar, narrowSpace, narrowBar, wideSpace, wideBar, narrowSpace, narrowBar},
			new int[] {narrowBar, narrowSpace, wideBar, wideSpace, narrowBar, narrowSpace, narrowBar},
			new int[] {wideBar, narrowSpace, narrowBar, narrowSpace, wideBar, narrowSpace, wideBar},
			new int[] {wideBar, narrowSpace, wideBar, narrowSpace, narrowBar, narrowSpace, wideBar},
			new int[] {wideBar, narrowSpace, wideBar, narrowSpace, wideBar, narrowSpace, narrowBar},
			new int[] {narrowBar, narrowSpace, wideBar, narrowSpace, wideBar, narrowSpace, wideBar},
			new int[] {narrowBar, narrowSpace, wideBar, wideSpace, narrowBar, wideSpace, narrowBar},
			new int[] {narrowBar, wideSpace, narrowBar, wideSpace, narrowBar, narrowSpace, wideBar},
			new int[] {narrowBar, narrowSpace, narrowBar, wideSpace, narrowBar, wideSpace, wideBar},
			new int[] {narrowBar, narrowSpace, narrowBar, wideSpace, wideBar, wideSpace, narrowBar}
		};
		/// <summary>
		/// Start and stop change only through setStartChar and setStopChar, which accept just 'A'
		/// to 'D'.
		/// </summary>
		private char startCharacter = 'A';
		private char stopCharacter = 'A';
		public CodabarEncoder()
		{
			this.barcodeType = BarcodeConstants.CODABAR;
			this.dataEncoding = EncodingDefaults.ha;
			this.textEncoding = EncodingDefaults.hb;
			this.checkEncoding = EncodingDefaults.hb;
			this.supplementEncoding = EncodingDefaults.hb;
			this.hx = 2;
			this.numberSystem = 0;
		}
		/// <summary>
		/// Accepts only digits and - $ : / . +. The letters A to D are rejected, which keeps start
		/// and stop letters out of the caption built by convertToHRI.
		/// </summary>
		protected override bool validate(int aCharVal)
		{
			if (aCharVal >= 48 && aCharVal <= 57)
			{
				return true;
			}
			return aCharVal == 45 || aCharVal == 36 || aCharVal == 58 || aCharVal == 47 || aCharVal == 46 || aCharVal == 43;
		}
		public sealed override int[] validate(int[] srcValSeq)
		{
			return CodewordFilter.filterFunctionCharacter(srcValSeq);
		}
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			return userInput.getValidMsgValSeq(true);
		}
		/// <summary>
		/// No check character is appended; the sequence comes back as given.
		/// </summary>
		public sealed override int[] appendCheckSum(int[] codewordSeq)
		{
			return codewordSeq;
		}
		/// <summary>
		/// Writes the start character, then the data, then the stop character, seven elements each.
		/// For data "12" the array holds (2 + 2) * 7 = 28 elements: 0–6 for start 'A', 7–13 for
		/// '1', 14–20 for '2' and 21–27 for the stop. A codeword not found in characterSet is
		/// skipped rather than written.
		/// </summary>
		public sealed override BarElement[] translate(int[] codewordSeq)
		{
			// Each slot needs an object first, because appendPattern only sets properties on
			// existing elements.
			BarElement[] bars = new BarElement[this.getBarCount(codewordSeq)];
			for (int i = 0; i < bars.Length; i++)
			{
				bars[i] = new BarElement();
			}
			int offset = 0;
			offset = this.appendPattern(bars, offset, CodabarEncoder.patterns[this.indexOfCharacter(this.startCharacter)], false);
			for (int j = 0; j < codewordSeq.Length; j++)
			{
				int index = this.indexOfCharacter(codewordSeq[j]);
				if (index >= 0)
				{
					offset = this.appendPattern(bars, offset, CodabarEncoder.patterns[index], false);
				}
			}
			// isLast is true here, so the final element gets no interval flag; the returned offset
			// is not needed.
			this.appendPattern(bars, offset, CodabarEncoder.patterns[this.indexOfCharacter(this.stopCharacter)], true);
			return bars;
		}
		/// <summary>
		/// Returns null; this encoder builds only the single row that translate produces.
		/// </summary>
		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			return null;
		}
		private int indexOfCharacter(int value)
		{
			for (int i = 0; i < CodabarEncoder.characterSet.Length; i++)
			{
				if (value == CodabarEncoder.characterSet[i])
				{
					return i;
				}
			}
			return -1;
		}
		private int getBarCount(int[] codewords)
		{
			return (codewords.Length + 2) * CodabarEncoder.elementsPerCharacter;
		}
		/// <summary>
		/// Writes one pattern starting at offset and returns the next free index. Even positions
		/// get type 0 and odd positions type 1, following the bar, space, bar order of each row.
		/// The last element of a pattern gets setInterval(true) unless isLast is set.
		/// </summary>
		private int appendPattern(BarElement[] bars, int offset, int[] pattern, bool isLast)
		{
			int position = offset;
			for (int k = 0; k < pattern.Length; k++)
			{
				if (k % 2 == 0)
				{
					bars[position].setType(0);
				}
				else
				{
					bars[position].setType(1);
				}
				bars[position].setModuleWidth(pattern[k]);
				bars[position].setInterval(k == pattern.Length - 1 && !isLast);
				position++;
			}
			return position;
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			TextPlacement[] text = new TextPlacement[1];
			text[0] = new TextPlacement();
			text[0].textStr = Conversion.CodewordConverter.convertToString(this.filterValidCharacters(msgSeqVal));
			text[0].distanceY = this.textMargin;
			return text;
		}
		/// <summary>
		/// First pass counts accepted values to size the result; the second copies them in order.
		/// For the codes of "A12$B" the result holds "12$".
		/// </summary>
		private int[] filterValidCharacters(int[] values)
		{
			int count = 0;
			for (int i = 0; i < values.Length; i++)
			{
				if (this.validate(values[i]))
				{
					count++;
				}
			}
			int[] kept = new int[count];
			count = 0;
			for (int j = 0; j < values.Length; j++)
			{
				if (this.validate(values[j]))
				{
					kept[count++] = values[j];
				}
			}
			return kept;
		}
		/// <summary>
		/// Anything outside 'A' to 'D', lowercase included, falls back to 'A' instead of being
		/// rejected.
		/// </summary>
		public void setStartChar(char startChar)
		{
			if (startChar >= 'A' && startChar <= 'D')
			{
				this.startCharacter = startChar;
				return;
			}
			this.startCharacter = 'A';
		}
		public void setStopChar(char stopChar)
		{
			if (stopChar >= 'A' && stopChar <= 'D')
			{
				this.stopCharacter = stopChar;
				return;
			}
			this.stopCharacter = 'A';
		}
	}
}
