using System;
using System.Reflection;
using System.Text;
using Encoders;
using Elements;
using BarcodeDefinitions;
using Filtering;
using ZXing;
using ZXing.Datamatrix.Encoder;

namespace DataMatrixEncoding
{
	/// <summary>
	/// Data Matrix ECC 200 (type 102). The structured-append, FNC1, reader-programming and macro
	/// codewords go first; ZXing.Net's encoders then encode the data from the DataMode set, and its
	/// ErrorCorrection and DefaultPlacement add Reed-Solomon and place the modules.
	/// </summary>
	internal class DataMatrixEncoder : EncodingDefaults
	{
		private const BindingFlags any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;
		private static readonly Assembly zxing = typeof(SymbolInfo).Assembly;
		/// <summary>Rows and columns of each DataMatrixFormatMode.</summary>
		private static readonly int[] sizes = { 10, 12, 14, 16, 18, 20, 22, 24, 26, 32, 36, 40, 44, 48, 52, 64, 72, 80, 88, 96, 104, 120, 132, 144, 8, 18, 8, 32, 12, 26, 12, 36, 16, 36, 16, 48 };
		private int dataMode, formatMode, fnc1Mode, symbolCount, symbolIndex, fileID;
		private bool structuredAppend;
		private ControlFunctionManager controls;

		public DataMatrixEncoder()
		{
			this.barcodeType = BarcodeConstants.DATAMATRIX;
		}

		internal override void configure(Rendering.BarcodeRenderer r)
		{
			dataMode = r.dataMode;
			formatMode = r.formatMode;
			fnc1Mode = r.fnc1Mode;
			structuredAppend = r.structuredAppend;
			symbolCount = r.symbolCount;
			symbolIndex = r.symbolIndex;
			fileID = r.fileID;
		}

		public override int[] validate(int[] srcValSeq)
		{
			return srcValSeq;
		}

		public override int[] convertCodeword(CodewordFilter userInput)
		{
			controls = userInput.getCtrlFuncMgr();
			return base.convertCodeword(userInput);
		}

		private static object call(object target, string method, params object[] args)
		{
			foreach (MethodInfo m in target.GetType().GetMethods(any))
			{
				if (m.Name == method && m.GetParameters().Length == args.Length) return m.Invoke(target, args);
			}
			return null;
		}

		/// <summary>ZXing.Net's HighLevelEncoder.encodeHighLevel with the first codewords written
		/// before the data and the data starting in the mode given.</summary>
		private static string encode(string head, string msg, int mode, SymbolShapeHint shape, Dimension minSize, out SymbolInfo symbol)
		{
			object context = Activator.CreateInstance(zxing.GetType("ZXing.Datamatrix.Encoder.EncoderContext"), msg, null, true);
			call(context, "setSymbolShape", shape);
			call(context, "setSizeConstraints", minSize, null);
			object[] encoders = new object[6];
			string[] names = { "ASCII", "C40", "Text", "X12", "Edifact", "Base256" };
			for (int i = 0; i < 6; i++) encoders[i] = Activator.CreateInstance(zxing.GetType("ZXing.Datamatrix.Encoder." + names[i] + "Encoder"));
			// C40 and Text take the data up to its last whole triplet and ASCII the rest, after an unlatch:
			// ZXing.Net's C40 and Text encoders step back over the wrong values at the end of the data.
			StringBuilder values = new StringBuilder();
			int end = 0, whole = 0;
			for (int i = 0; i < msg.Length && (mode == 1 || mode == 2); i++)
			{
				call(encoders[mode], "encodeChar", msg[i], values);
				if (values.Length % 3 == 0)
				{
					end = i + 1;
					whole = values.Length;
				}
			}
			values.Length = whole;
			if (whole == 0 && mode < 3) mode = 0;
			// The latch to C40, Text, X12, EDIFACT or Base256.
			call(context, "writeCodewords", head + (mode == 0 ? "" : "\0\u00e6\u00ef\u00ee\u00f0\u00e7".Substring(mode, 1)));
			while (values.Length > 0) call(encoders[1], "writeNextTriplet", context, values);
			call(context, "set_Pos", end);
			if (whole > 0 && end < msg.Length)
			{
				call(context, "writeCodeword", '\u00fe');
				mode = 0;
			}
			while ((bool)call(context, "get_HasMoreCharacters"))
			{
				// The ASCII encoder writes GS as FNC1 only while this is false.
				call(context, "set_Fnc1CodewordIsWritten", false);
				call(encoders[mode], "encode", context);
				int next = (int)call(context, "get_NewEncoding");
				if (next >= 0)
				{
					mode = next;
					call(context, "resetEncoderSignal");
				}
			}
			StringBuilder codewords = (StringBuilder)call(context, "get_Codewords");
			call(context, "updateSymbolInfo");
			symbol = (SymbolInfo)call(context, "get_SymbolInfo");
			int capacity = (int)typeof(SymbolInfo).GetField("dataCapacity", any).GetValue(symbol);
			if (codewords.Length < capacity && mode != 0 && mode != 4 && mode != 5) codewords.Append('\u00fe');
			if (codewords.Length < capacity) codewords.Append('\u0081');
			while (codewords.Length < capacity)
			{
				int pad = 129 + (149 * (codewords.Length + 1)) % 253 + 1;
				codewords.Append((char)(pad <= 254 ? pad : pad - 254));
			}
			return codewords.ToString();
		}

