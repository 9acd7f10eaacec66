using BarcodeDefinitions;
namespace OptionalChecksum
{
	/// <summary>Deutsche Post Leitcode: Identcode's rules with 13 digits.</summary>
	internal class LeitcodeEncoder : IdentcodeEncoder
	{
		public LeitcodeEncoder()
		{
			this.barcodeType = BarcodeConstants.LEITCODE;
			this.length = 13;
			this.grouping = "#####.###.###.## #";
		}
	}
}
