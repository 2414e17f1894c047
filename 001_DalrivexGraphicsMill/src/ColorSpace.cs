namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The colour space of a bitmap's pixels or of a colour profile.
	/// </summary>
	public enum ColorSpace
	{
		Rgb,
		Cmyk,
		GrayScale,
		Unknown,
		Lab,

		Grayscale = GrayScale,
	}
}
