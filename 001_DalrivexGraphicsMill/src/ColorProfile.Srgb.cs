namespace Dalrivex.GraphicsMill
{
	public partial class ColorProfile
	{
		/// <summary>
		/// The sRGB profile.
		/// </summary>
		public static ColorProfile FromSrgb()
		{
			return Srgb;
		}
	}
}
