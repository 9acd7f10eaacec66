using System.Collections.Generic;
using Gs1Parsing;

namespace Filtering
{
	/// <summary>
	/// Turns the data into message values: one value per character, with tilde sequences
	/// (~~, ~1, ~dNNN, ~rp, ~m5, ~m6, ~eNNNNNN) read when ProcessTilde is on, a supplement after
	/// its separator, and a composite 2D part after the first '|'.
	/// </summary>
	internal class CodewordFilter
	{
		/// <summary>FNC1, as ~1 gives it.</summary>
		public const int FNC1 = 1704224;
		/// <summary>FNC1 used as the GS1 field separator (1704194 to 1704199).</summary>
		public const int GS1_SEPARATOR = 1704194;
		/// <summary>Reader programming (~rp), macro 05 (~m5), macro 06 (~m6), an ECI item (~e).</summary>
		public const int READER_PROGRAMMING = 1704210;
		public const int MACRO_05 = 1704211;
		public const int MACRO_06 = 1704212;
		public const int ECI_MARK = 1704213;
		/// <summary>Separators before a 2-digit and a 5-digit supplement.</summary>
		public const int SUPPLEMENT_2 = 2752513;
		public const int SUPPLEMENT_5 = 2752514;
		public const char COMPOSITE_SEPARATOR = '|';

		private int[] msgValSeq;
		private int[] validMsgValSeq;
		private int[] ccMsgValSeq;
		private ControlFunctionManager ctrlFuncMgr = new ControlFunctionManager();

		public CodewordFilter(string data, bool processTilde, string supplement, bool composite)
		{
			data = data ?? "";
			int split = composite ? data.IndexOf(COMPOSITE_SEPARATOR) : -1;
			if (split >= 0)
			{
				ccMsgValSeq = parse(data.Substring(split + 1), processTilde, new ControlFunctionManager());
				data = data.Substring(0, split);
			}
			List<int> values = new List<int>(parse(data, processTilde, ctrlFuncMgr));
			if (!string.IsNullOrEmpty(supplement))
			{
				values.Add(supplement.Length <= 2 ? SUPPLEMENT_2 : SUPPLEMENT_5);
				foreach (char c in supplement) values.Add(c);
			}
			msgValSeq = values.ToArray();
			validMsgValSeq = msgValSeq;
		}

		private static int[] parse(string data, bool processTilde, ControlFunctionManager mgr)
		{
			List<int> values = new List<int>();
			for (int i = 0; i < data.Length; i++)
			{
				char c = data[i];
				string rest = data.Substring(i + 1);
				if (!processTilde || c != '~' || rest.Length == 0)
				{
					values.Add(c);
				}
				else if (rest[0] == '~')
				{
					values.Add('~');
					i++;
				}
				else if (rest[0] == '1')
				{
					values.Add(FNC1);
					i++;
				}
				else if (rest[0] == 'd' && rest.Length >= 4 && int.TryParse(rest.Substring(1, 3), out int code))
				{
					values.Add(code);
					i += 4;
				}
				else if (rest.StartsWith("rp") || rest.StartsWith("m5") || rest.StartsWith("m6"))
				{
					values.Add(rest[0] == 'r' ? READER_PROGRAMMING : rest[1] == '5' ? MACRO_05 : MACRO_06);
					i += 2;
				}
				else if (rest[0] == 'e' && rest.Length >= 7 && int.TryParse(rest.Substring(1, 6), out int eci))
				{
					mgr.addECICtrlItem(values.Count, new EciControlItem(eci));
					values.Add(ECI_MARK);
					i += 7;
				}
				else
				{
					values.Add(c);
				}
			}
			return values.ToArray();
		}

		public int[] getMsgValSeq() { return msgValSeq; }

		public void setValidMsgValSeq(int[] validMsgValSeq) { this.validMsgValSeq = validMsgValSeq; }

		/// <summary>The values the encoder's validate kept, with or without the function values.</summary>
		public int[] getValidMsgValSeq(bool withFunctionCharacters)
		{
			return withFunctionCharacters ? validMsgValSeq : filterFunctionCharacter(validMsgValSeq);
		}

		/// <summary>The composite 2D part, or null when there is none.</summary>
		public int[] getValidCCMsg() { return ccMsgValSeq; }

		public ControlFunctionManager getCtrlFuncMgr() { return ctrlFuncMgr; }

		public static bool isFunctionCharacter(int value)
		{
			return value >= GS1_SEPARATOR;
		}

		public static int[] filterFunctionCharacter(int[] srcValSeq)
		{
			return filterFunctionCharacter(srcValSeq, -1);
		}

		/// <summary>Drops the function and separator values but the one to keep.</summary>
		public static int[] filterFunctionCharacter(int[] srcValSeq, int keep)
		{
			if (srcValSeq == null) return null;
			List<int> values = new List<int>();
			foreach (int v in srcValSeq)
			{
				if (!isFunctionCharacter(v) || v == keep) values.Add(v);
			}
			return values.ToArray();
		}

		/// <summary>
		/// GS1 data with its AIs in parentheses as AI and content characters, the separator after
		/// each element of variable length that is not last; null when GS1MessageParser refuses it.
		/// </summary>
		public static int[] toGS1ValSeq(int[] srcValSeq, int separator)
		{
			GS1Message message = GS1MessageParser.parseStringToGS1Message(srcValSeq);
			if (message == null || message.getElements().Length == 0) return null;
			List<int> values = new List<int>();
			GS1Element[] elements = message.getElements();
			for (int i = 0; i < elements.Length; i++)
			{
				foreach (char c in elements[i].getDataId() + elements[i].getContent()) values.Add(c);
				if (i < elements.Length - 1 && !elements[i].isFixedLength()) values.Add(separator);
			}
			return values.ToArray();
		}
	}

	internal class ControlFunctionManager
	{
		private Dictionary<int, EciControlItem> eciItems = new Dictionary<int, EciControlItem>();

		public void addECICtrlItem(int position, EciControlItem item) { eciItems[position] = item; }

		/// <summary>The ECI item at that position of the message values, or null.</summary>
		public EciControlItem getECICtrlItem(int position)
		{
			EciControlItem item;
			return eciItems.TryGetValue(position, out item) ? item : null;
		}
	}

	internal class EciControlItem
	{
		private int value;

		public EciControlItem(int value) { this.value = value; }

		public int getValue() { return value; }
	}
}
