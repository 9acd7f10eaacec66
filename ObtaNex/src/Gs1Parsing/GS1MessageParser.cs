/*
 * Parses parenthesised GS1 text such as "(01)12345678901234(10)AB" into a GS1Message of identifier
 * and content pairs. The string overload turns each char into an int and passes the array on. Text
 * between 40 '(' and 41 ')' builds the identifier, and other values build the content until the
 * next '('. Each finished pair is checked against dataIdTable, and any failed check makes the
 * parse return null.
 */
using System;

namespace Gs1Parsing
{
	/// <summary>
	/// This class is used to parse data into a GS1 message
	/// </summary>
	sealed class GS1MessageParser
	{
		/// <summary>
		/// Each row holds an identifier and its required content length, where "0" accepts any
		/// length. A trailing 'x' stands for one digit, so "3103" matches "310x".
		/// </summary>
		private static string[][] dataIdTable =
			{
				new string[] {"00","18"},
				new string[] {"01","14"},
				new string[] {"02","14"},
				new string[] {"10" ,"0" /*nochecklength*/ },
				new string[] {"11", "6"},
				new string[] {"12", "6"  },
				new string[] {"13", "6" },
				new string[] {"15", "6"},
				new string[] {"17", "6" },
				new string[] {"20", "2"},
				new string[] {"21" , "0" /*nochecklength*/},
				new string[] {"22" , "0" /*nochecklength*/},
				new string[] {"240", "0"/*nochecklength*/},
				new string[] {"310x", "6"},
				new string[] {"320x", "6"},
				new string[] {"392x", "0"},
				new string[] {"393x", "0"}
			};

		/// <summary>
		/// check if data is a valid gs1 message
		/// </summary>
		/// <param name="srcValSeq">data</param>
		/// <returns>true/false</returns>
		public static bool isValidGS1Message(int[] srcValSeq)
		{
			if (srcValSeq == null || srcValSeq.Length == 0) return false;
			// Only the leading '(' is checked.
			if (srcValSeq[0] != 40) return false;
			return true;
		}

		/// <summary>
		/// parse a string into a gs1 message
		/// </summary>
		/// <param name="inputMessage">data</param>
		/// <returns>gs1 message</returns>
		public static GS1Message parseStringToGS1Message(string inputMessage)
		{
			if (inputMessage == null || inputMessage.Length == 0) return null;
			int[] srcValSeq = new int[inputMessage.Length];
			for (int i = 0; i < srcValSeq.Length; i++)
			{
				srcValSeq[i] = inputMessage[i];
			}
			return parseStringToGS1Message(srcValSeq);
		}

		/// <summary>
		/// parse a data into a gs1 message
		/// </summary>
		/// <param name="srcValSeq">data</param>
		/// <returns>gs1 message</returns>
		public static GS1Message parseStringToGS1Message(int[] srcValSeq)
		{
			if (srcValSeq == null || srcValSeq.Length == 0) return null;
			if (srcValSeq[0] != 40) return null;

			GS1Message gs1Message = new GS1Message();
			string dataId = "";
			string dataContent = "";
			bool startDataId = false;

			for (int i = 0; i < srcValSeq.Length; i++)
			{
				int curVal = srcValSeq[i];
				if (curVal == 40)
				{
					// A pair with only one part filled is discarded without error, so "(01)(10)AB"
					// keeps only 10.
					if (!dataId.Equals("") || !dataContent.Equals(""))
					{
						if (!dataId.Equals("") && !dataContent.Equals(""))
						{
							if (!isValidGS1DataElement(dataId, dataContent)) return null;
							gs1Message.addElement(new GS1Element(dataId, dataContent));
						}
						dataId = "";
						dataContent = "";
					}
					startDataId = true;
				}
				else if (curVal == 41)
				{
					// A ')' outside an identifier is ignored.
					startDataId = false;
				}
				else if (startDataId)
				{
					dataId += (char)curVal;
				}
				else
				{
					dataContent += (char)curVal;
				}
			}

			// An identifier left open, as in "(01)123(10", fails the parse.
			if (startDataId) return null;
			if (!dataId.Equals("") && !dataContent.Equals(""))
			{
				if (!isValidGS1DataElement(dataId, dataContent)) return null;
				gs1Message.addElement(new GS1Element(dataId, dataContent));
			}
			return gs1Message;
		}

		private static bool isValidGS1DataElement(string dataId, string dataContent)
		{
			if (dataId == null || dataId.Length == 0) return false;
			if (dataContent == null) return false;
			try
			{
				int dataIdIdx = getDataIdIdx(dataId);
				if (dataIdIdx != -1)
				{
					// Identifiers absent from the table pass with any content. A listed fixed
					// length must match exactly, so 01 needs 14 characters.
					int fixedLength = Int32.Parse(dataIdTable[dataIdIdx][1]);
					if (fixedLength == 0) return true;
					return fixedLength == dataContent.Length;
				}
			}
			catch (Exception)
			{
				return false;
			}
			return true;
		}

		private static int getDataIdIdx(string dataId)
		{
			if (dataId == null || dataId.Length == 0) return -1;
			for (int i = 0; i < dataIdTable.Length; i++)
			{
				if (dataId.Length == dataIdTable[i][0].Length)
				{
					if (dataIdTable[i][0].Equals(dataId)) return i;
					// A row ending in 'x' matches when all earlier characters agree and the last
					// input character is a digit.
					if (dataIdTable[i][0][dataIdTable[i][0].Length - 1] == 'x')
					{
						bool found = true;
						for (int j = 0; j < dataIdTable[i][0].Length - 1; j++)
						{
							if (dataId[j] != dataIdTable[i][0][j])
							{
								found = false;
								break;
							}
						}
						if (found)
						{
							if (dataId[dataId.Length - 1] >= '0' &&
							    dataId[dataId.Length - 1] <= '9')
							{
								return i;
							}
						}
					}
				}
			}
			return -1;
		}
	} //eof class
} // end of namespace
