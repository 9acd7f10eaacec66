namespace Elements
{
	/// <summary>
	/// A piece of human-readable text, centred over the elements startBarId to stopBarId of the
	/// last row (the whole symbol when both are 0), moved distanceX modules to the right and
	/// drawn distanceY below the bars, or above them when above is set.
	/// </summary>
	internal class TextPlacement
	{
		public string textStr = "";
		public int startBarId;
		public int stopBarId;
		public float distanceX;
		public float distanceY;
		public bool above;
	}
}
