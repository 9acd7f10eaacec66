using BarcodeDefinitions;
namespace Postal
{
	/// <summary>PLANET: 11 or 13 digits and the check digit, POSTNET with tall and short bars swapped.</summary>
	internal class PlanetEncoder : PostnetEncoder
	{
		public PlanetEncoder()
		{
			this.barcodeType = BarcodeConstants.PLANET;
			this.lengths = new int[] { 11, 13 };
			this.one = 2;
			this.zero = 3;
		}
	}
}