		/// <summary>The data codewords, padded to the capacity of the symbol chosen.</summary>
		internal string toCodewords(int[] codewordSeq, out SymbolInfo symbol)
		{
			StringBuilder head = new StringBuilder(), msg = new StringBuilder();
			// Structured append: symbol index (from 0) in the high four bits, 17 - count in the low
			// ones, then FileID as two codewords of 1 to 254.
			if (structuredAppend) head.Append('\u00e9').Append((char)(symbolIndex << 4 | 17 - symbolCount)).Append((char)(fileID / 254 + 1)).Append((char)(fileID % 254 + 1));
			if (fnc1Mode == BarcodeConstants.FNC1_1ST_POS) head.Append('\u00e8');
			for (int i = 0; i < codewordSeq.Length; i++)
			{
				int v = codewordSeq[i];
				// An ECI designator (~eNNNNNN) before the data goes first with EciEncoder's codewords.
				if (v == CodewordFilter.ECI_MARK && msg.Length == 0) foreach (int c in EciEncoding.EciEncoder.getECICodewordSeq(controls.getECICtrlItem(i).getValue())) head.Append((char)c);
				else if (v == CodewordFilter.READER_PROGRAMMING) head.Append('\u00ea');
				else if (v == CodewordFilter.MACRO_05 || v == CodewordFilter.MACRO_06) head.Append(v == CodewordFilter.MACRO_05 ? '\u00ec' : '\u00ed');
				else if (v == CodewordFilter.FNC1) msg.Append('\u001d');
				else if (!CodewordFilter.isFunctionCharacter(v)) msg.Append((char)v);
			}
			if (fnc1Mode == BarcodeConstants.FNC1_2ND_POS)
			{
				// FNC1 in the second position follows the first letter or pair of digits, in ASCII.
				int n = msg.Length > 1 && char.IsDigit(msg[0]) && char.IsDigit(msg[1]) ? 2 : msg.Length > 0 && msg[0] < 128 && char.IsLetter(msg[0]) ? 1 : 0;
				if (n == 0) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
				head.Append((char)(n == 2 ? 130 + (msg[0] - '0') * 10 + msg[1] - '0' : msg[0] + 1)).Append('\u00e8');
				msg.Remove(0, n);
			}
			bool rectangular = formatMode >= 24;
			Dimension size = new Dimension(sizes[rectangular ? 2 * formatMode - 23 : formatMode], sizes[rectangular ? 2 * formatMode - 24 : formatMode]);
			string codewords = null;
			symbol = null;
			// Data that can't start in DataMode starts in ASCII; data past the rectangular sizes
			// takes a square one.
			for (int i = 0; codewords == null; i++)
			{
				try
				{
					codewords = encode(head.ToString(), msg.ToString(), i % 2 == 0 ? dataMode : 0, rectangular && i < 2 ? SymbolShapeHint.FORCE_RECTANGLE : SymbolShapeHint.FORCE_SQUARE, rectangular && i >= 2 ? null : size, out symbol);
				}
				catch (TargetInvocationException)
				{
					if (i == 3) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
				}
			}
			return codewords;
		}

		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			SymbolInfo symbol;
			string full = ErrorCorrection.encodeECC200(toCodewords(codewordSeq, out symbol), symbol);
			if (symbol.getSymbolWidth() == 144)
			{
				// 144x144: readers (ZXing's too) take the error codewords of block b in place of those of
				// block b + 2; ZXing's ErrorCorrection leaves them in place.
				char[] moved = full.ToCharArray();
				for (int i = 0; i < 620; i++) moved[1558 + i] = full[1558 + i - i % 10 + (i % 10 + 8) % 10];
				full = new string(moved);
			}
			DefaultPlacement placement = new DefaultPlacement(full, symbol.getSymbolDataWidth(), symbol.getSymbolDataHeight());
			placement.place();
			// Each data region gets its finder: solid left and bottom edges, alternating top and right.
			int w = symbol.matrixWidth, h = symbol.matrixHeight;
			bool[,] modules = new bool[symbol.getSymbolHeight(), symbol.getSymbolWidth()];
			for (int y = 0; y < modules.GetLength(0); y++)
			{
				for (int x = 0; x < modules.GetLength(1); x++)
				{
					int ry = y % (h + 2), rx = x % (w + 2);
					if (ry == h + 1 || rx == 0) modules[y, x] = true;
					else if (ry == 0) modules[y, x] = x % 2 == 0;
					else if (rx == w + 1) modules[y, x] = ry % 2 == 1;
					else modules[y, x] = placement.getBit(x / (w + 2) * w + rx - 1, y / (h + 2) * h + ry - 1);
				}
			}
			return toBarMatrix(modules);
		}
	}
}
