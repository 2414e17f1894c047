namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// How a colour conversion maps colours that the target colour space can't show.
	/// </summary>
	public enum ColorTransformationIntent
	{
		RelativeColorimetric,
		RelativeColorimetricWithBlackPointCompensation,
		Absolute,
		Perceptual,
		Saturation,
	}
}
