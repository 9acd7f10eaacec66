using System;
using Elements;
using Filtering;
using Conversion;
using BarcodeDefinitions;
namespace EanUpc
{
	/// <summary>
	/// EAN/UPC base: one element per module, the 3-1 weighted check digit, and the 2 or 5-digit
	/// add-on that follows the separator, drawn SupplementSpace to the right at SupplementHeight.
	/// </summary>
	internal class EanUpcBaseEncoder : Encoders.EncodingDefaults
	{
		/// <summary>Modules (1 = bar) of the side and centre guards.</summary>
		internal static int[] sideGuard = {1, 0, 1}, centreGuard = {0, 1, 0, 1, 0};
		/// <summary>oddCodes: the L (odd) digit codes; evenCodes: the G (even) codes, which read backwards are the R codes.</summary>
		internal static int[][] oddCodes = new int[10][], evenCodes = new int[10][];
		internal static int digitModules = 7;
		/// <summary>Even-parity digits (bit 5 = first) of UPC-E number system 0 by check digit.</summary>
		protected static int[] upceParity = {56, 52, 50, 49, 44, 38, 35, 42, 41, 37};
		/// <summary>Data length, add-on length (0, 2 or 5) and the prefix that validate puts in front.</summary>
		protected int dataLength, supLength;
		protected string prefix = "";
		protected string supplement;
		protected float supHeight = 0.8f, supSpace = 15;
		private int supStart;
		static EanUpcBaseEncoder()
		{
			int[] l = {0x0D, 0x19, 0x13, 0x3D, 0x23, 0x31, 0x2F, 0x3B, 0x37, 0x0B};
			for (int d = 0; d < 10; d++)
			{
				oddCodes[d] = new int[digitModules];
				evenCodes[d] = new int[digitModules];
				for (int k = 0; k < digitModules; k++)
				{
					oddCodes[d][k] = l[d] >> (digitModules - 1 - k) & 1;
					evenCodes[d][digitModules - 1 - k] = 1 - oddCodes[d][k];
				}
			}
		}
		protected EanUpcBaseEncoder() { }
		protected EanUpcBaseEncoder(int type, int length, int sup, string prefix)
		{
			this.barcodeType = type;
			this.dataBarHeight = 0.932653f;
			this.dataLength = length;
			this.supLength = sup;
			this.hasSupplement = sup > 0;
			this.prefix = prefix;
		}
		protected override bool validate(int aCharVal)
		{
			return aCharVal >= 48 && aCharVal <= 57;
		}
		public override int[] validate(int[] srcValSeq)
		{
			return this.withPrefix(srcValSeq);
		}
		/// <summary>The prefix and dataLength values, then the separator and supLength digits when supLength is set; else null.</summary>
		protected int[] withPrefix(int[] srcValSeq)
		{
			int sep = this.supLength == 2 ? CodewordFilter.SUPPLEMENT_2 : CodewordFilter.SUPPLEMENT_5;
			int[] v = CodewordFilter.filterFunctionCharacter(srcValSeq, this.supLength > 0 ? sep : -1);
			if (v.Length != this.dataLength + (this.supLength > 0 ? this.supLength + 1 : 0) || (this.supLength > 0 && v[this.dataLength] != sep))
			{
				return null;
			}
			int[] result = new int[this.prefix.Length + v.Length];
			for (int i = 0; i < this.prefix.Length; i++)
			{
				result[i] = this.prefix[i];
			}
			v.CopyTo(result, this.prefix.Length);
			return result;
		}
		internal override void configure(Rendering.BarcodeRenderer r)
		{
			// The check digit is part of every EAN/UPC symbol.
			r.addCheckSum = true;
			this.supHeight = r.supHeight;
			this.supSpace = r.toPixel(r.supSpace) / r.toPixel(r.barWidth);
		}
		public override int[] convertCodeword(CodewordFilter userInput)
		{
			return this.mainPart(userInput.getValidMsgValSeq(true));
		}
		/// <summary>The values before the add-on separator; the add-on digits go to supplement.</summary>
		protected int[] mainPart(int[] values)
		{
			int k = Array.FindIndex(values, v => v == CodewordFilter.SUPPLEMENT_2 || v == CodewordFilter.SUPPLEMENT_5);
			if (k < 0)
			{
				return values;
			}
			this.supplement = CodewordConverter.convertToString(values).Substring(k);
			int[] main = new int[k];
			Array.Copy(values, main, k);
			return main;
		}
		public override int[] appendCheckSum(int[] codewordSeq)
		{
			return CodewordConverter.appendMod10(codewordSeq);
		}
		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			BarElement[] bars = this.withSupplement(codewordSeq);
			return bars == null ? null : new BarElement[][] { bars };
		}
		/// <summary>The bars of translate, then the gap and the add-on when there is one.</summary>
		protected BarElement[] withSupplement(int[] codewordSeq)
		{
			BarElement[] main = this.translate(codewordSeq);
			if (main == null || this.supplement == null)
			{
				return main;
			}
			BarElement[] sup = this.supplement.Length == 2 ? this.addOn2(this.supplement) : this.addOn5(this.supplement);
			BarElement[] bars = elements(main.Length + 1 + sup.Length);
			main.CopyTo(bars, 0);
			bars[main.Length].setType(1);
			bars[main.Length].setModuleWidth(this.supSpace);
			sup.CopyTo(bars, main.Length + 1);
			this.supStart = main.Length + 1;
			return bars;
		}
		/// <summary>The add-on digits above the add-on bars.</summary>
		protected TextPlacement[] withSupplementText(TextPlacement[] text)
		{
			if (this.supplement == null)
			{
				return text;
			}
			TextPlacement t = this.place(this.supplement, this.supStart, this.supStart + 9 * this.supplement.Length + 2, 0);
			t.above = true;
			Array.Resize(ref text, text.Length + 1);
			text[text.Length - 1] = t;
			return text;
		}
		protected TextPlacement place(string s, int start, int stop, float dx)
		{
			TextPlacement t = new TextPlacement();
			t.textStr = s;
			t.startBarId = start;
			t.stopBarId = stop;
			t.distanceX = dx;
			t.distanceY = this.textMargin;
			return t;
		}
		protected static BarElement[] elements(int count)
		{
			BarElement[] array = new BarElement[count];
			for (int i = 0; i < count; i++)
			{
				array[i] = new BarElement();
			}
			return array;
		}
		/// <summary>Writes the modules of pattern from offset, read backwards when right is set; returns the next offset.</summary>
		protected int putPattern(BarElement[] bars, int offset, int[] pattern, bool last, bool right)
		{
			for (int k = 0; k < pattern.Length; k++)
			{
				bars[offset + k].setType(1 - pattern[right ? pattern.Length - 1 - k : k]);
			}
			return offset + pattern.Length;
		}
		/// <summary>Sets the height (what = 3) or the top (what = 4) of the elements from to to.</summary>
		protected void setHeightOrTop(BarElement[] bars, int from, int to, int what, float value)
		{
			for (int k = from; k < to; k++)
			{
				if (what == 3)
				{
					bars[k].setHeight(value);
				}
				else if (what == 4)
				{
					bars[k].setTop(value);
				}
			}
		}
		/// <summary>The 2-digit add-on of the last two digits of s; parity by their value mod 4.</summary>
		protected BarElement[] addOn2(string s)
		{
			s = s.Substring(s.Length - 2);
			return this.addOn(s, int.Parse(s) % 4);
		}
		/// <summary>The 5-digit add-on of the last five digits of s; parity by its 3-9 weighted check.</summary>
		protected BarElement[] addOn5(string s)
		{
			s = s.Substring(s.Length - 5);
			int sum = 0;
			for (int i = 0; i < 5; i++)
			{
				sum += (s[i] - 48) * (i % 2 == 0 ? 3 : 9);
			}
			return this.addOn(s, upceParity[sum % 10] & 31);
		}
		/// <summary>Guard 1011, then the digits split by 01, G code where the mask bit (first digit highest) is set.</summary>
		private BarElement[] addOn(string s, int mask)
		{
			int n = s.Length;
			BarElement[] bars = elements(9 * n + 2);
			int k = this.putPattern(bars, 0, new int[] {1, 0, 1, 1}, false, false);
			for (int i = 0; i < n; i++)
			{
				if (i > 0)
				{
					k = this.putPattern(bars, k, new int[] {0, 1}, false, false);
				}
				k = this.putPattern(bars, k, (mask >> (n - 1 - i) & 1) == 1 ? evenCodes[s[i] - 48] : oddCodes[s[i] - 48], false, false);
			}
			this.setHeightOrTop(bars, 0, k, 3, this.supHeight);
			this.setHeightOrTop(bars, 0, k, 4, 1 - this.supHeight);
			return bars;
		}
	}

	internal class Ean8AddOn2Encoder : Ean8Encoder
	{
		public Ean8AddOn2Encoder()
		{
			this.barcodeType = BarcodeConstants.EAN8_2;
			this.hasSupplement = true;
			this.dataLength = 7;
			this.supLength = 2;
		}
		public override int[] validate(int[] srcValSeq)
		{
			return this.withPrefix(srcValSeq);
		}
	}
}
