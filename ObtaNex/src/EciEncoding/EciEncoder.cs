using BarcodeDefinitions;

namespace EciEncoding
{
	/// <summary>
	/// This class is used to generate ECI specification
	/// </summary>
	sealed class EciEncoder
	{
		/// <summary>
		/// Generate ECI codeword sequence
		/// </summary>
		/// <param name="eciVal">ECI value</param>
		/// <returns>ECI codeword sequence</returns>
		public static int[] getECICodewordSeq(int eciVal)
		{
			int[] eciCW;
			// Values below 127 take one extra codeword holding the value plus one, so 0 becomes 1
			// and 126 becomes 127; 241 leads every sequence.
			if (eciVal < 127)
			{
				eciCW = new int[2];
				eciCW[0] = 241;
				eciCW[1] = eciVal + 1;
			}
			else if (eciVal < 16383)
			{
				eciCW = new int[3];
				eciCW[0] = 241;
				// Two-codeword form over 127..16382: for 1000, (873)/254+128 = 131 and 873%254+1 =
				// 112.
				eciCW[1] = (eciVal - 127)/254 + 128;
				eciCW[2] = (eciVal - 127)%254 + 1;
			}
			else
			{
				// Three-codeword form from 16383 up; the lead codeword starts at 192 and each step
				// covers 254*254 = 64516 values.
				eciCW = new int[4];
				eciCW[0] = 241;
				eciCW[1] = (eciVal - 16383)/64516 + 192;
				eciCW[2] = (((eciVal - 16383)/254) % 254) + 1;
				eciCW[3] = (eciVal - 16383) % 254 + 1;
			}
			return eciCW;
		}
	} //eof class
} // end of namespace
