/*
 * Holds GS1 data as AI and content pairs in insertion order; CodewordFilter.toGS1ValSeq writes
 * them out and asks each element whether its AI is fixed-length to place separators.
 */
using System.Collections.Generic;

namespace Gs1Parsing
{
	sealed class GS1Element
	{
		/// <summary>AI prefixes of predefined length in the GS1 General Specifications.</summary>
		private static readonly string[] fixedLengthPrefixes = {"00", "01", "02", "03", "04", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "31", "32", "33", "34", "35", "36", "41"};
		private string dataId;
		private string content;

		public GS1Element(string dataId, string content)
		{
			this.dataId = dataId;
			this.content = content;
		}

		public string getDataId() { return dataId; }
		public string getContent() { return content; }

		public bool isFixedLength()
		{
			// Only the first two AI characters are compared, so AI 3103 counts as fixed through
			// prefix 31.
			return dataId.Length >= 2 && System.Array.IndexOf(fixedLengthPrefixes, dataId.Substring(0, 2)) >= 0;
		}
	}

	sealed class GS1Message
	{
		private List<GS1Element> elements = new List<GS1Element>();

		public void addElement(GS1Element element) { elements.Add(element); }
		public GS1Element[] getElements() { return elements.ToArray(); }
	}
}
