namespace OptionalChecksum
{
	/// <summary>Deutsche Post Leitcode: Identcode's rules with 13 digits.</summary>
	internal class LeitcodeEncoder : IdentcodeEncoder
	{
		public LeitcodeEncoder()
		{
			this.hd = 21;
			this.length = 13;
			this.grouping = "#####.###.###.## #";
		}
	}
}
