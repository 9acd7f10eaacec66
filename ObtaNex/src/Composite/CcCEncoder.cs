using System;
using System.Collections.Generic;
using System.Text;

namespace Composite
{
	/// <summary>
	/// CC-C (EAN-128 only): a PDF417 symbol holding its length, 920 and byte compaction of the bit
	/// stream, as many columns wide as the linear component allows; ZXing.Net adds the error
	/// correction of the level the data count asks for and draws the rows.
	/// </summary>
	internal class CcCEncoder : CompositeEncoder
	{
		private int cols, rowCount, level;

		public CcCEncoder()
		{
			rowModules = 3;
		}

		protected override int target(int length)
		{
			int b = (length + 7) / 8, used = b / 6 * 5 + b % 6;
			level = used <= 40 ? 2 : used <= 160 ? 3 : used <= 320 ? 4 : 5;
			int ecc = 2 << level;
			cols = Math.Min(30, Math.Max(1, (linearWidth - 53) / 17));
			while ((rowCount = (used + ecc + 3 + cols - 1) / cols) > 30 && cols < 30) cols++;
			if (rowCount > 30) return -1;
			rowCount = Math.Max(3, rowCount);
			int d = cols * rowCount - ecc - 3;
			return 8 * (d / 5 * 6 + d % 5);
		}

		protected override bool[,] build(string bits)
		{
			List<int> cw = byteCompaction(bytes(bits));
			cw.Insert(0, 920);
			cw.Insert(0, cw.Count + 1);
			StringBuilder data = new StringBuilder();
			foreach (int c in cw) data.Append((char)c);
			Type pdf417 = zxing.GetType("ZXing.PDF417.Internal.PDF417");
			data.Append((string)zxing.GetType("ZXing.PDF417.Internal.PDF417ErrorCorrection").GetMethod("generateErrorCorrection", any).Invoke(null, new object[] { data.ToString(), level }));
			object matrix = Activator.CreateInstance(zxing.GetType("ZXing.PDF417.Internal.BarcodeMatrix"), any, null, new object[] { rowCount, cols, false }, null);
			pdf417.GetMethod("encodeLowLevel", any).Invoke(Activator.CreateInstance(pdf417, any, null, new object[] { false }, null), new object[] { data.ToString(), cols, rowCount, level, matrix });
			// getMatrix gives the rows bottom up.
			sbyte[][] lines = (sbyte[][])matrix.GetType().GetMethod("getMatrix", any).Invoke(matrix, null);
			bool[,] modules = new bool[rowCount, 17 * (cols + 4) + 1];
			for (int y = 0; y < rowCount; y++) for (int x = 0; x < modules.GetLength(1); x++) modules[y, x] = lines[rowCount - 1 - y][x] == 1;
			return modules;
		}
	}
}
