/*
 * Screens codewords for byte mode and writes them to a BitBuffer as 8-bit values. Any ECI
 * codewords recorded by a ControlFunctionManager are written just before the character at that
 * position.
 */
using Elements;
using Filtering;
using Encoders;
namespace Segments
{
	internal class ByteSegmentEncoder
	{
		internal static bool allBytesValid(int[] codewords)
		{
			for (int i = 0; i < codewords.Length; i++)
			{
				if (!ByteSegmentEncoder.isByteCodeword(codewords[i]))
				{
					return false;
				}
			}
			return true;
		}
		internal static bool isByteCodeword(int codeword)
		{
			return (codeword >= 1704194 && codeword <= 1704199) || (codeword >= 1704210 && codeword <= 1704215) || (codeword >= 0 && codeword <= 255);
		}
		/// <summary>
		/// ECI lookups use the absolute index offset + m, so the ECI sequence comes before its
		/// character. A first-range codeword writes the value 29 only when gs1Enable is set and
		/// otherwise writes nothing. Second-range codewords and values above 255 write nothing.
		/// </summary>
		internal static void appendBytes(int[] codewords, int offset, int length, BitBuffer buffer, ControlFunctionManager controlManager, bool gs1Enable)
		{
			for (int m = 0; m < length; m++)
			{
				EciControlItem eciItem = controlManager.getECICtrlItem(offset + m);
				if (eciItem != null)
				{
					EciCodewordWriter.getECICodewordSeq(buffer, eciItem.getValue());
				}
				if (codewords[offset + m] >= 1704194 && codewords[offset + m] <= 1704199)
				{
					if (gs1Enable)
					{
						buffer.assign(29, 8);
					}
				}
				else
				{
					if (codewords[offset + m] <= 255)
					{
						buffer.assign(codewords[offset + m], 8);
					}
				}
			}
		}
	}
}
