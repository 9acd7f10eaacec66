using System;
using System.Reflection;
using System.Text;
using Encoders;
using Elements;
using BarcodeDefinitions;
using Filtering;
using ZXing.PDF417;

namespace Pdf417Encoding
{
	/// <summary>
	/// PDF417 and compact PDF417 (type 101). ZXing.Net's PDF417 classes do the compaction, the macro
	/// control block, Reed-Solomon and the rows; this class puts the reader-initialisation codeword
	/// (921) first, keeps the columns set and adds rows (RowCount up to 90) as the data needs.
	/// </summary>
	internal class Pdf417Encoder : EncodingDefaults
	{
		private const BindingFlags any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;
		private static readonly Assembly zxing = typeof(PDF417Writer).Assembly;
		private int dataMode, ecl, rowCount, columnCount;
		private bool truncated;
		private PDF417MacroMetadata macro;
		private ControlFunctionManager controls;

		public Pdf417Encoder()
		{
			this.barcodeType = BarcodeConstants.PDF417;
		}

		internal override void configure(Rendering.BarcodeRenderer r)
		{
			dataMode = r.dataMode;
			ecl = r.ecl;
			rowCount = r.rowCount;
			columnCount = r.columnCount;
			truncated = r.truncated;
			if (r.macro)
			{
				// ZXing writes the file id as codewords of 3 digits: 7 becomes "007", 1234 "001234".
				string id = r.macroFileIndex.ToString();
				macro = new PDF417MacroMetadata { SegmentIndex = r.macroSegmentIndex, SegmentCount = r.macroSegmentCount, IsLastSegment = r.macroSegmentIndex == r.macroSegmentCount - 1, FileId = id.PadLeft((id.Length + 2) / 3 * 3, '0') };
			}
		}

		public override int[] validate(int[] srcValSeq)
		{
			return Array.FindAll(srcValSeq, v => !CodewordFilter.isFunctionCharacter(v) || v == CodewordFilter.READER_PROGRAMMING || v == CodewordFilter.ECI_MARK);
		}

		public override int[] convertCodeword(CodewordFilter userInput)
		{
			controls = userInput.getCtrlFuncMgr();
			return base.convertCodeword(userInput);
		}

		private static object call(object target, string type, string method, params object[] args)
		{
			Type t = zxing.GetType("ZXing.PDF417.Internal." + type);
			foreach (MethodInfo m in t.GetMethods(any))
			{
				if (m.Name == method && m.GetParameters().Length == args.Length) return m.Invoke(target, args);
			}
			return null;
		}

		/// <summary>The data codewords: text, byte or numeric compaction as DataMode says, automatic
		/// when the data can't be held in that compaction.</summary>
		private static string compact(string msg, int mode)
		{
			try
			{
				return (string)call(null, "PDF417HighLevelEncoder", "encodeHighLevel", msg, mode, null, true, false);
			}
			catch (TargetInvocationException)
			{
				if (mode == 0) throw;
				return compact(msg, 0);
			}
		}

		public override BarElement[][] encodeCodewordsToBarMatrix(int[] codewordSeq)
		{
			try
			{
				StringBuilder msg = new StringBuilder(), eci = new StringBuilder();
				for (int i = 0; i < codewordSeq.Length; i++)
				{
					int v = codewordSeq[i];
					// An ECI designator before the data: 927 e, 926 (e / 900 - 1) (e % 900), or 925 (e - 810900).
					if (v == CodewordFilter.ECI_MARK && msg.Length == 0)
					{
						int e = controls.getECICtrlItem(i).getValue();
						eci.Append(e < 900 ? "\u039f" + (char)e : e < 810900 ? "\u039e" + (char)(e / 900 - 1) + (char)(e % 900) : "\u039d" + (char)(e - 810900));
					}
					else if (!CodewordFilter.isFunctionCharacter(v)) msg.Append((char)v);
				}
				// 921 (reader initialisation) when the data held ~rp.
				string data = (Array.IndexOf(codewordSeq, CodewordFilter.READER_PROGRAMMING) >= 0 ? "\u0399" : "") + eci + compact(msg.ToString(), dataMode);
				object pdf = Activator.CreateInstance(zxing.GetType("ZXing.PDF417.Internal.PDF417"), any, null, new object[] { truncated }, null);
				string block = "";
				if (macro != null)
				{
					pdf.GetType().GetField("metadata", any).SetValue(pdf, macro);
					block = (string)call(pdf, "PDF417", "getMacroBlock", 0);
				}
				int ecw = 2 << ecl, n = data.Length + block.Length + 1;
				int rows = Math.Max(Math.Max(3, rowCount), (n + ecw + columnCount - 1) / columnCount);
				if (rows > 90 || columnCount > 30 || n + ecw > 929) throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
				int pads = rows * columnCount - n - ecw;
				// Length, data, 900 pads and the macro block, as ZXing's PDF417 lays them out.
				string codewords = (char)(n + pads) + data + new string('\u0384', pads) + block;
				codewords += (string)call(null, "PDF417ErrorCorrection", "generateErrorCorrection", codewords, ecl);
				object matrix = Activator.CreateInstance(zxing.GetType("ZXing.PDF417.Internal.BarcodeMatrix"), any, null, new object[] { rows, columnCount, truncated }, null);
				call(pdf, "PDF417", "encodeLowLevel", codewords, columnCount, rows, ecl, matrix);
				sbyte[][] lines = (sbyte[][])call(matrix, "BarcodeMatrix", "getMatrix");
				// Compact rows end in a one-module stop bar: cut the unused width after it.
				int width = 0;
				foreach (sbyte[] line in lines) width = Math.Max(width, Array.LastIndexOf(line, (sbyte)1) + 1);
				bool[,] modules = new bool[rows, width];
				for (int y = 0; y < rows; y++)
				{
					// getMatrix gives the rows bottom up.
					for (int x = 0; x < width; x++) modules[y, x] = lines[rows - 1 - y][x] == 1;
				}
				return toBarMatrix(modules);
			}
			catch (TargetInvocationException)
			{
				throw new BarcodeException(BarcodeException.ERR_MSG_INVALID_DATA_MESSAGE);
			}
		}
	}
}
