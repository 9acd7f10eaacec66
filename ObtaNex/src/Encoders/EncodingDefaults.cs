using Elements;
using Filtering;

namespace Encoders
{
	/// <summary>
	/// The base of every encoder. Rendering.BarcodeRenderer runs validate, convertCodeword,
	/// appendCheckSum (when AddChecksum is on), encodeCodewordsToBarMatrix or else translate, and
	/// convertToHRI.
	/// </summary>
	internal abstract class EncodingDefaults
	{
		/// <summary>Kinds of encoding kept in dataEncoding to supplementEncoding.</summary>
		public static int ha = 0;
		public static int hb = 1;
		public static int hc = 2;
		/// <summary>Symbology type (BarcodeConstants).</summary>
		public int barcodeType;
		/// <summary>Linkage flag of the linear part of a composite symbol.</summary>
		public bool linkage;
		/// <summary>Height of the data bars against the guard bars.</summary>
		public float dataBarHeight = 1f;
		/// <summary>The data carries a supplement after its separator.</summary>
		public bool hasSupplement;
		/// <summary>The text shows the check characters.</summary>
		public bool showCheckSumChar = true;
		/// <summary>Distance from the bars to the text.</summary>
		public float textMargin;
		/// <summary>Encodings of the data, text, check and supplement characters, an
		/// encoder-specific number, and the UPC-E number system.</summary>
		public int dataEncoding, textEncoding, checkEncoding, supplementEncoding, hx, numberSystem;

		protected virtual bool validate(int aCharVal)
		{
			return true;
		}

		/// <summary>The values to encode, or null when the data can't be encoded.</summary>
		public virtual int[] validate(int[] srcValSeq)
		{
			return CodewordFilter.filterFunctionCharacter(srcValSeq);
		}

		public virtual int[] convertCodeword(CodewordFilter userInput)
		{
			return userInput.getValidMsgValSeq(true);
		}

		public virtual int[] appendCheckSum(int[] codewordSeq)
		{
			return codewordSeq;
		}

		public virtual BarElement[] translate(int[] codewordSeq)
		{
			return null;
		}

		public virtual BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			return null;
		}

		public virtual TextPlacement[] convertToHRI(int[] msgSeqVal, bool hasChecksum)
		{
			TextPlacement[] array = new TextPlacement[1];
			array[0] = new TextPlacement();
			array[0].textStr = Conversion.CodewordConverter.convertToString(msgSeqVal);
			array[0].distanceY = this.textMargin;
			return array;
		}

		/// <summary>Reads the renderer's settings this encoder needs before it runs.</summary>
		internal virtual void configure(Rendering.BarcodeRenderer renderer)
		{
		}

		/// <summary>Each value that is not a function value passes validate(int).</summary>
		internal bool validateCharacters(int[] values)
		{
			foreach (int v in values)
			{
				if (!CodewordFilter.isFunctionCharacter(v) && !this.validate(v)) return false;
			}
			return true;
		}

		/// <summary>One row of one-module elements per matrix row, dark modules as bars.</summary>
		protected static BarElement[][] toBarMatrix(bool[,] modules)
		{
			int rows = modules.GetLength(0), cols = modules.GetLength(1);
			BarElement[][] matrix = new BarElement[rows][];
			for (int y = 0; y < rows; y++)
			{
				matrix[y] = new BarElement[cols];
				for (int x = 0; x < cols; x++)
				{
					matrix[y][x] = new BarElement();
					matrix[y][x].setType(modules[y, x] ? 0 : 1);
				}
			}
			return matrix;
		}
	}
}
