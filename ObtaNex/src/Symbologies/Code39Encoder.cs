/*
 * Encodes Code 39. configure copies the renderer's flag for showing start/stop in the text, and
 * validate accepts only the first 43 characters of the set. convertCodeword passes the filtered
 * values through toCode39, which returns them unchanged here and is overridden by the extended
 * subclass. addBars puts each character's nine-element pattern between two start/stop patterns.
 */
using System.Collections.Generic;
using Elements;
using Filtering;
using Conversion;
namespace Symbologies
{
	/// <summary>Code 39: nine elements per character, three of them wide, with a mod 43 check character.</summary>
	internal class Code39Encoder : LinearSymbolEncoder
	{
		protected const string characters = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*";
		/// <summary>Wide elements of each character, highest bit first.</summary>
		private static int[] patterns =
		{
			0x034, 0x121, 0x061, 0x160, 0x031, 0x130, 0x070, 0x025, 0x124, 0x064,
			0x109, 0x049, 0x148, 0x019, 0x118, 0x058, 0x00D, 0x10C, 0x04C, 0x01C,
			0x103, 0x043, 0x142, 0x013, 0x112, 0x052, 0x007, 0x106, 0x046, 0x016,
			0x181, 0x0C1, 0x1C0, 0x091, 0x190, 0x0D0, 0x085, 0x184, 0x0C4, 0x0A8,
			0x0A2, 0x08A, 0x02A, 0x094
		};
		private bool startStopInText;
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			base.configure(r);
			this.startStopInText = r.showStartStopInText;
		}
		protected override bool validate(int aCharVal)
		{
			int k = characters.IndexOf((char)aCharVal);
			// Index 43 is '*', which is used only as the start/stop pattern, so k < 43 refuses it
			// inside the data.
			return k >= 0 && k < 43;
		}
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			return this.toCode39(userInput.getValidMsgValSeq(false));
		}
		protected virtual int[] toCode39(int[] values)
		{
			return values;
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return withCheck(codewordSeq, characters, 1, 43);
		}
		protected override void addBars(List<BarElement> bars, int[] codewordSeq)
		{
			this.add(bars, patterns[43], 9, true);
			foreach (int c in codewordSeq)
			{
				this.add(bars, patterns[characters.IndexOf((char)c)], 9, true);
			}
			this.add(bars, patterns[43], 9, false);
		}
		public override TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			string s = CodewordConverter.convertToString(msgSeqVal);
			if (hasChecksum && this.showCheckSumChar)
			{
				// The check is summed over the converted characters, so for the extended subclass
				// it matches what was drawn rather than the raw ASCII values.
				int[] c = this.appendCheckSum(this.toCode39(msgSeqVal));
				s += (char)c[c.Length - 1];
			}
			return this.text(this.startStopInText ? "*" + s + "*" : s);
		}
	}
}
