namespace Elements
{
	/// <summary>
	/// One bar (type 0) or space (type 1) of a symbol, its width in modules, whether the
	/// inter-character gap follows it, and for height-modulated codes its height and top as parts
	/// of the bar height.
	/// </summary>
	internal class BarElement
	{
		private int type;
		private float moduleWidth = 1;
		private bool interval;
		private float height = 1;
		private float top;

		public void setType(int type) { this.type = type; }
		public int getType() { return type; }
		public void setModuleWidth(float moduleWidth) { this.moduleWidth = moduleWidth; }
		public float getModuleWidth() { return moduleWidth; }
		public void setInterval(bool interval) { this.interval = interval; }
		public bool getInterval() { return interval; }
		public void setHeight(float height) { this.height = height; }
		public float getHeight() { return height; }
		public void setTop(float top) { this.top = top; }
		public float getTop() { return top; }
	}
}
